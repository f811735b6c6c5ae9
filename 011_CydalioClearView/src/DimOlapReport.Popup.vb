Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Partial Public Class DimOlapReport

' Moved out of DimOlapReport.12.vb and .13.vb: the PreparePopupMenuForOlapEditor overrides, which nothing in
' the program calls (006's CubeObjectsSource base bodies for them, written for another design, are in
' its Left out group); they stay out of the build (README).

   '==========================================================================================================================
#Region "Olap Editor"

   '------------------------------------------------------------------------------------------------------------------
#Region "Level,Member,Hierarchy,Dimension"
   '------------------------------------------------------------------------------------------------------------------

   ''' <summary>
   ''' PreparePopupMenuForOlapEditor: adds menu items to the popup menu for a Member and its child levels
   ''' </summary>
   ''' <param name="MyMember"></param>
   ''' <remarks></remarks>
   Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyMember As Cydalio.Connectors.Olap.Member)
       Dim MenuTemp As ToolStripMenuItem
       Dim MenuDescendants As ToolStripMenuItem
       Dim MemberLevels As Cydalio.Connectors.Olap.Level
       Dim MyCVMember As Cydalio.Connectors.Olap.CVMember
       Dim MySelectionStarted As Boolean

       ' The same MenuAddToEditor item is reused for every right-click, so it is cleared and
       ' re-tagged here. This drops entries left over from the last node. It is added to the
       ' popup even when disabled, so it then shows with no entries.
       MenuAddToEditor.Visible = True
       MenuAddToEditor.DropDownItems.Clear()
       MenuAddToEditor.Tag = MyMember
       PopupMenu.Items.Add(MenuAddToEditor)

       'Add Menus
       MySelectionStarted = MenuAddToEditor.Enabled
       ' When the editor menu is disabled, nothing is added, not even the member itself.
       If MySelectionStarted Then
           MenuTemp = New ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf OnMenuAddToEditor)
           MenuTemp.Tag = MyMember
           MenuAddToEditor.DropDownItems.Add(MenuTemp)
       End If
       MySelectionStarted = MenuAddToEditor.Enabled
       If Not MySelectionStarted Then Exit Sub
       ' The child options below need a unique name, a level, at least one child and a child
       ' level. If any is missing, the member's own entry is the only one offered.
       If String.IsNullOrEmpty(MyMember.UniqueName) Then Exit Sub
       If MyMember.Level Is Nothing Then Exit Sub
       If MyMember.ChildCount <= 0 Then Exit Sub
       If MyMember.Level.ChildLevel Is Nothing Then Exit Sub

       MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)
       MenuTemp = New ToolStripMenuItem("FirstChild", Nothing, AddressOf OnMenuAddToEditor)
       ' All these items share OnMenuAddToEditor, so the Tag is what tells them apart. It pairs
       ' the member with the option that was picked.
       MenuTemp.Tag = New Cydalio.Connectors.Olap.CVMember(MyMember, MemberOption.FirstChild)
       MenuAddToEditor.DropDownItems.Add(MenuTemp)
       MenuTemp = New ToolStripMenuItem("LastChild", Nothing, AddressOf OnMenuAddToEditor)
       MenuTemp.Tag = New Cydalio.Connectors.Olap.CVMember(MyMember, MemberOption.LastChild)
       MenuAddToEditor.DropDownItems.Add(MenuTemp)
       MenuTemp = New ToolStripMenuItem(GetMenuText("Children"), Nothing, AddressOf OnMenuAddToEditor)
       MenuTemp.Tag = New Cydalio.Connectors.Olap.CVMember(MyMember, MemberOption.Children)
       MenuAddToEditor.DropDownItems.Add(MenuTemp)

       'Add submenu with the descendants at each child level
       MenuDescendants = Nothing
       MemberLevels = MyMember.Level.ChildLevel
       Do While MemberLevels IsNot Nothing
           If MenuDescendants Is Nothing Then
               MenuDescendants = New ToolStripMenuItem("Descendants")
           End If
           ' The icon comes from the tree's ImageList at the index for the level's member type,
           ' so the ImageList used by the tree must hold that index.
           MenuTemp = New ToolStripMenuItem(MemberLevels.Caption, CubeTreeView.ImageList.Images(MembersUtilities.GetImageIndex(MemberLevels.LevelMemberType)), AddressOf OnMenuAddToEditor)        'Adds Levels
           ' A new CVMember is made on each pass because each item keeps its own Level. Sharing
           ' one would make every entry point to the last level set.
           MyCVMember = New Cydalio.Connectors.Olap.CVMember(MyMember, MemberOption.Descendants)
           MyCVMember.Level = MemberLevels
           MenuTemp.Tag = MyCVMember
           MenuDescendants.DropDownItems.Add(MenuTemp)
           If MemberLevels.ChildLevel IsNot Nothing Then
               MemberLevels = MemberLevels.ChildLevel        'Gets the Child Level if it exists
           Else
               MemberLevels = Nothing
           End If
       Loop

       ' The inner-set and custom-set entries are offered only together with the Descendants
       ' submenu.
       If MenuDescendants IsNot Nothing Then
           MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)
           MenuAddToEditor.DropDownItems.Add(MenuDescendants)
           MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)
           MenuTemp = New ToolStripMenuItem(InnerSetFunctionMenuText() & "...")
           ' This entry uses its own click handler, OnMenuCreateInnerSetFunction, and its Tag is
           ' the plain member rather than a CVMember.
           AddHandler MenuTemp.Click, AddressOf OnMenuCreateInnerSetFunction
           MenuTemp.Tag = MyMember
           MenuAddToEditor.DropDownItems.Add(MenuTemp)
           MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)
           ' Image index 8 is fixed, so the tree's ImageList must hold at least nine images or
           ' this line throws.
           MenuTemp = New ToolStripMenuItem(CustomSetMenuText() & "...", CubeTreeView.ImageList.Images(8), AddressOf OnMenuAddToEditor)
           MenuTemp.Tag = New Cydalio.Connectors.Olap.CVMember(MyMember, MemberOption.CustomSet)
           MenuAddToEditor.DropDownItems.Add(MenuTemp)
       End If
   End Sub


   ''' <summary>
   ''' PreparePopupMenuForOlapEditor: adds menu items to the popup menu for a Measure Group
   ''' </summary>
   ''' <param name="MyMeasureGroup"></param>
   ''' <remarks></remarks>
   Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyMeasureGroup As Cydalio.Connectors.Olap.MeasureGroup)

   End Sub

   ''' <summary>
   ''' PreparePopupMenuForOlapEditor: adds menu items to the popup menu for measure as members of measures group
   ''' </summary>
   ''' <param name="MyMember"></param>
   ''' <remarks></remarks>
   Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyMember As Cydalio.Connectors.Olap.Measure)
       Dim MenuTemp As ToolStripMenuItem
       Dim MySelectionStarted As Boolean

       ' As with members, the item is reset and shown even when disabled. Measures offer only
       ' themselves.
       MenuAddToEditor.Visible = True
       MenuAddToEditor.DropDownItems.Clear()
       MenuAddToEditor.Tag = MyMember
       PopupMenu.Items.Add(MenuAddToEditor)
       MySelectionStarted = MenuAddToEditor.Enabled
       If Not MySelectionStarted Then Exit Sub
       MenuTemp = New ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf OnMenuAddToEditor)
       MenuTemp.Tag = MyMember
       MenuAddToEditor.DropDownItems.Add(MenuTemp)
   End Sub

   ''' <summary>
   ''' PreparePopupMenuForOlapEditor: adds menu items to the popup menu for Calculated Members
   ''' </summary>
   ''' <param name="MyCalculatedMembers"></param>
   ''' <remarks></remarks>
   Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyCalculatedMembers As Cydalio.Connectors.Olap.CalculatedMembers)

   End Sub

   ''' <summary>
   ''' PreparePopupMenuForOlapEditor: adds menu items to the popup menu for a Calculated Member
   ''' </summary>
   ''' <param name="MyMember"></param>
   ''' <remarks></remarks>
   Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyMember As Cydalio.Connectors.Olap.CalculatedMember)
       Dim MenuTemp As ToolStripMenuItem
       Dim MySelectionStarted As Boolean

       MenuAddToEditor.Visible = True
       MenuAddToEditor.DropDownItems.Clear()
       MenuAddToEditor.Tag = MyMember
       PopupMenu.Items.Add(MenuAddToEditor)
       MySelectionStarted = MenuAddToEditor.Enabled
       If Not MySelectionStarted Then Exit Sub
       MenuTemp = New ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf OnMenuAddToEditor)
       MenuTemp.Tag = MyMember
       MenuAddToEditor.DropDownItems.Add(MenuTemp)
       MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)
       MenuTemp = New ToolStripMenuItem("Expression", Nothing, AddressOf OnMenuAddToEditor)
       ' The Tag holds the expression rather than the member, so OnMenuAddToEditor can receive a
       ' different kind of object from the same menu.
       MenuTemp.Tag = MyMember.Expression
       MenuAddToEditor.DropDownItems.Add(MenuTemp)
   End Sub

''' <summary>
   ''' PreparePopupMenuForOlapEditor: adds menu items to the popup menu for Calculated Sets
''' </summary>
''' <param name="MyCalculatedSets"></param>
''' <remarks></remarks>
   Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyCalculatedSets As Cydalio.Connectors.Olap.CalculatedSets)

   End Sub

