Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data


Partial Public Class DimOlapReport
   Inherits Cydalio.Win.OLAP.CubeObjectsSource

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
   '==========================================================================================================================

#Region "New"
   '------------------------------------------------------------------------------------------------------------------

   ''' <summary>
   ''' DimOlapReport: creates a DimOlapReport to display an OLAP Dimension within the Report Page
   ''' </summary>
   ''' <remarks></remarks>
   Friend Sub New(ByVal MyDimensionAreaEnum As Cydalio.Win.OLAP.DimensionAreaEnum)
       MyBase.New()
       InitializeComponent()
       ' The dimension area is stored after InitializeComponent and kept for the life of the
       ' report.
       Me.mvarDimensionArea = MyDimensionAreaEnum

   End Sub


#End Region
   '------------------------------------------------------------------------------------------------------------------

End Class
