' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1Ribbon
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class DialogParameterCurrentValue

' Moved out of DialogParameterCurrentValue.6.vb: the level and member pickers; nothing calls or wires them; written for another designer of the dialog (TreeCurrentValue, ComboCurrentValueType, ValueDynamicListMember,
' lvSelectedMembers, ParameterItem...) and another OLAP model (Cube.GetChildren/GetDescendants, Level.LevelNumber, FilterOptionEnum.Complex...).

    Private Function SelectMemberMembers(ByRef StartMember As Member) As Members

#Region " Variables "

        Dim MyColl As Members
        Dim MyReturn As Boolean
        Dim FO As FilterOptionEnum
        Dim SC As SearchConditions
        Dim MyCriteria As SearchConditions

#End Region

        FO = FilterOptionEnum.None
        MyColl = Nothing

        ' The search dialog is shown modally and read inside the Using block, so DialogOk,
        ' FilterOption and SearchCriteria are all read before the dialog is disposed.
        Using Dlg As New DialogSearchMembersComplex(StartMember, Me.ContainerColor, False)
            Dlg.ShowDialog(Me)

            MyReturn = Dlg.DialogOk
            ' If the dialog is not confirmed, FO stays None, no Case matches, and the function
            ' returns Nothing.
            If MyReturn Then
                FO = Dlg.FilterOption
            End If

            Select Case FO
                ' AllMembers skips any search criteria and returns the direct children of
                ' StartMember.
                Case FilterOptionEnum.AllMembers
                    MyColl = CType(StartMember.Cube.GetChildren(StartMember), Members)
                ' Simple, Pattern and Complex all run the same search. The cube is searched only
                ' when the criteria are non-null and hold at least one condition; otherwise
                ' Nothing is returned.
                Case FilterOptionEnum.Simple, FilterOptionEnum.Pattern
                    SC = CType(Dlg.SearchCriteria, SearchConditions)
                    MyReturn = Not SC Is Nothing AndAlso SC.Count > 0
                    If MyReturn Then
                        MyColl = CType(StartMember.Cube.SearchMembers(SC), Members)
                    End If
                Case FilterOptionEnum.Complex
                    MyCriteria = CType(Dlg.SearchCriteria, SearchConditions)
                    MyReturn = Not MyCriteria Is Nothing AndAlso MyCriteria.Count > 0
                    If MyReturn Then
                        MyColl = CType(StartMember.Cube.SearchMembers(MyCriteria), Members)
                    End If
            End Select
        End Using

        ' The result is Nothing on cancel, on an unhandled filter option or on empty criteria.
        ' Callers check for Nothing before using it.
        Return MyColl
    End Function

    Private Function SelectLevelMembers(ByRef StartLevel As Level) As Members

#Region " Variables "

        Dim MyColl As Members
        Dim MyReturn As Boolean
        Dim FO As FilterOptionEnum
        Dim SC As SearchConditions
        Dim MyCriteria As SearchConditions

