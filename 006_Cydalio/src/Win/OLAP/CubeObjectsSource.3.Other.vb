' Left out of the build: written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Source

Namespace Win.OLAP
Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.3.vb: PrepareContextMenuForOlapEditor, which nothing calls (011's overrides are left out too), written for another menu model (DimensionToolStripMenuItemForOlapEditor, HierarchyToolStripMenuItemForOlapEditor... exist nowhere); .16's PrepareContextMenu builds the tree's menu

    Protected Friend Overridable Sub PrepareContextMenuForOlapEditor(ByRef MyData As Object)
        ' Rebuilds one shared context menu for whatever cube object the caller passes, reusing a
        ' single ContextMenuStrip and a single "Add to Editor Area" item across calls. Each call
        ' empties the menu first, then picks one branch by the object's runtime type. Most
        ' branches hand the menu owner and the typed object to a per-type builder. The two
        ' collection types instead get a "Create Member" or "Create Set" item wired to
        ' OnMenuCreate.
        Dim myColCreateMenu As ToolStripMenuItem
        Dim mySetCreateMenu As ToolStripMenuItem
        ' The strip and its Tahoma 8pt font are created only on the first call; later calls keep
        ' both.
        If PopupMenu Is Nothing Then
            Me.PopupMenu = New ContextMenuStrip()
            PopupMenu.Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
        End If
        If MenuAddToEditor Is Nothing Then
            MenuAddToEditor = New ToolStripMenuItem("Add to Editor Area")
        End If
        ' The editor item is hidden and untagged on every call, so a builder must set both again
        ' for it to appear with the right target.
        MenuAddToEditor.Visible = False
        MenuAddToEditor.Tag = Nothing
        ' Items are cleared before the null test, so Nothing leaves an empty menu rather than the
        ' previous one.
        Me.PopupMenu.Items.Clear()
        If MyData Is Nothing Then
            Exit Sub
        End If
        ' Select Case True runs only the first matching case. Every case but the first compares
        ' exact runtime types, so a subclass of Level, for example, matches none of them. The
        ' first case matches only types whose direct base is Cube, and it records the cube without
        ' adding items.
        Select Case True
            Case MyData.GetType.BaseType Is GetType(Cydalio.Connectors.Olap.Cube)
                Me.Cube = DirectCast(MyData, Cydalio.Connectors.Olap.Cube)
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.Dimension)
                DimensionToolStripMenuItemForOlapEditor(Me, DirectCast(MyData, Cydalio.Connectors.Olap.Dimension))
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                HierarchyToolStripMenuItemForOlapEditor(Me, DirectCast(MyData, Cydalio.Connectors.Olap.Hierarchy))
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                LevelToolStripMenuItemForOlapEditor(Me, DirectCast(MyData, Cydalio.Connectors.Olap.Level))
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                MemberToolStripMenuItemForOlapEditor(Me, DirectCast(MyData, Cydalio.Connectors.Olap.Member))
            ' KPI objects, and LevelProperty objects further down, match a case but add nothing,
            ' so the menu stays empty.
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.KPI)

            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.Measure)
                MeasureToolStripMenuItemForOlapEditor(Me, DirectCast(MyData, Cydalio.Connectors.Olap.Measure))
            Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMembers)
                ' The tag carries the clicked collection to OnMenuCreate, the handler that both
                ' create items share.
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
End Class
End Namespace
