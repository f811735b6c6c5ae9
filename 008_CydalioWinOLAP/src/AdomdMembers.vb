' A list of ADOMD.NET members that skips members whose unique name is already stored, finds
' members by unique name regardless of case, and turns the set into pipe-marked strings of unique
' names or captions. Members on the "[Measures].[MeasuresLevel]" level can be left out when
' cloning or building captions. Two checks ask AdomdHelper for each member's parent hierarchy or
' level in a given cube and test whether the results form a single entry.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap
Public Class AdomdMembers
    Inherits List(Of Microsoft.AnalysisServices.AdomdClient.Member)
    ''' <summary>
    ''' Makes a new list holding the same member objects, optionally without measures. The Add
    ''' called here is this class's one-argument overload, so a member whose exact unique name is
    ''' already in the copy is not added again.
    ''' </summary>
    Public Function Clone(Optional ByVal MyExcludeMeasures As Boolean = False) As AdomdMembers
        Dim oRet As AdomdMembers
        If MyExcludeMeasures = True Then
            oRet = New AdomdMembers
            For Each member As Microsoft.AnalysisServices.AdomdClient.Member In Me
                If member.LevelName <> "[Measures].[MeasuresLevel]" Then
                    oRet.Add(member)
                End If
            Next

        Else
            oRet = New AdomdMembers
            For Each member As Microsoft.AnalysisServices.AdomdClient.Member In Me
                oRet.Add(member)
            Next
        End If
        Return oRet
    End Function
    Public Function Add(ByVal MyCategory As Microsoft.AnalysisServices.AdomdClient.Member) As Integer
        Dim iIndex As Integer

        ' The existence check compares unique names exactly, with case, while the indexer used
        ' below ignores case.
        If Not Me.CheckingExistingItem(MyCategory.UniqueName) Then
            ' Inserting at Count appends, so the new member's index is Count - 1 after the insert.
            Me.Insert(Me.Count, MyCategory)
            iIndex = (Me.Count - 1)
        Else
            ' The index of the member already stored under this unique name.
            iIndex = Me.IndexOf(Me(MyCategory.UniqueName))
        End If
        Return iIndex
    End Function
    ''' <summary>
    ''' Passing False for MyCheckUniqueName always appends, even when that unique name is already
    ''' present, so the list can then hold duplicates.
    ''' </summary>
    Public Function Add(ByVal MyCategory As Microsoft.AnalysisServices.AdomdClient.Member, ByVal MyCheckUniqueName As Boolean) As Integer
        Dim iIndex As Integer
        Dim bNotExisting As Boolean

        If MyCheckUniqueName = True Then
            bNotExisting = Not Me.CheckingExistingItem(MyCategory.UniqueName)
            If bNotExisting = True Then
                Me.Insert(Me.Count, MyCategory)
                iIndex = (Me.Count - 1)
            Else
                iIndex = Me.IndexOf(Me(MyCategory.UniqueName))
            End If
        Else
            Me.Insert(Me.Count, MyCategory)
            iIndex = (Me.Count - 1)
        End If
        Return iIndex

    End Function

#Region "Get"

    ''' <summary>
    ''' Linear scan that compares upper-cased unique names, so "[a]" finds "[A]". It returns the
    ''' first match, or Nothing when the list is empty or nothing matches. Overloads keeps the
    ''' inherited integer indexer available.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As Microsoft.AnalysisServices.AdomdClient.Member
        Get
            Dim bFound As Boolean
            Dim oMember As Microsoft.AnalysisServices.AdomdClient.Member = Nothing
            If Me.Count <= 0 Then
                Return Nothing
            Else
                For Each oItem As Microsoft.AnalysisServices.AdomdClient.Member In Me
                    oMember = oItem
                    bFound = (oMember.UniqueName.ToUpper = Mykey.ToUpper)
                    If bFound = True Then Exit For
                Next
                If bFound = True Then
                    Return oMember
                Else
                    Return Nothing
                End If
            End If
        End Get
    End Property
#End Region
#Region "Check Existing"
    Private Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim bRet As Boolean
        If Me.Count <= 0 Then
            bRet = False
        Else
            For Each oitem As Microsoft.AnalysisServices.AdomdClient.Member In Me
                ' Exact, case-sensitive comparison, unlike the string indexer.
                If oitem.UniqueName = Key Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function
#End Region

    ''' <summary>
    ''' Joins unique names with ",|". For members A and B this gives "A,|B", then "{|A,|B|}" when
    ''' brackets are requested and "A,|B|" when they are not. An empty list returns an empty string.
    ''' </summary>
    Public Function GetHeirarchyCommand(Optional ByVal MyIncludeSetBrackets As Boolean = False) As String
        Dim sRet As String
        Dim bNotEmpty As Boolean
        Dim bIncludeBracket As Boolean
        sRet = String.Empty
        If Me.Count <= 0 Then
            Return sRet
        End If
        For Each oItem As Microsoft.AnalysisServices.AdomdClient.Member In Me
            bNotEmpty = (sRet <> String.Empty)
            If bNotEmpty Then
                sRet += ",|"
            End If
            sRet += oItem.UniqueName
        Next
        bNotEmpty = (sRet <> String.Empty)
        If bNotEmpty Then
            bIncludeBracket = MyIncludeSetBrackets
            If bIncludeBracket Then
                sRet = "{|" & sRet & "|}"
            Else
                sRet += "|"
            End If
        End If
        Return sRet
    End Function

    ''' <summary>
    ''' Joins captions with "|". By default measures are skipped. For a member with caption East
    ''' followed by a measure captioned Sales, the default result is "East" and passing True gives
    ''' "East|Sales".
    ''' </summary>
    Public Function GetCaption(Optional ByVal MyIncludeMeasureName As Boolean = False) As String
        Dim sRet As String
        Dim bSkipMeasure As Boolean
        Dim bNotEmpty As Boolean
        sRet = String.Empty
        If Me.Count <= 0 Then
            Return sRet
        End If
        For Each oItem As Microsoft.AnalysisServices.AdomdClient.Member In Me
            bSkipMeasure = False
            If MyIncludeMeasureName = False Then
                bSkipMeasure = (oItem.LevelName = "[Measures].[MeasuresLevel]")
            End If
            If bSkipMeasure = False Then
                bNotEmpty = (sRet <> String.Empty)
                If bNotEmpty = True Then
                    sRet += "|"
                End If
                sRet += oItem.Caption
            End If
        Next
        Return sRet
    End Function

    ''' <summary>
    ''' False for an empty list. Otherwise, each member whose parent hierarchy name comes back
    ''' non-empty adds that name to splitStrings, and the result is True only when splitStrings ends
    ''' with a count of exactly one. Members with an empty name are ignored.
    ''' </summary>
    Public Function IsSameHierarchy(ByRef myCube As Cube) As Boolean
        Dim bRet As Boolean
        If Me.Count <= 0 Then
            bRet = False
        Else
            Dim splitStrings As New CVStrings
            Dim oTemp As String
            For Each member As Microsoft.AnalysisServices.AdomdClient.Member In Me
                oTemp = AdomdHelper.GetParentHeirarchyUniqueName(myCube, member)
                If Not String.IsNullOrEmpty(oTemp) Then
                    splitStrings.Add(oTemp)
                End If
            Next
            bRet = splitStrings.Count = 1
        End If
        Return bRet
    End Function
    ''' <summary>
    ''' Same test as IsSameHierarchy, but it uses each member's parent level unique name.
    ''' </summary>
    Public Function IsSameLevel(ByRef myCube As Cube) As Boolean
        Dim bRet As Boolean
        If Me.Count <= 0 Then
            bRet = False
        Else
            Dim splitStrings As New CVStrings
            Dim oTemp As String
            For Each member As Microsoft.AnalysisServices.AdomdClient.Member In Me
                oTemp = AdomdHelper.GetParentLevelUniqueName(myCube, member)
                If Not String.IsNullOrEmpty(oTemp) Then
                    splitStrings.Add(oTemp)
                End If
            Next
            bRet = splitStrings.Count = 1
        End If
        Return bRet
    End Function
End Class
