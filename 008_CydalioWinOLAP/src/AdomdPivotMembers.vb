' Keeps an ordered list of pivot members, looks them up by unique name and renders the list as
' command or caption text. The default Add calls the private existence check first, then uses the
' string indexer to find the earlier entry, so both scan the list linearly. Members on the
' "[Measures].[MeasuresLevel]" level are left out of filtered clones and captions.
Imports Microsoft.AnalysisServices.AdomdClient
Public Class AdomdPivotMembers
    Inherits List(Of AdomdPivotMember)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Builds the clone through the default Add, so entries are again deduplicated by unique name.
    ''' With MyExcludeMeasures set, a list of Year, a measure and Region clones to Year and Region.
    ''' </summary>
    Public Function Clone(Optional ByVal MyExcludeMeasures As Boolean = False) As AdomdPivotMembers
        With Me
            Dim MyClone As New AdomdPivotMembers
            If Not MyExcludeMeasures Then
                For Each MyMember As AdomdPivotMember In Me
                    MyClone.Add(MyMember)
                Next
            Else
                For Each MyMember As AdomdPivotMember In Me
                    If MyMember.Member.LevelName <> "[Measures].[MeasuresLevel]" Then
                        MyClone.Add(MyMember)
                    End If
                Next
            End If
            Return MyClone
        End With
    End Function

    ''' <summary>
    ''' If a member with this unique name already exists, nothing is added and that member's index
    ''' is returned. The existence test compares names exactly, while the indexer that locates the
    ''' entry ignores case.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As AdomdPivotMember) As Integer
        With Me
            Dim MyIndex As Integer
            Dim Checked As Boolean = Not .CheckingExistingItem(MyCategory.Member.UniqueName)
            If Not Checked Then
                MyIndex = .IndexOf(.Item(MyCategory.Member.UniqueName))
            Else
                .Insert(.Count, MyCategory)
                MyIndex = .Count - 1
            End If
            Return MyIndex
        End With
    End Function

    ''' <summary>
    ''' With MyCheckUniqueName False the member is appended even when its name is already present,
    ''' and lookups by name then reach only the first duplicate.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As AdomdPivotMember, ByVal MyCheckUniqueName As Boolean) As Integer
        With Me
            Dim MyIndex As Integer
            Dim Checked As Boolean
            If Not MyCheckUniqueName Then
                .Insert(.Count, MyCategory)
                MyIndex = .Count - 1
            Else
                Checked = Not .CheckingExistingItem(MyCategory.Member.UniqueName)
                If Not Checked Then
                    MyIndex = .IndexOf(.Item(MyCategory.Member.UniqueName))
                Else
                    .Insert(.Count, MyCategory)
                    MyIndex = .Count - 1
                End If
            End If
            Return MyIndex
        End With
    End Function

    ''' <summary>
    ''' Returns the first member whose unique name matches ignoring case, or Nothing on an empty
    ''' list or no match.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As AdomdPivotMember
        Get
            With Me
                If .Count <= 0 Then
                    Return Nothing
                Else
                    Dim Checked As Boolean
                    For Each MyMember As AdomdPivotMember In Me
                        Checked = CBool(MyMember.Member.UniqueName.ToUpper = Mykey.ToUpper)
                        If Checked Then
                            Return MyMember
                        End If
                    Next
                    Return Nothing
                End If
            End With
        End Get
    End Property

    ''' <summary>
    ''' This comparison is case-sensitive, unlike the indexer.
    ''' </summary>
    Private Function CheckingExistingItem(ByVal Key As String) As Boolean
        With Me
            If .Count <= 0 Then
                Return False
            Else
                Dim Checked As Boolean
                For Each MyMember As AdomdPivotMember In Me
                    Checked = ( _
                        CBool(MyMember.Member.UniqueName = Key))
                    If Checked Then Return True
                Next
                Return False
            End If
        End With
    End Function

    ''' <summary>
    ''' For members [A] and [B] this yields "[A],|[B]|", or "{|[A],|[B]|}" with brackets requested;
    ''' an empty list yields an empty string.
    ''' </summary>
    Public Function GetHeirarchyCommand(Optional ByVal MyIncludeSetBrackets As Boolean = False) As String
        With Me
            Dim MyCommand As String = String.Empty
            If .Count <= 0 Then
                Return MyCommand
            End If
            For Each MyMember As AdomdPivotMember In Me
                If Not MyCommand = String.Empty Then
                    MyCommand &= ",|"
                End If
                MyCommand &= MyMember.Member.UniqueName
            Next
            Dim Valid As Boolean = Not MyCommand = String.Empty
            If Valid Then
                If MyIncludeSetBrackets Then
                    MyCommand = "{|" & MyCommand & "|}"
                Else
                    MyCommand &= "|"
                End If
            End If
            Return MyCommand
        End With
    End Function

    ''' <summary>
    ''' Captions are joined with "|", so members captioned 2004, a measure and East give
    ''' "2004|East"; a list holding only measures gives an empty string.
    ''' </summary>
    Public Function GetCaption() As String
        With Me
            Dim MyCommand As String = String.Empty
            If Not .Count <= 0 Then
                For Each MyMember As AdomdPivotMember In Me
                    If Not MyMember.Member.LevelName = "[Measures].[MeasuresLevel]" Then
                        If Not MyCommand = String.Empty Then
                            MyCommand &= "|"
                        End If
                        MyCommand &= MyMember.Member.Caption
                    End If
                Next
            End If
            Return MyCommand
        End With
    End Function


End Class
