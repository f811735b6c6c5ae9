' Turns a click on a context menu item into an inner set-function entry in the selected-members
' list. The menu item's Text picks the parser function through GetParserFunction, and its Tag
' carries the OLAP object (hierarchy, level, member, range or existing CVMember) that the function
' applies to. Each branch wraps or updates that object as a CVMember flagged with
' MemberOption.Function. The result either overwrites the list item held in the shared
' mvarSelectedListMember field or is appended to lvSelectedMembers as a new item.
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports C1.Win.C1Ribbon
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
    Partial Public Class DialogDesignHierarchy
        Inherits C1RibbonForm
        Implements IColorSchema
        Implements ISuperToolTip

        Private Sub OnMenuCreateInnerSetFunction(ByVal MySender As Object, ByVal e As System.EventArgs)
            Dim myParserFunctionType As ParserFunction
            Dim clickedMenu As ToolStripMenuItem
            Dim hierarchyMember As Global.Cydalio.Connectors.Olap.CVMember
            Dim selectedHierarchy As Global.Cydalio.Connectors.Olap.Hierarchy
            Dim HierarchyListMember As ListViewItem
            Dim levelMember As Global.Cydalio.Connectors.Olap.CVMember
            Dim level As Global.Cydalio.Connectors.Olap.Level
            Dim LevelListMember As ListViewItem
            Dim cvMember As Global.Cydalio.Connectors.Olap.CVMember
            Dim member As Global.Cydalio.Connectors.Olap.Member
            Dim MemberListMember As ListViewItem
            Dim rangeMember As Global.Cydalio.Connectors.Olap.CVMember
            Dim cvRange As Global.Cydalio.Connectors.Olap.CVRangeMember
            Dim RangeListMember As ListViewItem
            Dim selectedCVMember As Global.Cydalio.Connectors.Olap.CVMember
            Dim functionName As String

            If MySender Is Nothing Then Exit Sub
            ' The check compares exact runtime types, so a class derived from ToolStripMenuItem is
            ' rejected here, not just a non-menu sender.
            If MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub

            clickedMenu = CType(MySender, ToolStripMenuItem)
            If clickedMenu Is Nothing Then Exit Sub

            functionName = "Top Count"
            If String.IsNullOrEmpty(clickedMenu.Text) Then
                functionName = "Top Count"
            End If

            ' The Tag holds the target object that every case below dispatches on, so without it
            ' there is nothing to apply the function to.
            If clickedMenu.Tag Is Nothing Then Exit Sub

            'First get the selected function for the inner nested function
            myParserFunctionType = GetParserFunction(clickedMenu.Text)
            ' A menu text that GetParserFunction cannot resolve yields Nothing, and the click is
            ' then ignored with no change to the list.
            If myParserFunctionType Is Nothing Then Exit Sub

            ' Each case tests the Tag's exact type with Is, so a subclass instance matches none of
            ' them and the click does nothing. For example, a CVRangeMember tag only matches its
            ' own case and never the plain CVMember case.
            Select Case True
                Case clickedMenu.Tag.GetType Is GetType(Global.Cydalio.Connectors.Olap.Hierarchy)
                    selectedHierarchy = CType(clickedMenu.Tag, Global.Cydalio.Connectors.Olap.Hierarchy)
                    hierarchyMember = New Global.Cydalio.Connectors.Olap.CVMember(selectedHierarchy)
                    hierarchyMember.FunctionType = myParserFunctionType.Type
                    hierarchyMember.MemberOption = MemberOption.Function

                    ' An item whose ListView is Nothing no longer belongs to any list, so editing
                    ' it would not show. In that case a new item is appended instead.
                    If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.ListView IsNot Nothing Then
                        mvarSelectedListMember.ImageIndex = 87
                        ' The display text is the unique name, a comma, then the function name.
                        ' For example, unique name "[A].[B]" with function "F" gives "[A].[B],F".
                        mvarSelectedListMember.Text = hierarchyMember.UniqueName & "," & myParserFunctionType.FunctionName
                        mvarSelectedListMember.Tag = hierarchyMember
                        mvarSelectedListMember.Selected = True
                    Else
                        HierarchyListMember = New ListViewItem
                        ' New items use a different image index per source kind: 58 for
                        ' hierarchies, the level's LevelType for levels, and 87 for members and
                        ' ranges. Replacing an existing item always sets 87.
                        HierarchyListMember.ImageIndex = 58
                        HierarchyListMember.Text = selectedHierarchy.UniqueName & "," & myParserFunctionType.FunctionName
                        HierarchyListMember.Tag = hierarchyMember
                        HierarchyListMember.Selected = True
                        Me.lvSelectedMembers.Items.Add(HierarchyListMember)
                    End If

                Case clickedMenu.Tag.GetType Is GetType(Global.Cydalio.Connectors.Olap.Level)
                    level = CType(clickedMenu.Tag, Global.Cydalio.Connectors.Olap.Level)
                    levelMember = New Global.Cydalio.Connectors.Olap.CVMember(level)
                    levelMember.FunctionType = myParserFunctionType.Type
                    levelMember.MemberOption = MemberOption.Function

                    If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.ListView IsNot Nothing Then
                        mvarSelectedListMember.ImageIndex = 87
                        mvarSelectedListMember.Text = levelMember.UniqueName & "," & myParserFunctionType.FunctionName
                        mvarSelectedListMember.Tag = levelMember
                        mvarSelectedListMember.Selected = True
                    Else
                        LevelListMember = New ListViewItem
                        ' LevelType is cast directly to an image index, so each enum value must
                        ' line up with an image in the list's image list.
                        LevelListMember.ImageIndex = CInt(level.LevelType)
                        LevelListMember.Text = level.UniqueName & "," & myParserFunctionType.FunctionName
                        LevelListMember.Tag = levelMember
                        LevelListMember.Selected = True
                        Me.lvSelectedMembers.Items.Add(LevelListMember)
                    End If

                Case clickedMenu.Tag.GetType Is GetType(Global.Cydalio.Connectors.Olap.Member)
                    member = CType(clickedMenu.Tag, Global.Cydalio.Connectors.Olap.Member)
                    ' The wrapper is built with MemberOption.None and switched to Function only
                    ' after the Expression and FunctionType are set.
                    cvMember = New Global.Cydalio.Connectors.Olap.CVMember(member, MemberOption.None)
                    ' For a plain member, the expression the function acts on is the member's own
                    ' unique name.
                    cvMember.Expression = member.UniqueName
                    cvMember.FunctionType = myParserFunctionType.Type
                    cvMember.MemberOption = MemberOption.Function

                    If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.ListView IsNot Nothing Then
                        mvarSelectedListMember.ImageIndex = 87
                        mvarSelectedListMember.Text = cvMember.UniqueName & "," & myParserFunctionType.FunctionName
                        mvarSelectedListMember.Tag = cvMember
                        mvarSelectedListMember.Selected = True
                    Else
                        MemberListMember = New ListViewItem
                        MemberListMember.ImageIndex = 87
                        MemberListMember.Text = cvMember.UniqueName & "," & myParserFunctionType.FunctionName
                        MemberListMember.Tag = cvMember
                        MemberListMember.Selected = True
                        Me.lvSelectedMembers.Items.Add(MemberListMember)
                    End If

                Case clickedMenu.Tag.GetType Is GetType(Global.Cydalio.Connectors.Olap.CVRangeMember)
                    cvRange = CType(clickedMenu.Tag, Global.Cydalio.Connectors.Olap.CVRangeMember)
                    rangeMember = New Global.Cydalio.Connectors.Olap.CVMember(cvRange, MemberOption.None)
                    ' A range keeps its own Expression, so the function applies to the range
                    ' definition rather than to a single name.
                    rangeMember.Expression = cvRange.Expression
                    rangeMember.FunctionType = myParserFunctionType.Type
                    rangeMember.MemberOption = MemberOption.Function

                    If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.ListView IsNot Nothing Then
                        mvarSelectedListMember.ImageIndex = 87
                        mvarSelectedListMember.Text = rangeMember.UniqueName & "," & myParserFunctionType.FunctionName
                        mvarSelectedListMember.Tag = rangeMember
                        mvarSelectedListMember.Selected = True
                    Else
                        RangeListMember = New ListViewItem
                        RangeListMember.ImageIndex = 87
                        RangeListMember.Text = rangeMember.UniqueName & "," & myParserFunctionType.FunctionName
                        RangeListMember.Tag = rangeMember
                        RangeListMember.Selected = True
                        Me.lvSelectedMembers.Items.Add(RangeListMember)
                    End If

                ' Unlike the other cases, this one builds no new wrapper. It sets InnerFunction on
                ' the CVMember taken from the Tag, which nests the chosen function inside that
                ' member's existing function.
                Case clickedMenu.Tag.GetType Is GetType(Global.Cydalio.Connectors.Olap.CVMember)
                    selectedCVMember = CType(clickedMenu.Tag, Global.Cydalio.Connectors.Olap.CVMember)

                    ' There is no else branch, so with no live selected item this case changes
                    ' only InnerFunction and adds nothing to lvSelectedMembers.
                    If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.ListView IsNot Nothing Then
                        selectedCVMember.InnerFunction = myParserFunctionType.Type
                        mvarSelectedListMember.ImageIndex = 87
                        mvarSelectedListMember.Text = selectedCVMember.UniqueName & "," & myParserFunctionType.FunctionName
                        mvarSelectedListMember.Tag = selectedCVMember
                        mvarSelectedListMember.Selected = True
                    End If
            End Select
        End Sub
    End Class
End Namespace
