Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Source

Namespace Win.OLAP
Partial Public Class CubeObjectsSource
    Inherits TreeView
    Implements Common.IColorSchema
    Implements Common.ISuperToolTip
    Implements Common.ILicense

    ''' <summary>
    ''' Rebuilds the shared popup menu for the selected tree item. The menu and the editor item are
    ''' created once and then reused on every call, so each call must reset them first.
    ''' </summary>
    Protected Friend Overridable Sub PrepareContextMenuForOlapEditor(ByRef MyData As Object)
        Dim myColCreateMenu As ToolStripMenuItem
        Dim mySetCreateMenu As ToolStripMenuItem
        If PopupMenu Is Nothing Then
            Me.PopupMenu = New ContextMenuStrip()
            PopupMenu.Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
        End If
        If MenuAddToEditor Is Nothing Then
            MenuAddToEditor = New ToolStripMenuItem("Add to Editor Area")
        End If
        ' Hiding the editor item and clearing its Tag and the menu items stops entries or a target
        ' from the previous item carrying over. This happens before the null check, so a null item
        ' leaves an empty menu.
        MenuAddToEditor.Visible = False
        MenuAddToEditor.Tag = Nothing
        Me.PopupMenu.Items.Clear()
        If MyData Is Nothing Then
            Exit Sub
        End If
        Select Case True
            ' This matches only types whose direct base is Cube, not Cube itself. It adds no menu
            ' items and only records the cube.
            Case MyData.GetType.BaseType Is GetType(Cydalio.Connectors.Olap.Cube)
                Me.Cube = DirectCast(MyData, Cydalio.Connectors.Olap.Cube)
            ' The other cases compare exact types, so a subclass of any of these types matches no
            ' case and gets an empty menu.
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.Dimension)
                DimensionToolStripMenuItemForOlapEditor(Me, DirectCast(MyData, Cydalio.Connectors.Olap.Dimension))
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                HierarchyToolStripMenuItemForOlapEditor(Me, DirectCast(MyData, Cydalio.Connectors.Olap.Hierarchy))
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                LevelToolStripMenuItemForOlapEditor(Me, DirectCast(MyData, Cydalio.Connectors.Olap.Level))
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                MemberToolStripMenuItemForOlapEditor(Me, DirectCast(MyData, Cydalio.Connectors.Olap.Member))
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.KPI)

            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.Measure)
                MeasureToolStripMenuItemForOlapEditor(Me, DirectCast(MyData, Cydalio.Connectors.Olap.Measure))
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMembers)
                ' Both create items share one handler, and the Tag carries the collection to it.
                myColCreateMenu = New ToolStripMenuItem("Create Member", Nothing, AddressOf OnMenuCreate)
                myColCreateMenu.Tag = MyData
                Me.PopupMenu.Items.Add(myColCreateMenu)
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                CalculatedMemberToolStripMenuItemForOlapEditor(Me, DirectCast(MyData, Cydalio.Connectors.Olap.CalculatedMember))
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSets)
                mySetCreateMenu = New ToolStripMenuItem("Create Set", Nothing, AddressOf OnMenuCreate)
                mySetCreateMenu.Tag = MyData
                Me.PopupMenu.Items.Add(mySetCreateMenu)
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                CalculatedSetToolStripMenuItemForOlapEditor(Me, DirectCast(MyData, Cydalio.Connectors.Olap.CalculatedSet))
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.LevelProperty)

            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet)
                NamedSetToolStripMenuItemForOlapEditor(Me, DirectCast(MyData, Cydalio.Connectors.Olap.NamedSet))
        End Select
    End Sub


    Protected Overridable Sub OnMenuEditMember(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyMenu As ToolStripMenuItem
        Dim MyMember As Cydalio.Connectors.Olap.CalculatedMember
        Dim myHier As Connectors.Olap.Hierarchy

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub
        MyMenu = DirectCast(MySender, System.Windows.Forms.ToolStripMenuItem)
        If MyMenu Is Nothing Then Exit Sub
        If MyMenu.Tag Is Nothing Then Exit Sub
        ' This is an exact type check, so a subclass of CalculatedMember is ignored.
        If MyMenu.Tag.GetType IsNot GetType(Cydalio.Connectors.Olap.CalculatedMember) Then Exit Sub

        MyMember = CType(MyMenu.Tag, Connectors.Olap.CalculatedMember)

        myHier = DirectCast(MyMember.Parent, Connectors.Olap.Hierarchy)

        ' A member without a parent hierarchy gets no editor.
        If myHier Is Nothing Then Exit Sub
        Dim x As Boolean = False
        Using myDialog As New Cydalio.Win.OLAP.Source.DialogPivotCalculatedMember(Me, MyMember, Me.ImageListKPI, Me.ColorSchema, Me)
            ' The dialog needs the hierarchy's cube before it is shown.
            myDialog.cube = myHier.Parent
            If myDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                x = True
            End If
        End Using

        ' The event is raised only after an OK result, and only once the dialog has been disposed.
        If x Then RaiseEvent ActionNode(Nothing, EventArgs.Empty)
    End Sub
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
        myHier = DirectCast(MySet.Parent, Connectors.Olap.Hierarchy)
        If myHier Is Nothing Then Exit Sub
        Dim x As Boolean = False

        Using mySet2 As New Cydalio.Win.OLAP.Source.FormCalculatedSet(Me, MySet, Me.ImageListKPI, Me.ColorSchema, Me)
            If mySet2.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                x = True
            End If
        End Using
        If x Then RaiseEvent ActionNode(Nothing, EventArgs.Empty)
    End Sub


End Class
End Namespace
