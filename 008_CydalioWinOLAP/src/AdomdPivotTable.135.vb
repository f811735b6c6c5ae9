' Builds and shows the right-click menu for one member in a pivot table's header area. It first
' resolves the member's axis, the cube, and the level and hierarchy the member belongs to, and
' stops early if the member or its level is missing. It then appends groups of items to PopupMenu
' in a fixed order: isolate, find, drill down, expand, collapse, move to filter, drill down to
' level, add/remove members, change axis, properties and actions. Each item's Tag carries the
' object its click handler works on. This is usually the member, but it can be the hierarchy, a
' pivot member or a cube action.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' The mouse row and column are pivot grid positions. They only matter for drill down, where
    ''' they pick which row or column tuple supplies the axis members and the index passed to the
    ''' drill-down menu builder.
    ''' </summary>
    Private Sub OnShowPopupMenuForMember(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, _
            ByVal MyMember As Member, ByVal e As MouseEventArgs)

        Dim menuItem As ToolStripMenuItem

        Dim fParentLevel As Connectors.Olap.Level
        Dim fParentHierarchy As Connectors.Olap.Hierarchy
        Dim fMembers As AdomdMembers
        Dim fActions As Connectors.Olap.Actions
        Dim fAction As Connectors.Olap.Action
        Dim fCube As Connectors.Olap.Cube

        Dim aItem As ToolStripMenuItem

        Dim oItem As ToolStripMenuItem
        Dim removeItem As ToolStripMenuItem

        Dim fAxis As PivotAxisIndex
        Dim pivotMember As AdomdPivotMember
        Dim NextLevel As OlapParser.ParserHierarchy

        Dim iIndex As Integer

        If MyMember Is Nothing Then
            Exit Sub
        End If

        ' The axis decides later which items appear. Members on the filter axis get no drill-down
        ' or move-to-filter entries, and no remove-properties entry.
        fAxis = Me.GetTableAxisIndex(MyMember)
        fCube = CType(Me.Cube, Connectors.Olap.Cube)
        ' Without a parent level, neither the Find target hierarchy nor the level properties can
        ' be known, so no menu is shown at all.
        fParentLevel = AdomdHelper.GetParentLevel(fCube, MyMember)
        If fParentLevel Is Nothing Then
            Exit Sub
        End If
        fParentHierarchy = CType(fParentLevel.Hierarchy, Connectors.Olap.Hierarchy)

        'Isolate
        menuItem = New ToolStripMenuItem("")
        ' The first isolate entry is captioned with the member's own caption. Both entries carry
        ' the member in Tag, so the handlers know what to isolate.
        aItem = New ToolStripMenuItem(MyMember.Caption)
        aItem.Tag = MyMember
        AddHandler aItem.Click, New EventHandler(AddressOf Me.IsolateMember)
        menuItem.DropDownItems.Add(aItem)
        menuItem.DropDownItems.Add(New ToolStripSeparator)
        aItem = New ToolStripMenuItem("" & "...")
        aItem.Tag = MyMember
        AddHandler aItem.Click, New EventHandler(AddressOf Me.IsolateMemberMore)
        menuItem.DropDownItems.Add(aItem)
        Me.PopupMenu.Items.Add(menuItem)

        'Find
        menuItem = New ToolStripMenuItem("" & "...")
        menuItem.Image = Me.ImageList16.Images(8)
        ' Find is tagged with the hierarchy rather than the member, so OnMenuFind searches the
        ' whole hierarchy the member belongs to.
        menuItem.Tag = fParentHierarchy
        AddHandler menuItem.Click, New EventHandler(AddressOf Me.OnMenuFind)
        If Me.PopupMenu.Items.Count > 0 Then
            Me.PopupMenu.Items.Add(New ToolStripSeparator)
        End If
        Me.PopupMenu.Items.Add(menuItem)

        'Drill down
        If fAxis <> PivotAxisIndex.AxisIndexFilter Then
            pivotMember = New AdomdPivotMember(MyMember, fAxis)
            fMembers = Nothing
            ' The index stays -1 when the layout has fewer than two axes.
            ' PrepareInternalDrillDownMenu then receives no grid position.
            iIndex = -1
            Select Case fAxis
                Case PivotAxisIndex.Columns
                    If Me.PivotLayout.Axes IsNot Nothing AndAlso Me.PivotLayout.Axes.Count > 1 Then
                        ' Sibling members of the cross-joined tuple are fetched only when the
                        ' column axis (axis 0) stacks more than one level. With a single level,
                        ' the member alone identifies the position.
                        If Me.PivotLayout.Axes(0).Levels.Count > 1 Then
                            fMembers = CType(Me.GetColumnMembers(MyMouseCol), AdomdMembers)
                        End If
                        iIndex = MyMouseCol
                    End If
                Case PivotAxisIndex.Rows
                    If Me.PivotLayout.Axes IsNot Nothing AndAlso Me.PivotLayout.Axes.Count > 1 Then
                        If Me.PivotLayout.Axes(1).Levels.Count > 1 Then
                            fMembers = CType(Me.GetRowMembers(MyMouseRow), AdomdMembers)
                        End If
                        iIndex = MyMouseRow
                    End If
            End Select

            ' An empty or missing collection leaves AxisMembers at whatever the AdomdPivotMember
            ' constructor set.
            If fMembers IsNot Nothing AndAlso fMembers.Count > 0 Then
                pivotMember.AxisMembers = fMembers
            End If

            Me.PopupMenu.Items.Add(New ToolStripSeparator)
            menuItem = New ToolStripMenuItem("")
            ' The helper fills the item's dropdown first. The pivot member is then stored in Tag,
            ' so handlers on the dropdown can reach it through the parent item.
            Me.PrepareInternalDrillDownMenu(pivotMember, menuItem, iIndex)
            menuItem.Tag = pivotMember
            Me.PopupMenu.Items.Add(menuItem)
        End If

        'Expand
        If MyMember.ChildCount > 0 Then
            If Me.PopupMenu.Items.Count > 0 Then
                Me.PopupMenu.Items.Add(New ToolStripSeparator)
            End If

            menuItem = New ToolStripMenuItem("")
            menuItem.Tag = MyMember
            Me.PrepareInternalExpandLevelsMenu(MyMember, menuItem)
            Me.PopupMenu.Items.Add(menuItem)

            menuItem = New ToolStripMenuItem("")
            menuItem.Tag = MyMember
            Me.PrepareInternalExpandNextLevelsMenu(MyMember, menuItem)
            Me.PopupMenu.Items.Add(menuItem)

            menuItem = New ToolStripMenuItem("")
            menuItem.Tag = MyMember
            Me.PrepareInternalExpandSetLevelsMenu(MyMember, menuItem)
            Me.PopupMenu.Items.Add(menuItem)

            If Me.PopupMenu.Items.Count > 0 Then
                Me.PopupMenu.Items.Add(New ToolStripSeparator)
            End If

            menuItem = New ToolStripMenuItem("")
            menuItem.Tag = MyMember
            Me.PrepareInternalExpandLevelsExtMenu(MyMember, menuItem)
            Me.PopupMenu.Items.Add(menuItem)

            menuItem = New ToolStripMenuItem("")
            menuItem.Tag = MyMember
            Me.PrepareInternalExpandNextLevelsExtMenu(MyMember, menuItem)
            Me.PopupMenu.Items.Add(menuItem)

            menuItem = New ToolStripMenuItem("")
            menuItem.Tag = MyMember
            Me.PrepareInternalExpandSetLevelsExtMenu(MyMember, menuItem)
            Me.PopupMenu.Items.Add(menuItem)
        End If

        'Collapse
        If MyMember.LevelDepth > 0 Then
            If Me.PopupMenu.Items.Count > 0 Then
                Me.PopupMenu.Items.Add(New ToolStripSeparator)
            End If

            menuItem = New ToolStripMenuItem("")
            AddHandler menuItem.Click, New EventHandler(AddressOf Me.OnMenuInternalCollapseMember)
            menuItem.Tag = MyMember
            Me.PopupMenu.Items.Add(menuItem)

            menuItem = New ToolStripMenuItem("")
            AddHandler menuItem.Click, New EventHandler(AddressOf Me.OnMenuInternalCollapseSet)
            menuItem.Tag = MyMember
            Me.PopupMenu.Items.Add(menuItem)
        End If

        'Move to filter
        If fAxis <> PivotAxisIndex.AxisIndexFilter Then
            Select Case fAxis
                Case PivotAxisIndex.Columns
                    ' The thresholds differ by axis. On columns, the item appears only when axis 0
                    ' holds at least two levels. On rows, it appears when axis 1 holds at least
                    ' one level.
                    If Me.PivotLayout.Axes IsNot Nothing AndAlso Me.PivotLayout.Axes.Count > 1 AndAlso Me.PivotLayout.Axes(0).Levels.Count > 1 Then
                        If Me.PopupMenu.Items.Count > 0 Then
                            Me.PopupMenu.Items.Add(New ToolStripSeparator)
                        End If
                        menuItem = New ToolStripMenuItem("")
                        AddHandler menuItem.Click, New EventHandler(AddressOf Me.OnMoveMemberToFilter)
                        menuItem.Tag = MyMember
                        Me.PopupMenu.Items.Add(menuItem)
                    End If
                Case PivotAxisIndex.Rows
                    If Me.PivotLayout.Axes IsNot Nothing AndAlso Me.PivotLayout.Axes.Count > 1 AndAlso Me.PivotLayout.Axes(1).Levels.Count > 0 Then
                        If Me.PopupMenu.Items.Count > 0 Then
                            Me.PopupMenu.Items.Add(New ToolStripSeparator)
                        End If
                        menuItem = New ToolStripMenuItem("")
                        AddHandler menuItem.Click, New EventHandler(AddressOf Me.OnMoveMemberToFilter)
                        menuItem.Tag = MyMember
                        Me.PopupMenu.Items.Add(menuItem)
                    End If
            End Select
        End If

        If Me.PopupMenu.Items.Count > 0 Then
            Me.PopupMenu.Items.Add(New ToolStripSeparator)
        End If

        'Drill down to level
        Me.PrepareDrillDownToLevelMenu()
        If MenuDrillDowntoLevel IsNot Nothing AndAlso MenuDrillDowntoLevel.DropDownItems.Count > 0 Then
            MenuDrillDowntoLevel.Tag = MyMember
            Me.PopupMenu.Items.Add(MenuDrillDowntoLevel)
        End If

        If Me.PopupMenu.Items.Count > 0 Then
            Me.PopupMenu.Items.Add(New ToolStripSeparator)
        End If

        'Add remove members
        menuItem = New ToolStripMenuItem("")
        menuItem.Tag = MyMember
        AddHandler menuItem.Click, New EventHandler(AddressOf Me.OnAddRemoveMembers)
        Me.PopupMenu.Items.Add(menuItem)

        'change axis
        If Me.Parser.CanChangeAxis Then
            Me.PopupMenu.Items.Add(New ToolStripSeparator)
            menuItem = New ToolStripMenuItem("")
            menuItem.Tag = MyMember
            AddHandler menuItem.Click, New EventHandler(AddressOf Me.OnChangeAxis)
            Me.PopupMenu.Items.Add(menuItem)
        End If

        'properties
        If fParentLevel.LevelProperties IsNot Nothing AndAlso fParentLevel.LevelProperties.Count > 0 Then
            Me.PopupMenu.Items.Add(New ToolStripSeparator)
            menuItem = New ToolStripMenuItem("")
            menuItem.Image = Me.ImageList16.Images(18)

            oItem = New ToolStripMenuItem("" & "...")
            oItem.Tag = MyMember
            AddHandler oItem.Click, New EventHandler(AddressOf Me.OnShowMemberProperties)
            menuItem.DropDownItems.Add(oItem)

            If fParentHierarchy IsNot Nothing Then
                NextLevel = Nothing
                ' The member's hierarchy is looked up by unique name on the parser axis that
                ' matches the member's axis. For any other axis NextLevel stays Nothing, so the
                ' remove entry is skipped.
                Select Case fAxis
                    Case PivotAxisIndex.Columns
                        NextLevel = CType(Me.Parser.ColumnAxis.Hierarchies.Find(fParentHierarchy.UniqueName), OlapParser.ParserHierarchy)
                    Case PivotAxisIndex.Rows
                        NextLevel = CType(Me.Parser.RowAxis.Hierarchies.Find(fParentHierarchy.UniqueName), OlapParser.ParserHierarchy)
                End Select

                ' Removing properties is offered only when that parser hierarchy already shows at
                ' least one member property.
                If NextLevel IsNot Nothing AndAlso NextLevel.ParserMemberProperties.Count > 0 Then
                    removeItem = New ToolStripMenuItem("")
                    removeItem.Tag = MyMember
                    AddHandler removeItem.Click, New EventHandler(AddressOf Me.OnRemoveMemberProperties)
                    menuItem.DropDownItems.Add(New ToolStripSeparator)
                    menuItem.DropDownItems.Add(removeItem)
                End If
            End If

            Me.PopupMenu.Items.Add(menuItem)
        End If

        'actions
        fActions = CType(Me.Cube.Actions(MyMember.UniqueName, Connectors.Olap.ActionCoordinateTypeEnum.Member, Connectors.Olap.ActionInvocationTypeEnum.All), Connectors.Olap.Actions)
        If fActions IsNot Nothing AndAlso fActions.Count > 0 Then
            Me.PopupMenu.Items.Add(New ToolStripSeparator)

            menuItem = New ToolStripMenuItem("Actions...")

            For Each fAction In fActions
                aItem = New ToolStripMenuItem(fAction.Caption)
                aItem.Tag = fAction
                AddHandler aItem.Click, New EventHandler(AddressOf Me.OnRunAction)
                menuItem.DropDownItems.Add(aItem)
            Next fAction
            Me.PopupMenu.Items.Add(menuItem)
        End If

        ' The mouse coordinates are relative to this control. PointToScreen converts them so the
        ' menu opens at the cursor.
        Me.PopupMenu.Show(Me.PointToScreen(New Point(e.X, e.Y)))

    End Sub

End Class
