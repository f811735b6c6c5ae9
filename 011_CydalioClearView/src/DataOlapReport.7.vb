' Handles a context-menu click that attaches a set function to an OLAP object in this list view.
' The clicked menu item carries the target object in its Tag and the function's name in its Text,
' which the owner resolves to a parser function. Each Tag type, except an existing CVMember, gets
' a new CVMember that holds the function value and is marked SetFunction. It then either replaces
' the currently selected list item or is appended as a new checked item. The owner refreshes its
' data afterwards.
Imports Cydalio.Olap.Data

Partial Public Class DataOlapReport
    Inherits ListView

    Private Sub OnMenuCreateInnerSetFunction(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim objFunction As Cydalio.OlapParser.ParserFunction
        If MySender Is Nothing Then Exit Sub
        ' The type check is exact, so a subclass of ToolStripMenuItem is rejected here.
        If MySender.GetType Is GetType(ToolStripMenuItem) = False Then Exit Sub
        Dim amenu As ToolStripMenuItem = MySender
        If amenu Is Nothing Then Exit Sub
        ' The Tag is required because the Select Case below dispatches on its runtime type.
        If amenu.Tag Is Nothing Then Exit Sub
        ' The function is found by the menu item's caption, so the menu text must match a name the
        ' owner knows.
        objFunction = mvarOwner.GetParserFunction(amenu.Text)
        ' An unknown function name leaves the list unchanged, and the owner is not refreshed.
        If objFunction Is Nothing Then Exit Sub

        ' Each Case compares exact runtime types and the first match wins. A Tag whose type
        ' matches no Case falls through with no list change, but UpdateData still runs.
        Select Case True
            Case amenu.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                Dim hierarchy As Cydalio.Connectors.Olap.Hierarchy = amenu.Tag
                Dim newMember As New Cydalio.Connectors.Olap.CVMember(hierarchy)
                newMember.FunctionValue = objFunction.FunctionValue
                newMember.MemberOption = MemberOption.SetFunction
                ' A selected item with a Tag is overwritten in place; otherwise a new item is
                ' appended. For example, a hierarchy captioned "Product" with function "Sum"
                ' appends an item whose text is "Product,Sum". In the replace path the text uses
                ' newMember.Caption instead.
                If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.Tag IsNot Nothing Then
                    mvarSelectedListMember.ImageIndex = 87
                    mvarSelectedListMember.Text = newMember.Caption & "," & objFunction.Name
                    mvarSelectedListMember.Tag = newMember
                    mvarSelectedListMember.Checked = True
                Else
                    Dim item As New ListViewItem
                    item.ImageIndex = 58
                    item.Text = hierarchy.Caption & "," & objFunction.Name
                    item.Tag = newMember
                    item.Checked = True
                    Me.Items.Add(item)
                End If

            Case amenu.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                Dim currentLevel As Cydalio.Connectors.Olap.Level = amenu.Tag
                Dim newMember As New Cydalio.Connectors.Olap.CVMember(currentLevel)
                newMember.FunctionValue = objFunction.FunctionValue
                newMember.MemberOption = MemberOption.SetFunction
                If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.Tag IsNot Nothing Then
                    mvarSelectedListMember.ImageIndex = 87
                    mvarSelectedListMember.Text = newMember.Caption & "," & objFunction.Name
                    mvarSelectedListMember.Tag = newMember
                    mvarSelectedListMember.Checked = True
                Else
                    Dim item As New ListViewItem
                    ' Unlike the other branches, the appended item's image depends on the level's
                    ' type.
                    item.ImageIndex = GetLevelImageIndex(currentLevel.LevelType)
                    item.Text = currentLevel.Caption & "," & objFunction.Name
                    item.Tag = newMember
                    item.Checked = True
                    Me.Items.Add(item)
                End If

            Case amenu.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                Dim measure As Cydalio.Connectors.Olap.Member = amenu.Tag
                ' The member is built with MemberOption.None and switched to SetFunction below.
                ' Its caption is copied from the measure, so the item text uses it.
                Dim newMember As New Cydalio.Connectors.Olap.CVMember(measure, MemberOption.None)
                newMember.Caption = measure.Caption
                newMember.FunctionValue = objFunction.FunctionValue
                newMember.MemberOption = MemberOption.SetFunction
                If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.Tag IsNot Nothing Then
                    mvarSelectedListMember.ImageIndex = 87
                    mvarSelectedListMember.Text = newMember.Caption & "," & objFunction.Name
                    mvarSelectedListMember.Tag = newMember
                    mvarSelectedListMember.Checked = True
                Else
                    Dim item As New ListViewItem
                    item.ImageIndex = 87
                    item.Text = newMember.Caption & "," & objFunction.Name
                    item.Tag = newMember
                    item.Checked = True
                    Me.Items.Add(item)
                End If

            Case amenu.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CVRangeMember)
                Dim rangeMember As Cydalio.Connectors.Olap.CVRangeMember = amenu.Tag
                ' The range member is wrapped the same way as a measure, with its caption copied
                ' onto the new CVMember.
                Dim newMember As New Cydalio.Connectors.Olap.CVMember(rangeMember, MemberOption.None)
                newMember.Caption = rangeMember.Caption
                newMember.FunctionValue = objFunction.FunctionValue
                newMember.MemberOption = MemberOption.SetFunction
                If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.Tag IsNot Nothing Then
                    mvarSelectedListMember.ImageIndex = 87
                    mvarSelectedListMember.Text = newMember.Caption & "," & objFunction.Name
                    mvarSelectedListMember.Tag = newMember
                    mvarSelectedListMember.Checked = True
                Else
                    Dim item As New ListViewItem
                    item.ImageIndex = 87
                    item.Text = newMember.Caption & "," & objFunction.Name
                    item.Tag = newMember
                    item.Checked = True
                    Me.Items.Add(item)
                End If

            ' An existing CVMember is not wrapped. The function is added to that same object, so
            ' anything else holding it sees the change.
            Case amenu.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CVMember)
                Dim x As Cydalio.Connectors.Olap.CVMember = amenu.Tag
                ' This branch has no append path. Without a selected item carrying a Tag, the list
                ' is left as it was.
                If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.Tag IsNot Nothing Then
                    x.AddFunction(objFunction.FunctionValue)
                    mvarSelectedListMember.ImageIndex = 87
                    mvarSelectedListMember.Text = x.Caption & "," & objFunction.Name
                    mvarSelectedListMember.Tag = x
                    mvarSelectedListMember.Checked = True
                End If

        End Select
        ' This runs after every branch that reaches here, passing False, so the owner recomputes
        ' with the edited list.
        mvarOwner.UpdateData(False)
    End Sub

End Class
