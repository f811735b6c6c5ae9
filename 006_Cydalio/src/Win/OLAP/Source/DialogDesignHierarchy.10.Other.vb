' Moved line for line out of DialogDesignHierarchy.10.vb (Left out): written for another designer of the dialog (controls and helpers its InitializeComponent does not create) and reached by nothing in the build.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Namespace Win.OLAP.Source
Partial Public Class DialogDesignHierarchy

    ''' <summary>
    ''' Shows the complex member search for StartMember and the selected dimension, then turns the
    ''' chosen filter mode into members: either the children of StartMember or a cube search over
    ''' the dialog's conditions.
    ''' </summary>
    Private Function SelectMemberMembers(ByRef StartMember As Cydalio.Connectors.Olap.Member) As Cydalio.Connectors.Olap.Members
        
        Dim SelectOption As Cydalio.Connectors.Olap.FilterOptionEnum
        
        Dim DummyMembers As Cydalio.Connectors.Olap.Members
        
        Dim OutMembers As Cydalio.Connectors.Olap.Members
        
        Dim SearchConditionsLevel As Cydalio.Connectors.Olap.SearchConditions
        
        Dim SearchCondistionsMember As Cydalio.Connectors.Olap.SearchConditions
        
        Dim HasLookOutMembers As Boolean
        
        Dim Index As Integer
        
        ' SelectNone is the starting mode, so a cancelled dialog matches the first case and the
        ' method returns Nothing.
        SelectOption = Cydalio.Connectors.Olap.FilterOptionEnum.SelectNone
        DummyMembers = Nothing
        Using Dialog As New DialogSearchMembersComplex(StartMember, Me.omcmbDimensions.Value, False)
            Dialog.ShowDialog(Me)
            HasLookOutMembers = Dialog.Ok
            If HasLookOutMembers Then
                SelectOption = Dialog.FilterModeX
            End If
            Index = Dialog.FilterIndex
            Select Case SelectOption
                Case Cydalio.Connectors.Olap.FilterOptionEnum.SelectNone
                    DummyMembers = Nothing
                Case Cydalio.Connectors.Olap.FilterOptionEnum.SelectChildren
                    DummyMembers = StartMember.Cube.GetChildren(StartMember)
                ' The in-level, starting-with and subtree modes all run Cube.Search on the
                ' dialog's FilterObject; they differ only in the conditions the dialog built.
                Case Cydalio.Connectors.Olap.FilterOptionEnum.SelectInLevel, Cydalio.Connectors.Olap.FilterOptionEnum.SelectStartingWith
                    SearchConditionsLevel = Dialog.FilterObject
                    ' HasLookOutMembers is reused here: from this point it means the conditions
                    ' are non-empty, and empty or missing conditions leave the result Nothing.
                    HasLookOutMembers = ((SearchConditionsLevel IsNot Nothing) _
                                AndAlso (SearchConditionsLevel.Count > 0))
                    If HasLookOutMembers Then
                        DummyMembers = StartMember.Cube.Search(SearchConditionsLevel)
                    End If
                Case Cydalio.Connectors.Olap.FilterOptionEnum.SelectSubTree
                    SearchCondistionsMember = Dialog.FilterObject
                    HasLookOutMembers = ((SearchCondistionsMember IsNot Nothing) _
                                AndAlso (SearchCondistionsMember.Count > 0))
                    If HasLookOutMembers Then
                        DummyMembers = StartMember.Cube.Search(SearchCondistionsMember)
                    End If
            End Select
        End Using
        ' Any mode the Select does not list also ends here with Nothing; the members come back
        ' after the dialog has been disposed.
        OutMembers = DummyMembers
        Return OutMembers
    End Function

End Class
End Namespace
