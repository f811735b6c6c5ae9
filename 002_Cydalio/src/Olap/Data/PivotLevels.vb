' Keeps a list of PivotLevel objects that are identified by their level's unique name, compared
' without regard to case by upper-casing both sides. By default Add appends a level and returns
' its new index, or returns the index of an existing same-named entry instead of adding it again.
' The two-argument Add can skip that check. The string indexer and CheckingExistingItem use the
' same linear scan, and Clone copies every entry into a new list.
Namespace Olap.Data
Public Class PivotLevels
    Inherits List(Of PivotLevel)

#Region "Add and Collection"

    Public Overloads Function Add(ByVal MyCategory As PivotLevel) As Integer
        Dim myindex As Integer
        Dim bltest As Boolean

        ' Each entry's Level and UniqueName must be set, or the scan throws a
        ' NullReferenceException.
        bltest = Not (CheckingExistingItem(MyCategory.Level.UniqueName))
        If bltest Then
            ' Inserting at Count appends to the end, so with 3 entries the new one lands at index
            ' 3, which is Count - 1 after the insert.
            Me.Insert(MyBase.Count, MyCategory)
            myindex = MyBase.Count - 1
        Else
            ' Returns the index of the existing level with the same unique name, regardless of case.
            myindex = Me.IndexOf(Me.Item(MyCategory.Level.UniqueName))
        End If
        Return myindex
    End Function

    Public Overloads Function Add(ByVal MyCategory As PivotLevel, ByVal MyCheck As Boolean) As Integer
        Dim myindex As Integer
        Dim bltest As Boolean

        ' Passing False appends without looking, so the list can hold duplicate names, and the
        ' string indexer then returns only the first.
        If MyCheck Then
            bltest = Not (CheckingExistingItem(MyCategory.Level.UniqueName))
            If bltest Then
                Me.Insert(MyBase.Count, MyCategory)
                myindex = MyBase.Count - 1
            Else
                myindex = Me.IndexOf(Me.Item(MyCategory.Level.UniqueName))
            End If
        Else
            Me.Insert(MyBase.Count, MyCategory)
            myindex = MyBase.Count - 1
        End If

        Return myindex
    End Function

    ''' <summary>
    ''' Returns False on an empty list, otherwise True at the first match, so key "[time].[year]"
    ''' matches "[Time].[Year]".
    ''' </summary>
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim bltest As Boolean
        Dim MyCategory As PivotLevel
        If Me.Count > 0 Then
            For Each MyCategory In Me
                If MyCategory.Level.UniqueName.ToUpper.Equals(Key.ToUpper) Then
                    bltest = True
                    Exit For
                End If
            Next
        Else
            bltest = False
        End If
        Return bltest
    End Function

    ''' <summary>
    ''' Returns Nothing when no entry matches, so callers must test the result before using it.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotLevel
        Get
            Dim myaxis As PivotLevel
            Dim bltest As Boolean
            If Me.Count > 0 Then
                For Each myaxis In Me
                    bltest = (myaxis.Level.UniqueName.ToUpper.Equals(Mykey.ToUpper))
                    If bltest Then
                        Return myaxis
                    End If
                Next
                Return Nothing
            Else
                Return Nothing
            End If
        End Get
    End Property

    Friend Function GetLevelByDepth(ByVal MyDepth As Integer) As PivotLevel

        Dim myindex As Integer
        Dim myImember As PivotLevel
        Dim mc As Integer
        Dim MyList As PivotLevel = Nothing
        Dim bltest As Boolean

        ' The scan uses the inherited integer indexer and returns the first entry in list order
        ' with the given Depth, or Nothing if none match.
        For myindex = 0 To Me.Count - 1 Step 1
            myImember = Me.Item(myindex)
            mc = myImember.Depth
            bltest = mc.Equals(MyDepth)
            If bltest Then
                MyList = myImember
                Exit For
            End If
        Next

        Return MyList

    End Function

    Friend Function Clone() As PivotLevels
        Dim newlist As New PivotLevels
        Dim old_PivotLevel As PivotLevel

        For Each old_PivotLevel In Me
            ' Add without the check keeps same-named entries, so the clone matches the original.
            newlist.Add(old_PivotLevel.Clone, False)
        Next

        Return newlist

    End Function


#End Region

End Class
End Namespace
