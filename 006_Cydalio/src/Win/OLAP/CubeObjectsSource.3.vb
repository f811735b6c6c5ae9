' Two context-menu handlers let the user edit the calculated member or calculated set stored in
' the clicked menu item's Tag. Each handler checks the sender and the Tag by exact type and
' requires the object to have a hierarchy. It then opens a modal editor owned by this tree view
' and raises ActionNode, with no node, only when the editor reports OK.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Source

Namespace Win.OLAP
Partial Public Class CubeObjectsSource
    Inherits TreeView
    Implements Common.IColorSchema
    Implements Common.ISuperToolTip
    Implements Common.ILicense



    ''' <summary>
    ''' Handles a menu item whose Tag holds a CalculatedMember. Every failed check exits silently,
    ''' with no dialog and no event.
    ''' </summary>
    Protected Overridable Sub OnMenuEditMember(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyMenu As ToolStripMenuItem
        Dim MyMember As Cydalio.Connectors.Olap.CalculatedMember
        Dim myHier As Connectors.Olap.Hierarchy

        If MySender Is Nothing Then Exit Sub
        ' This GetType comparison is exact, so a sender that is a subclass of ToolStripMenuItem is
        ' rejected.
        If MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub
        MyMenu = DirectCast(MySender, System.Windows.Forms.ToolStripMenuItem)
        If MyMenu Is Nothing Then Exit Sub
        If MyMenu.Tag Is Nothing Then Exit Sub
        ' This is an exact type check, so a subclass of CalculatedMember is ignored.
        If MyMenu.Tag.GetType IsNot GetType(Cydalio.Connectors.Olap.CalculatedMember) Then Exit Sub

        MyMember = CType(MyMenu.Tag, Connectors.Olap.CalculatedMember)

        myHier = MyMember.Hierarchy

        ' A member without a parent hierarchy gets no editor.
        If myHier Is Nothing Then Exit Sub
        Dim x As Boolean = False
        ' The tree view is passed twice, as the dialog's owner and as its last argument, together
        ' with its ImageList and ColorSchema.
        Using myDialog As New Cydalio.Win.OLAP.Source.DialogPivotCalculatedMember(Me, MyMember, Me.ImageList, Me.ColorSchema, Me)
            myDialog.ShowDialog(Me)
            If myDialog.DialogOk Then
                x = True
            End If
        End Using

        ' The event is raised only after an OK result, and only once the dialog has been disposed.
        If x Then RaiseEvent ActionNode(Nothing, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Mirrors OnMenuEditMember for a CalculatedSet Tag, reading the set's hierarchy through the
    ''' Heirarchy property and editing it in FormCalculatedSet.
    ''' </summary>
    Protected Overridable Sub OnMenuEditSet(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyMenu As ToolStripMenuItem
        Dim MySet As Cydalio.Connectors.Olap.CalculatedSet
        Dim myHier As Connectors.Olap.Hierarchy

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub
        MyMenu = DirectCast(MySender, System.Windows.Forms.ToolStripMenuItem)
        If MyMenu Is Nothing Then Exit Sub
        If MyMenu.Tag Is Nothing Then Exit Sub
        If MyMenu.Tag.GetType IsNot GetType(Cydalio.Connectors.Olap.CalculatedSet) Then Exit Sub

        MySet = CType(MyMenu.Tag, Connectors.Olap.CalculatedSet)
        myHier = MySet.Heirarchy
        ' A set with no hierarchy opens no form and raises nothing.
        If myHier Is Nothing Then Exit Sub
        Dim x As Boolean = False

        Using mySet2 As New Cydalio.Win.OLAP.Source.FormCalculatedSet(Me, MySet, Me.ImageList, Me.ColorSchema, Me)
            mySet2.ShowDialog(Me)
            If mySet2.DialogOk Then
                x = True
            End If
        End Using
        ' ActionNode is raised with a Nothing sender, so its handlers cannot tell from the
        ' arguments which set was edited.
        If x Then RaiseEvent ActionNode(Nothing, EventArgs.Empty)
    End Sub


End Class
End Namespace
