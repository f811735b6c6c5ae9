' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.OlapParser
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls

Namespace Win.OLAP
Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyCube As Cube)
        ' For a cube, the add-to-editor submenu is emptied and refilled with one entry for the
        ' cube itself. The submenu and that entry both hold the cube in their Tag, and the submenu
        ' is put on the popup menu each time this runs.
        Dim Mi As ToolStripMenuItem
        MenuAddToEditor.Enabled = True
        ' MenuAddToEditor is kept on the class across calls, so its drop-down still holds the
        ' entries of the last object clicked until it is cleared here.
        MenuAddToEditor.DropDownItems.Clear()
        MenuAddToEditor.Tag = MyCube
        PopupMenu.Items.Add(MenuAddToEditor)
        Mi = New ToolStripMenuItem(MyCube.ToString, Nothing, AddressOf OnMenuAddToEditor)
        Mi.Tag = MyCube
        MenuAddToEditor.DropDownItems.Add(Mi)
    End Sub

    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyDimension As Dimension)
        Dim Mi As ToolStripMenuItem
        Dim HasHierarchies As Boolean
        ' A dimension with no hierarchies gets no add-to entry. The method returns before the
        ' submenu is enabled, cleared or added, so the submenu keeps whatever state the previous
        ' call left.
        HasHierarchies = MyDimension.Hierarchies.Count > 0
        If Not HasHierarchies Then Exit Sub
        MenuAddToEditor.Enabled = True
        MenuAddToEditor.DropDownItems.Clear()
        ' The submenu's Tag is the first hierarchy, while the entry added below tags the dimension
        ' itself.
        MenuAddToEditor.Tag = MyDimension.Hierarchies(0)
        PopupMenu.Items.Add(MenuAddToEditor)
        Mi = New ToolStripMenuItem(MyDimension.ToString, Nothing, AddressOf OnMenuAddToEditor)
        Mi.Tag = MyDimension
        MenuAddToEditor.DropDownItems.Add(Mi)
        ' The flag is taken again for a new test. A separator and then the MDX expression entry,
        ' tagged with the first hierarchy, follow only while the submenu reads as enabled and the
        ' dimension has a single hierarchy.
        HasHierarchies = MenuAddToEditor.Enabled AndAlso MyDimension.HasSingleHierarchy
        If HasHierarchies Then
            MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)
            Mi = New ToolStripMenuItem(MdxExpressionCaption() & "...", Nothing, AddressOf OnMenuAddToEditor)
            Mi.Tag = MyDimension.Hierarchies(0)
            MenuAddToEditor.DropDownItems.Add(Mi)
        End If
    End Sub

    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyHierarchy As Hierarchy)
        Dim Mi As ToolStripMenuItem
        Dim IsParentChild As Boolean
        Dim HasInnerFuntctions As Boolean
        MenuAddToEditor.Enabled = True
        MenuAddToEditor.DropDownItems.Clear()
        MenuAddToEditor.Tag = MyHierarchy
        PopupMenu.Items.Add(MenuAddToEditor)
        ' A parent-child hierarchy gets only the MDX expression entry, tagged with the hierarchy.
        ' Any other hierarchy gets its own entry, then its levels when there are several, then an
        ' MDX expression entry tagged with a ParserHierarchy built from it.
        IsParentChild = MyHierarchy.IsParentChild
        If IsParentChild Then
            HasInnerFuntctions = MenuAddToEditor.Enabled
            If HasInnerFuntctions Then
                Mi = New ToolStripMenuItem(MdxExpressionCaption() & "...", Nothing, AddressOf OnMenuAddToEditor)
                Mi.Tag = MyHierarchy
                MenuAddToEditor.DropDownItems.Add(Mi)
            End If
        Else
            HasInnerFuntctions = MenuAddToEditor.Enabled
            If HasInnerFuntctions Then
                Mi = New ToolStripMenuItem(MyHierarchy.ToString, Nothing, AddressOf OnMenuAddToEditor)
                Mi.Tag = MyHierarchy
                MenuAddToEditor.DropDownItems.Add(Mi)
                ' Example: levels Year, Quarter and Month give the hierarchy entry, a separator,
                ' three level entries, a separator and the MDX entry, seven items in all. With one
                ' level, the hierarchy entry is followed straight by the MDX entry.
                HasInnerFuntctions = MyHierarchy.Levels.Count > 1
                If HasInnerFuntctions Then
                    MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)
                    For Each MyX As Level In MyHierarchy.Levels
                        ' Level entries take their image from the control's ImageList, at the
                        ' index GetImageIndex gives for the level's type.
                        Mi = New ToolStripMenuItem(MyX.ToString, ImageList.Images(GetImageIndex(MyX.GetType)), AddressOf OnMenuAddToEditor)
                        Mi.Tag = MyX
                        MenuAddToEditor.DropDownItems.Add(Mi)
                    Next
                    MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)
                End If
                Mi = New ToolStripMenuItem(MdxExpressionCaption() & "...", Nothing, AddressOf OnMenuAddToEditor)
                Mi.Tag = New Cydalio.OlapParser.ParserHierarchy(MyHierarchy)
                MenuAddToEditor.DropDownItems.Add(Mi)
            End If
        End If
    End Sub

    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyLevel As Level)
        Dim Mi As ToolStripMenuItem
        Dim HasInnerFuntctions As Boolean
        MenuAddToEditor.Enabled = True
        MenuAddToEditor.DropDownItems.Clear()
        MenuAddToEditor.Tag = MyLevel
        PopupMenu.Items.Add(MenuAddToEditor)
        HasInnerFuntctions = MenuAddToEditor.Enabled
        If Not HasInnerFuntctions Then Exit Sub
        ' The level gets its own entry, then an inner functions entry, then an MDX expression
        ' entry with image 8 tagged with a ParserLevel built from the level, each set off by a
        ' separator.
        Mi = New ToolStripMenuItem(MyLevel.ToString, ImageList.Images(GetImageIndex(MyLevel.GetType)), AddressOf OnMenuAddToEditor)
        Mi.Tag = MyLevel
        MenuAddToEditor.DropDownItems.Add(Mi)
        MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)
        ' This entry is built without the constructor's click handler. Its Click goes to
        ' OnMenuCreateInnerSetFunction, attached next, not to OnMenuAddToEditor like the other
        ' entries.
        Mi = New ToolStripMenuItem("Inner Functions...")
        Mi.Tag = MyLevel
        AddHandler Mi.Click, AddressOf OnMenuCreateInnerSetFunction
        MenuAddToEditor.DropDownItems.Add(Mi)
        MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)
        Mi = New ToolStripMenuItem(MdxExpressionCaption() & "...", ImageList.Images(8), AddressOf OnMenuAddToEditor)
        Mi.Tag = New Cydalio.OlapParser.ParserLevel(MyLevel)
        MenuAddToEditor.DropDownItems.Add(Mi)
    End Sub
End Class
End Namespace