#End Region

        FO = FilterOptionEnum.None
        MyColl = Nothing

        ' This mirrors SelectMemberMembers, except that the dialog is opened on a level and
        ' AllMembers returns every member of that level.
        Using Dlg As New DialogSearchMembersComplex(StartLevel, Me.ContainerColor, False)
            Dlg.ShowDialog(Me)

            MyReturn = Dlg.DialogOk
            If MyReturn Then
                FO = Dlg.FilterOption
            End If

            Select Case FO
                Case FilterOptionEnum.AllMembers
                    ' Here AllMembers asks the cube for all members of StartLevel, not for the
                    ' children of a member.
                    MyColl = CType(StartLevel.Cube.Members(StartLevel), Members)
                Case FilterOptionEnum.Simple, FilterOptionEnum.Pattern
                    SC = CType(Dlg.SearchCriteria, SearchConditions)
                    MyReturn = Not SC Is Nothing AndAlso SC.Count > 0
                    If MyReturn Then
                        MyColl = CType(StartLevel.Cube.SearchMembers(SC), Members)
                    End If
                Case FilterOptionEnum.Complex
                    MyCriteria = CType(Dlg.SearchCriteria, SearchConditions)
                    MyReturn = Not MyCriteria Is Nothing AndAlso MyCriteria.Count > 0
                    If MyReturn Then
                        MyColl = CType(StartLevel.Cube.SearchMembers(MyCriteria), Members)
                    End If
            End Select
        End Using

        ' The same three cases give Nothing as in SelectMemberMembers.
        Return MyColl
    End Function

    ''' <summary>
    ''' This expands a tree node whose Tag is a Level by adding that level's members as child nodes.
    ''' </summary>
    Private Sub AddLevelMembers(ByRef MyTreeView As TreeView, ByVal ParentNode As TreeNode)

#Region " Variables "

        Dim Coll As Members
        Dim MyLevel As Level
        Dim Mbr As Member
        Dim tn As TreeNode

#End Region

        If ParentNode Is Nothing Then Exit Sub
        If ParentNode.Tag Is Nothing Then Exit Sub
        ' The GetType Is comparison matches only the exact type Level, so a Tag of a derived type
        ' leaves the node untouched.
        If Not ParentNode.Tag.GetType Is GetType(Level) Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        MyLevel = CType(ParentNode.Tag, Level)
        Coll = Nothing

        ' At or above the connection's MaxMembers, the user narrows the set through the search
        ' dialog. Below it, every member of the level is loaded. For example, with MaxMembers 500,
        ' a level of 800 members opens the dialog and one of 200 loads directly.
        If MyLevel.CountMembers >= MyLevel.Connection.MaxMembers Then
            Coll = SelectLevelMembers(MyLevel)
        Else
            Coll = CType(MyLevel.Cube.Members(MyLevel), Members)
        End If

        MyTreeView.BeginUpdate()

        If Not Coll Is Nothing AndAlso Coll.Count > 0 Then
            For Each Mbr In Coll
                ' An empty or Nothing ParentUniqueName picks one image index and any other value
                ' picks the second.
                If Mbr.ParentUniqueName = "" Then
                    tn = New TreeNode(Mbr.Caption, 82, 82)
                Else
                    tn = New TreeNode(Mbr.Caption, 84, 84)
                End If
                tn.Tag = Mbr
                ParentNode.Nodes.Add(tn)

                ' Members that have children get a "_node_Dummy_" child so they show an expand
                ' marker.
                If Mbr.CountChildren > 0 Then
                    tn.Nodes.Add(New TreeNode("_node_Dummy_"))
                End If
            Next
        End If

        ' GetNodeCount(False) counts only direct children. If nothing was added, for example
        ' because the dialog was cancelled, a placeholder keeps the node expandable so it can be
        ' tried again.
        If ParentNode.GetNodeCount(False) = 0 Then
            ParentNode.Nodes.Add(New TreeNode("_node_Dummy_"))
        End If

        MyTreeView.EndUpdate()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub AddMemberMembers(ByRef MyTreeView As TreeView, ByVal ParentNode As TreeNode)

#Region " Variables "

        Dim MyColl As Members
        Dim MyMember As Member
        Dim MaxLoad As Integer
        Dim Mbr As Member
        Dim tn As TreeNode

#End Region

        If ParentNode Is Nothing Then Exit Sub
        If ParentNode.Tag Is Nothing Then Exit Sub
        If Not ParentNode.Tag.GetType Is GetType(Member) Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        MyMember = CType(ParentNode.Tag, Member)
        MyColl = Nothing

        ' Below MaxMembers all children are loaded directly. At or above it, MaxLoad begins at
        ' 1000 and is replaced by the cube's own count only when CountChildren is exactly 1000; a
        ' reply of 0 sets it back to 1000.
        If MyMember.CountChildren >= MyMember.Connection.MaxMembers Then
            MaxLoad = 1000

            If MyMember.CountChildren = 1000 Then
                MaxLoad = MyMember.Cube.CountChildren(MyMember.UniqueName)
                If MaxLoad = 0 Then
                    MaxLoad = 1000
                End If
            End If

            ' For example, with MaxMembers 500: CountChildren 800 keeps MaxLoad at 1000, which
            ' opens the picker. CountChildren 1000 with a cube reply of 300 gives 300, so all
            ' children are loaded directly.
            If MaxLoad >= MyMember.Connection.MaxMembers Then
                MyColl = SelectMemberMembers(MyMember)
            Else
                MyColl = CType(MyMember.Cube.GetChildren(MyMember), Members)
            End If
        Else
            MyColl = CType(MyMember.Cube.GetChildren(MyMember), Members)
        End If

        MyTreeView.BeginUpdate()

        If Not MyColl Is Nothing AndAlso MyColl.Count > 0 Then
            For Each Mbr In MyColl
                If Mbr.ParentUniqueName = "" Then
                    tn = New TreeNode(Mbr.Caption, 82, 82)
                Else
                    tn = New TreeNode(Mbr.Caption, 84, 84)
                End If
                tn.Tag = Mbr
                ParentNode.Nodes.Add(tn)

                If Mbr.CountChildren > 0 Then
                    tn.Nodes.Add(New TreeNode("_node_Dummy_"))
                End If
            Next
        End If

        ' As with levels, a node left without children gets a placeholder so it can be expanded
        ' again.
        If ParentNode.GetNodeCount(False) = 0 Then
            ParentNode.Nodes.Add(New TreeNode("_node_Dummy_"))
        End If

        MyTreeView.EndUpdate()

        Me.Cursor = Cursors.Default

    End Sub

End Class
End Namespace