''' <summary>
   ''' PreparePopupMenuForOlapEditor: adds menu items to the popup menu for a Calculated Set
''' </summary>
''' <param name="MyMember"></param>
''' <remarks></remarks>
   Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyMember As Cydalio.Connectors.Olap.CalculatedSet)
       Dim MenuTemp As ToolStripMenuItem
       Dim MySelectionStarted As Boolean

       MenuAddToEditor.Visible = True
       MenuAddToEditor.DropDownItems.Clear()
       MenuAddToEditor.Tag = MyMember
       PopupMenu.Items.Add(MenuAddToEditor)
       MySelectionStarted = MenuAddToEditor.Enabled
       If Not MySelectionStarted Then Exit Sub
       ' Unlike a named set, a calculated set offers no Expression entry.
       MenuTemp = New ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf OnMenuAddToEditor)
       MenuTemp.Tag = MyMember
       MenuAddToEditor.DropDownItems.Add(MenuTemp)

   End Sub

''' <summary>
   ''' PreparePopupMenuForOlapEditor: adds menu items to the popup menu for a Level Property
''' </summary>
''' <param name="MyLevelProperty"></param>
''' <remarks></remarks>
   Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyLevelProperty As Cydalio.Connectors.Olap.LevelProperty)

   End Sub

''' <summary>
   ''' PreparePopupMenuForOlapEditor: adds menu items to the popup menu for Named Sets
