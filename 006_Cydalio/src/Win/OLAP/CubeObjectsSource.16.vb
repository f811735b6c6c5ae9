' Builds the right-click popup menu for a cube object in the CubeObjectsSource tree view.
' PrepareContextMenu first empties the shared PopupMenu. It then asks the ParserBuilder which
' pivot axis already holds the object's hierarchy, and re-adds the shared Add To Rows, Columns and
' Filter items with fresh submenus. Each submenu entry carries the thing to place in its Tag: the
' cube object, a level, a KPI member or a ParserHierarchy or ParserLevel wrapper. Clicks go to the
' OnMenuAdd handlers, which get the clicked item. The same menu items are reused across calls, so
' every call rebuilds them from scratch.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.OlapParser
Imports C1.Win.C1Command


Namespace Win.OLAP
    Partial Public Class CubeObjectsSource
        Inherits TreeView
        Implements IColorSchema, ILicense, ISuperToolTip


#Region "Context Menu functions"
        ''' <summary>
        ''' Fills the shared popup menu for the tree object in MyData: Dimension, Hierarchy, Level,
        ''' Member, KPI, Measure, CalculatedMembers or CalculatedSets. Add-to items are offered only
        ''' while the object's hierarchy is not yet on any axis; a KPI is the exception, and a measure goes to the rows or columns that show the measures. In every
        ''' other case the menu is left empty.
        ''' </summary>
        Public Overridable Sub PrepareContextMenu(ByVal MyParserBuilder As Cydalio.OlapParser.ParserBuilder, ByRef MyData As Object)
            ' Empties the shared popup first so items from the previous object never linger. Every
            ' branch below only adds items, so a branch that adds nothing leaves an empty menu.
            ClearPopupMenu()

            ' A null object or builder returns right after the clear, leaving nothing to show.
            If MyData Is Nothing Then
                Return
            End If
            If MyParserBuilder Is Nothing Then
                Return
            End If

            ' Scratch variable reused for each new submenu entry built below.
            Dim myAdd As ToolStripMenuItem
            ' Axis on which the builder already holds the relevant hierarchy; AxisIndexUndefined
            ' means it sits on no axis yet, which is the main condition for offering Add To items.
            Dim MyPos As Cydalio.Olap.Data.PivotAxisIndex

            ' Select Case True with exact type comparison: an object whose runtime type is a
            ' subclass of a listed type matches no case, and its menu stays empty.
            Select Case True
                Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Dimension)
                    Dim MyDimension As Cydalio.Connectors.Olap.Dimension = CType(MyData, Cydalio.Connectors.Olap.Dimension)
                    ' A hidden dimension, or one without hierarchies, gets no items. A visible one
                    ' is placed through its first hierarchy only, so if that hierarchy is on an
                    ' axis nothing is offered, even when later hierarchies are free.
                    If MyDimension.IsVisible AndAlso MyDimension.Hierarchies.Count > 0 Then
                        MyPos = MyParserBuilder.IsItemPresent(MyDimension.Hierarchies(0))
                        If MyPos = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined Then
                            MakeEnabled(MenuAddToRows, True)
                            MakeEnabled(MenuAddToColumns, True)
                            MakeEnabled(MenuAddToFilter, True)
                            ' The three Add To items are shared objects, so their old submenus are
                            ' cleared before new entries go in, and their own Tag is reset to the
                            ' current target.
                            MenuAddToRows.DropDownItems.Clear()
                            MenuAddToColumns.DropDownItems.Clear()
                            MenuAddToFilter.DropDownItems.Clear()
                            MenuAddToRows.Tag = MyDimension.Hierarchies(0)
                            MenuAddToColumns.Tag = MyDimension.Hierarchies(0)
                            MenuAddToFilter.Tag = MyDimension.Hierarchies(0)
                            PopupMenu.Items.Add(MenuAddToRows)
                            PopupMenu.Items.Add(MenuAddToColumns)
                            PopupMenu.Items.Add(MenuAddToFilter)

                            ' A dimension offers only a Select... entry under each target, each
                            ' tagged with the plain first hierarchy rather than a parser wrapper.
                            myAdd = New ToolStripMenuItem("Select...", Nothing, AddressOf OnMenuAddToRows)
                            myAdd.Tag = MyDimension.Hierarchies(0)
                            MenuAddToRows.DropDownItems.Add(myAdd)

                            myAdd = New ToolStripMenuItem("Select...", Nothing, AddressOf OnMenuAddToColumns)
                            myAdd.Tag = MyDimension.Hierarchies(0)
                            MenuAddToColumns.DropDownItems.Add(myAdd)

                            myAdd = New ToolStripMenuItem("Select...", Nothing, AddressOf OnMenuAddToFilter)
                            myAdd.Tag = MyDimension.Hierarchies(0)
                            MenuAddToFilter.DropDownItems.Add(myAdd)
                        End If
                    End If

                ' A hierarchy is tested directly; if it already sits on any axis, no items are
                ' added.
                Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                    MyPos = MyParserBuilder.IsItemPresent(CType(MyData, Cydalio.Connectors.Olap.Hierarchy))
                    If MyPos = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined Then
                        MakeEnabled(MenuAddToRows, True)
                        MakeEnabled(MenuAddToColumns, True)
                        MakeEnabled(MenuAddToFilter, True)
                        MenuAddToRows.DropDownItems.Clear()
                        MenuAddToColumns.DropDownItems.Clear()
                        MenuAddToFilter.DropDownItems.Clear()
                        MenuAddToRows.Tag = MyData
                        MenuAddToColumns.Tag = MyData
                        MenuAddToFilter.Tag = MyData
                        PopupMenu.Items.Add(MenuAddToRows)
                        PopupMenu.Items.Add(MenuAddToColumns)
                        PopupMenu.Items.Add(MenuAddToFilter)

                        Dim MyHierarch As Cydalio.Connectors.Olap.Hierarchy = CType(MyData, Cydalio.Connectors.Olap.Hierarchy)
                        ' First entry places the whole hierarchy directly on the rows.
                        myAdd = New ToolStripMenuItem(MyHierarch.Name, Nothing, AddressOf OnMenuAddToRows)
                        myAdd.Tag = MyHierarch
                        MenuAddToRows.DropDownItems.Add(myAdd)

                        ' Levels are listed between separators only when there is more than one.
                        ' Example: three levels give hierarchy, separator, three level entries,
                        ' separator, Select..., seven entries in all. A single-level hierarchy
                        ' gets just the hierarchy entry and Select....
                        If MyHierarch.Levels.Count > 1 Then
                            MenuAddToRows.DropDownItems.Add(New ToolStripSeparator)
                            For Each MyL As Cydalio.Connectors.Olap.Level In MyHierarch.Levels
                                ' The icon is looked up in the tree's ImageList by the level type
                                ' name; if no image has that key the indexer returns Nothing and
                                ' the entry shows no icon.
                                myAdd = New ToolStripMenuItem(MyL.Name, Me.ImageList.Images(MyL.LevelType.ToString()), AddressOf OnMenuAddToRows)
                                myAdd.Tag = MyL
                                MenuAddToRows.DropDownItems.Add(myAdd)
                            Next
                            MenuAddToRows.DropDownItems.Add(New ToolStripSeparator)
                        End If

                        myAdd = New ToolStripMenuItem("Select...", Nothing, AddressOf OnMenuAddToRows)
                        ' Select... carries a new ParserHierarchy wrapping the hierarchy, unlike
                        ' the direct entry above, so the same handler receives a different Tag
                        ' type for the two entries.
                        myAdd.Tag = New Cydalio.OlapParser.ParserHierarchy(MyHierarch)
                        MenuAddToRows.DropDownItems.Add(myAdd)

                        myAdd = New ToolStripMenuItem(MyHierarch.Name, Nothing, AddressOf OnMenuAddToColumns)
                        myAdd.Tag = MyHierarch
                        MenuAddToColumns.DropDownItems.Add(myAdd)

                        If MyHierarch.Levels.Count > 1 Then
                            MenuAddToColumns.DropDownItems.Add(New ToolStripSeparator)
                            For Each MyL As Cydalio.Connectors.Olap.Level In MyHierarch.Levels
                                myAdd = New ToolStripMenuItem(MyL.Name, Me.ImageList.Images(MyL.LevelType.ToString()), AddressOf OnMenuAddToColumns)
                                myAdd.Tag = MyL
                                MenuAddToColumns.DropDownItems.Add(myAdd)
                            Next
                            MenuAddToColumns.DropDownItems.Add(New ToolStripSeparator)
                        End If

                        myAdd = New ToolStripMenuItem("Select...", Nothing, AddressOf OnMenuAddToColumns)
                        myAdd.Tag = New Cydalio.OlapParser.ParserHierarchy(MyHierarch)
                        MenuAddToColumns.DropDownItems.Add(myAdd)

                        ' The filter submenu holds only Select..., tagged with the plain hierarchy
                        ' rather than the wrapper used for rows and columns.
                        myAdd = New ToolStripMenuItem("Select...", Nothing, AddressOf OnMenuAddToFilter)
                        myAdd.Tag = MyHierarch
                        MenuAddToFilter.DropDownItems.Add(myAdd)
                    End If

                Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Level)
                    ' A level is judged by its owning hierarchy: any level of a hierarchy that is
                    ' already on an axis gets no Add To items.
                    MyPos = MyParserBuilder.IsItemPresent(CType(MyData, Cydalio.Connectors.Olap.Level).Hierarchy)
                    If MyPos = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined Then
                        MakeEnabled(MenuAddToRows, True)
                        MakeEnabled(MenuAddToColumns, True)
                        MakeEnabled(MenuAddToFilter, True)
                        MenuAddToRows.DropDownItems.Clear()
                        MenuAddToColumns.DropDownItems.Clear()
                        MenuAddToFilter.DropDownItems.Clear()
                        MenuAddToRows.Tag = MyData
                        MenuAddToColumns.Tag = MyData
                        MenuAddToFilter.Tag = MyData

                        Dim mylevel As Cydalio.Connectors.Olap.Level = CType(MyData, Cydalio.Connectors.Olap.Level)
                        ' Rows and columns each offer the level itself, then, after a separator,
                        ' Select... wrapped in a ParserLevel.
                        myAdd = New ToolStripMenuItem(mylevel.Name, Nothing, AddressOf OnMenuAddToRows)
                        myAdd.Tag = mylevel
                        MenuAddToRows.DropDownItems.Add(myAdd)
                        MenuAddToRows.DropDownItems.Add(New ToolStripSeparator)

                        myAdd = New ToolStripMenuItem("Select...", Nothing, AddressOf OnMenuAddToRows)
                        myAdd.Tag = New Cydalio.OlapParser.ParserLevel(mylevel)
                        MenuAddToRows.DropDownItems.Add(myAdd)

                        myAdd = New ToolStripMenuItem(mylevel.Name, Nothing, AddressOf OnMenuAddToColumns)
                        myAdd.Tag = mylevel
                        MenuAddToColumns.DropDownItems.Add(myAdd)
                        MenuAddToColumns.DropDownItems.Add(New ToolStripSeparator)

                        myAdd = New ToolStripMenuItem("Select...", Nothing, AddressOf OnMenuAddToColumns)
                        myAdd.Tag = New Cydalio.OlapParser.ParserLevel(mylevel)
                        MenuAddToColumns.DropDownItems.Add(myAdd)

                        ' For the filter the level is offered only through Select..., wrapped in a
                        ' ParserLevel like the rows and columns Select entries.
                        myAdd = New ToolStripMenuItem("Select...", Nothing, AddressOf OnMenuAddToFilter)
                        myAdd.Tag = New Cydalio.OlapParser.ParserLevel(mylevel)
                        MenuAddToFilter.DropDownItems.Add(myAdd)

                        ' A separate top-level Select... bound to OnMenuAddLevelMembers carries
                        ' the plain level; it is added below the three Add To items, after a
                        ' separator.
                        myAdd = New ToolStripMenuItem("Select...", Nothing, AddressOf OnMenuAddLevelMembers)
                        myAdd.Tag = mylevel

                        PopupMenu.Items.Add(MenuAddToRows)
                        PopupMenu.Items.Add(MenuAddToColumns)
                        PopupMenu.Items.Add(MenuAddToFilter)
                        PopupMenu.Items.Add(New ToolStripSeparator)
                        PopupMenu.Items.Add(myAdd)
                    End If
                    ' Browse KPIs, enabled when the cube has KPIs (as the level menu of the left-out CubeObjectsSource.24.Other).
                    MenuBrowseKPIs.Visible = True
                    ' Browse KPIs is appended whether or not the hierarchy is placed, so a placed
                    ' level's menu holds just a separator and this item. It is enabled only when a
                    ' cube is loaded and has at least one KPI.
                    MenuBrowseKPIs.Enabled = Me.Cube IsNot Nothing AndAlso Me.Cube.KPIs.Count > 0
                    MenuBrowseKPIs.Tag = MyData
                    PopupMenu.Items.Add(New ToolStripSeparator)
                    PopupMenu.Items.Add(MenuBrowseKPIs)

                Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Member)
                    ' Like a level, a member follows its hierarchy. Each target submenu then holds
                    ' just the member itself, with no Select entry.
                    MyPos = MyParserBuilder.IsItemPresent(CType(MyData, Cydalio.Connectors.Olap.Member).Hierarchy)
                    If MyPos = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined Then
                        MakeEnabled(MenuAddToRows, True)
                        MakeEnabled(MenuAddToColumns, True)
                        MakeEnabled(MenuAddToFilter, True)
                        MenuAddToRows.DropDownItems.Clear()
                        MenuAddToColumns.DropDownItems.Clear()
                        MenuAddToFilter.DropDownItems.Clear()
                        MenuAddToRows.Tag = MyData
                        MenuAddToColumns.Tag = MyData
                        MenuAddToFilter.Tag = MyData

                        Dim mymember As Cydalio.Connectors.Olap.Member = CType(MyData, Cydalio.Connectors.Olap.Member)
                        myAdd = New ToolStripMenuItem(mymember.Name, Nothing, AddressOf OnMenuAddToRows)
                        myAdd.Tag = mymember
                        MenuAddToRows.DropDownItems.Add(myAdd)

                        myAdd = New ToolStripMenuItem(mymember.Name, Nothing, AddressOf OnMenuAddToColumns)
                        myAdd.Tag = mymember
                        MenuAddToColumns.DropDownItems.Add(myAdd)

                        myAdd = New ToolStripMenuItem(mymember.Name, Nothing, AddressOf OnMenuAddToFilter)
                        myAdd.Tag = mymember
                        MenuAddToFilter.DropDownItems.Add(myAdd)

                        PopupMenu.Items.Add(MenuAddToRows)
                        PopupMenu.Items.Add(MenuAddToColumns)
                        PopupMenu.Items.Add(MenuAddToFilter)
                    End If

                Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.KPI)
                    Dim MyKPI As Cydalio.Connectors.Olap.KPI = CType(MyData, Cydalio.Connectors.Olap.KPI)
                    ' A KPI whose member list is Nothing or empty returns with an empty menu,
                    ' since there is nothing to place.
                    If MyKPI.KPIMembers Is Nothing Then
                        Return
                    End If
                    If MyKPI.KPIMembers.Count <= 0 Then
                        Return
                    End If

                    ' The axis test uses the hierarchy in the Tag of the tree's currently selected
                    ' node, not the KPI. If no node is selected, or its Tag is not a Hierarchy,
                    ' the menu stays empty.
                    Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = If(Me.SelectedNode Is Nothing, Nothing, TryCast(Me.SelectedNode.Tag, Cydalio.Connectors.Olap.Hierarchy))
                    If MyHierarchy Is Nothing Then
                        Return
                    End If

                    MyPos = MyParserBuilder.IsItemPresent(MyHierarchy)
                    ' Not yet placed: rows and columns both list every KPI member. The filter item
                    ' is shown but disabled, and its submenu stays empty.
                    If MyPos = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined Then
                        MakeEnabled(MenuAddToRows, True)
                        MakeEnabled(MenuAddToColumns, True)
                        MakeEnabled(MenuAddToFilter, False)
                        MenuAddToRows.DropDownItems.Clear()
                        MenuAddToColumns.DropDownItems.Clear()
                        MenuAddToFilter.DropDownItems.Clear()
                        ' Parent Tags hold the KPI itself, while each submenu entry holds one KPI
                        ' member.
                        MenuAddToRows.Tag = MyData
                        MenuAddToColumns.Tag = MyData
                        MenuAddToFilter.Tag = MyData
                        PopupMenu.Items.Add(MenuAddToRows)
                        PopupMenu.Items.Add(MenuAddToColumns)
                        PopupMenu.Items.Add(MenuAddToFilter)

                        For Each MyKPIMember As Cydalio.Connectors.Olap.KPIMember In MyKPI.KPIMembers
                            myAdd = New ToolStripMenuItem(MyKPIMember.Name, Nothing, AddressOf OnMenuAddToRows)
                            myAdd.Tag = MyKPIMember
                            MenuAddToRows.DropDownItems.Add(myAdd)
                        Next

                        For Each MyKPIMember As Cydalio.Connectors.Olap.KPIMember In MyKPI.KPIMembers
                            myAdd = New ToolStripMenuItem(MyKPIMember.Name, Nothing, AddressOf OnMenuAddToColumns)
                            myAdd.Tag = MyKPIMember
                            MenuAddToColumns.DropDownItems.Add(myAdd)
                        Next
                    ElseIf MyPos = Cydalio.Olap.Data.PivotAxisIndex.ColumnAxis Then
                        MakeEnabled(MenuAddToRows, False)
                        MakeEnabled(MenuAddToColumns, True)
                        MakeEnabled(MenuAddToFilter, False)
                        MenuAddToRows.DropDownItems.Clear()
                        MenuAddToColumns.DropDownItems.Clear()
                        MenuAddToFilter.DropDownItems.Clear()
                        MenuAddToRows.Tag = MyData
                        MenuAddToColumns.Tag = MyData
                        MenuAddToFilter.Tag = MyData
                        PopupMenu.Items.Add(MenuAddToRows)
                        PopupMenu.Items.Add(MenuAddToColumns)
                        PopupMenu.Items.Add(MenuAddToFilter)

                        For Each MyKPIMember As Cydalio.Connectors.Olap.KPIMember In MyKPI.KPIMembers
                            myAdd = New ToolStripMenuItem(MyKPIMember.Name, Nothing, AddressOf OnMenuAddToColumns)
                            myAdd.Tag = MyKPIMember
                            MenuAddToColumns.DropDownItems.Add(myAdd)
                        Next
                    ElseIf MyPos = Cydalio.Olap.Data.PivotAxisIndex.RowAxis Then
                        MakeEnabled(MenuAddToRows, True)
                        MakeEnabled(MenuAddToColumns, False)
                        MakeEnabled(MenuAddToFilter, False)
                        MenuAddToRows.DropDownItems.Clear()
                        MenuAddToColumns.DropDownItems.Clear()
                        MenuAddToFilter.DropDownItems.Clear()
                        MenuAddToRows.Tag = MyData
                        MenuAddToColumns.Tag = MyData
                        MenuAddToFilter.Tag = MyData
                        PopupMenu.Items.Add(MenuAddToRows)
                        PopupMenu.Items.Add(MenuAddToColumns)
                        PopupMenu.Items.Add(MenuAddToFilter)

                        For Each MyKPIMember As Cydalio.Connectors.Olap.KPIMember In MyKPI.KPIMembers
                            myAdd = New ToolStripMenuItem(MyKPIMember.Name, Nothing, AddressOf OnMenuAddToRows)
                            myAdd.Tag = MyKPIMember
                            MenuAddToRows.DropDownItems.Add(myAdd)
                        Next
                    End If

                Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)
                    ' A measure is placed through its Hierarchy. Once that hierarchy is on the
                    ' rows or columns, a further measure goes only to that axis.
                    MyPos = MyParserBuilder.IsItemPresent(CType(MyData, Cydalio.Connectors.Olap.Measure).Hierarchy)
                    ' Worked cases: Undefined enables all three items. AxisIndexColumn enables
                    ' only Columns, since the Rows test Column <> Column is False and Filter needs
                    ' Undefined. AxisIndexRow enables only Rows. Any other axis value adds
                    ' nothing.
                    If MyPos = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined OrElse MyPos = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn OrElse MyPos = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow Then
                        MakeEnabled(MenuAddToRows, MyPos <> Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn)
                        MakeEnabled(MenuAddToColumns, MyPos <> Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow)
                        MakeEnabled(MenuAddToFilter, MyPos = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined)
                        MenuAddToRows.DropDownItems.Clear()
                        MenuAddToColumns.DropDownItems.Clear()
                        MenuAddToFilter.DropDownItems.Clear()
                        MenuAddToRows.Tag = MyData
                        MenuAddToColumns.Tag = MyData
                        MenuAddToFilter.Tag = MyData
                        PopupMenu.Items.Add(MenuAddToRows)
                        PopupMenu.Items.Add(MenuAddToColumns)
                        PopupMenu.Items.Add(MenuAddToFilter)

                        Dim mymeasure As Cydalio.Connectors.Olap.Measure = CType(MyData, Cydalio.Connectors.Olap.Measure)
                        ' Each target submenu holds only the measure itself, tagged with it,
                        ' whether or not its parent item is enabled.
                        myAdd = New ToolStripMenuItem(mymeasure.Name, Nothing, AddressOf OnMenuAddToRows)
                        myAdd.Tag = mymeasure
                        MenuAddToRows.DropDownItems.Add(myAdd)

                        myAdd = New ToolStripMenuItem(mymeasure.Name, Nothing, AddressOf OnMenuAddToColumns)
                        myAdd.Tag = mymeasure
                        MenuAddToColumns.DropDownItems.Add(myAdd)

                        myAdd = New ToolStripMenuItem(mymeasure.Name, Nothing, AddressOf OnMenuAddToFilter)
                        myAdd.Tag = mymeasure
                        MenuAddToFilter.DropDownItems.Add(myAdd)
                    End If

                Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMembers)
                    ' Calculated member and set folders are offered regardless of any axis. Both
                    ' entries share OnMenuCreate and differ only in text and in the collection
                    ' object put in the Tag.
                    myAdd = New ToolStripMenuItem("Create Member", Nothing, AddressOf OnMenuCreate)
                    myAdd.Tag = MyData
                    PopupMenu.Items.Add(myAdd)

                Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedSets)
                    myAdd = New ToolStripMenuItem("Create Set", Nothing, AddressOf OnMenuCreate)
                    myAdd.Tag = MyData
                    PopupMenu.Items.Add(myAdd)

                ' A level property adds no items, so its menu stays empty after the earlier clear.
                Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.LevelProperty)
                    MyParserBuilder.IsItemPresent(CType(MyData, Cydalio.Connectors.Olap.LevelProperty).Hierarchy)
            End Select

        End Sub
#End Region
    End Class

End Namespace