''' </summary>
''' <param name="MyNamedSetGroups"></param>
''' <remarks></remarks>
   Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyNamedSetGroups As Cydalio.Connectors.Olap.NamedSetGroups)

   End Sub

''' <summary>
   ''' PreparePopupMenuForOlapEditor: adds menu items to the popup menu for a Named Set Group
''' </summary>
''' <param name="MyNamedSetGroup"></param>
''' <remarks></remarks>
   Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyNamedSetGroup As Cydalio.Connectors.Olap.NamedSetGroup)

   End Sub

   ''' <summary>
   ''' PreparePopupMenuForOlapEditor: adds menu items to the popup menu for a Named Set
   ''' </summary>
   ''' <param name="MyMember"></param>
   ''' <remarks></remarks>
   Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyMember As Cydalio.Connectors.Olap.NamedSet)
       Dim MenuTemp As ToolStripMenuItem
       Dim MySelectionStarted As Boolean

       MenuAddToEditor.Visible = True
       MenuAddToEditor.DropDownItems.Clear()
       MenuAddToEditor.Tag = MyMember
       PopupMenu.Items.Add(MenuAddToEditor)
       MySelectionStarted = MenuAddToEditor.Enabled
       If Not MySelectionStarted Then Exit Sub
       MenuTemp = New ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf OnMenuAddToEditor)
       MenuTemp.Tag = MyMember
       MenuAddToEditor.DropDownItems.Add(MenuTemp)
       MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)
       MenuTemp = New ToolStripMenuItem("Expression", Nothing, AddressOf OnMenuAddToEditor)
       ' As for calculated members, the Tag here holds the set's expression rather than the set
       ' itself.
       MenuTemp.Tag = MyMember.Expression
       MenuAddToEditor.DropDownItems.Add(MenuTemp)

   End Sub


''' <summary>
   ''' PreparePopupMenuForOlapEditor: adds menu items to the popup menu for a KPI Group
''' </summary>
''' <param name="MyKPIGroup"></param>
''' <remarks></remarks>
   Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyKPIGroup As Cydalio.Connectors.Olap.KPIGroup)

   End Sub

''' <summary>
   ''' PreparePopupMenuForOlapEditor: adds menu items to the popup menu for a KPI
''' </summary>
''' <param name="MyKPI"></param>
''' <remarks></remarks>
   Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyKPI As Cydalio.Connectors.Olap.KPI)

   End Sub

''' <summary>
   ''' PreparePopupMenuForOlapEditor: adds menu items to the popup menu for a KPI member
''' </summary>
''' <param name="MyKPIMember"></param>
''' <remarks></remarks>
   Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyKPIMember As Cydalio.Connectors.Olap.KPIMember)

   End Sub

#End Region
   '------------------------------------------------------------------------------------------------------------------

#End Region




    Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyCube As Connectors.Olap.Cube)
        Dim NewMenu As ToolStripMenuItem

        MenuAddToEditor.Visible = True
        ' The same MenuAddToEditor item is reused for every popup, so its old entries are cleared
        ' before it is filled again.
        MenuAddToEditor.DropDownItems.Clear()

        Call PreparationOfMenu(MenuAddToEditor, MyCube)

        PopupMenu.Items.Add(MenuAddToEditor)

        NewMenu = New ToolStripMenuItem(MyCube.Name, Nothing, AddressOf OnMenuAddToEditor)
        Call PreparationOfMenu(NewMenu, MyCube)
        MenuAddToEditor.DropDownItems.Add(NewMenu)

    End Sub

    Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyDimension As Connectors.Olap.Dimension)
        Dim NewMenu As ToolStripMenuItem

        If MyDimension.Hierarchies.Count > 0 Then

            MenuAddToEditor.Visible = True
            MenuAddToEditor.DropDownItems.Clear()

            ' Hierarchies(0) is only reached because of the Count check above.
            Call PreparationOfMenu(MenuAddToEditor, MyDimension.Hierarchies(0))
            PopupMenu.Items.Add(MenuAddToEditor)

            NewMenu = New ToolStripMenuItem(MyDimension.Name, Nothing, AddressOf OnMenuAddToEditor)
            Call PreparationOfMenu(NewMenu, MyDimension)
            MenuAddToEditor.DropDownItems.Add(NewMenu)

            ' The Options entry is offered only for a dimension with a single hierarchy, and it
            ' targets that first hierarchy.
            If MenuAddToEditor.HasDropDownItems AndAlso MyDimension.HasSingleHierarchy Then
                MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)

                NewMenu = New ToolStripMenuItem(My.Resources.MenuOptions & "...", Nothing, AddressOf OnMenuAddToEditor)
                Call PreparationOfMenu(NewMenu, MyDimension.Hierarchies(0))
                MenuAddToEditor.DropDownItems.Add(NewMenu)
            End If

        End If

    End Sub

    Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyHierarchy As Connectors.Olap.Hierarchy)
        Dim NewMenu As ToolStripMenuItem
        Dim MeasureGroup As Boolean

        MenuAddToEditor.Visible = True
        MenuAddToEditor.DropDownItems.Clear()

        Call PreparationOfMenu(MenuAddToEditor, MyHierarchy)
        PopupMenu.Items.Add(MenuAddToEditor)

        MeasureGroup = MyHierarchy.IsMeasureGroup

        If MeasureGroup Then

            ' Entries are added only when preparation has already put items in the submenu;
            ' otherwise the submenu is left as preparation built it.
            If MenuAddToEditor.HasDropDownItems Then
                NewMenu = New ToolStripMenuItem(My.Resources.MenuOptions & "...", Nothing, AddressOf OnMenuAddToEditor)
                Call PreparationOfMenu(NewMenu, MyHierarchy)
                MenuAddToEditor.DropDownItems.Add(NewMenu)
            End If

        Else

            If MenuAddToEditor.HasDropDownItems Then
                NewMenu = New ToolStripMenuItem(MyHierarchy.Name, Nothing, AddressOf OnMenuAddToEditor)
                Call PreparationOfMenu(NewMenu, MyHierarchy)
                MenuAddToEditor.DropDownItems.Add(NewMenu)

                ' Levels are listed only when there are two or more, between two separators.
                If MyHierarchy.Levels.Count > 1 Then
                    MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)

                    For Each MyLevel As Connectors.Olap.Level In MyHierarchy.Levels
                        ' ImageIndex must be within the image list, or the indexer throws.
                        NewMenu = New ToolStripMenuItem(MyLevel.Name, Me.ImageList.Images(CInt(MyLevel.ImageIndex)), AddressOf OnMenuAddToEditor)
                        Call PreparationOfMenu(NewMenu, MyLevel)
                        MenuAddToEditor.DropDownItems.Add(NewMenu)
                    Next MyLevel

                    MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)
                End If

                NewMenu = New ToolStripMenuItem(My.Resources.MenuOptions & "...", Nothing, AddressOf OnMenuAddToEditor)
                ' This entry carries a ParserHierarchy built from the hierarchy, not the hierarchy
                ' itself.
                Call PreparationOfMenu(NewMenu, New ParserHierarchy(MyHierarchy))
                MenuAddToEditor.DropDownItems.Add(NewMenu)
            End If

        End If

    End Sub

    Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyLevel As Connectors.Olap.Level)
        Dim NewMenu As ToolStripMenuItem

        MenuAddToEditor.Visible = True
        MenuAddToEditor.DropDownItems.Clear()

        Call PreparationOfMenu(MenuAddToEditor, MyLevel)

        PopupMenu.Items.Add(MenuAddToEditor)

        ' If preparation added nothing, the item stays visible with no extra entries.
        If Not MenuAddToEditor.HasDropDownItems Then Exit Sub

        NewMenu = New ToolStripMenuItem(MyLevel.Name, Me.ImageList.Images(CInt(MyLevel.ImageIndex)), AddressOf OnMenuAddToEditor)

        Call PreparationOfMenu(NewMenu, MyLevel)
        MenuAddToEditor.DropDownItems.Add(NewMenu)

        MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)

        NewMenu = New ToolStripMenuItem(My.Resources.MenuCreateSet & "...")             ' A ver si no pongo imagen

        Call PreparationOfMenu(NewMenu, MyLevel)

        ' This entry has no constructor handler, so its click goes only to
        ' OnMenuCreateInnerSetFunction and not to OnMenuAddToEditor.
        AddHandler NewMenu.Click, AddressOf CType(Me, DimOlapReport).OnMenuCreateInnerSetFunction

        MenuAddToEditor.DropDownItems.Add(NewMenu)


        MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)

        ' The image list must hold at least nine images, or Images(8) throws.
        NewMenu = New ToolStripMenuItem(My.Resources.MenuOptions & "...", Me.ImageList.Images(8), AddressOf OnMenuAddToEditor)
        ' This entry carries a ParserLevel built from the level, not the level itself.
        Call PreparationOfMenu(NewMenu, New ParserLevel(MyLevel))
        MenuAddToEditor.DropDownItems.Add(NewMenu)
    End Sub


' Moved out of DimOlapReport.15.vb: the item drag override of a base handler 006 left out; nothing wires ItemDrag to it.
    ''' <summary>
    ''' The selected object type picks the drag payload: 0 member, 1 level, 2 hierarchy, 3 measure.
    ''' Any other value starts no drag.
    ''' </summary>
    Protected Overrides Sub OnDimensionSourceItemDrag(ByVal MySender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs)
        Select Case MySelectedObjectType
            Case 0
                DragSelectedMember(e)
            Case 1
                DragSelectedLevel(e)
            Case 2
                DragSelectedHierarchy(e)
            Case 3
                DragSelectedMeasure(e)
        End Select
    End Sub
End Class
