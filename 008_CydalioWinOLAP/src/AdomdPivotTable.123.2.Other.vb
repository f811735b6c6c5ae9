' Handles a drop onto a pivot table header cell by offering a popup menu of placement choices
' instead of acting at once. The header object under HitRow/HitColumn decides the destination: an
' ADOMD client member, a PivotMember, a Level or a Hierarchy. The dropped object decides the
' source and its hierarchy, both matched by exact runtime type. For each choice, a PivotDragObject
' clone carrying the operation and destination is stored in a menu item's Tag, and each item's
' Click is wired to OnAddReplaceDimension. That handler therefore receives the chosen placement
' only when the user picks an item. Add before and Add after appear only when the source and
' destination hierarchies are both known and differ.
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Drop DropObject
    ''' </summary>
    ''' <param name="MyDataObject"></param>
    ''' <remarks></remarks>
    Protected NotOverridable Overrides Sub DropItemOnPivotTable(MyDataObject As Object)
        'Declare object
        Dim mDragObject As PivotDragObject
        ' The locals are grouped by destination kind, one group per branch of the header-type
        ' switch below; a call uses only the group of the branch that matches.
        Dim mCellHierarchy As Hierarchy
        Dim mCellMember As AdomdClient.Member
        Dim mSubMenuItem As ToolStripMenuItem
        Dim mSourceHierarchy As Hierarchy
        Dim mMenuItem As ToolStripMenuItem
        Dim mSourceLevel As Level
        Dim mPivotHierarchy As Hierarchy
        Dim mPivotSubMenuItem As ToolStripMenuItem
        Dim mPivotMember As PivotMember
        Dim mPivotSourceHierarchy As Hierarchy
        Dim mPivotMenuItem As ToolStripMenuItem
        Dim mPivotSourceLevel As Level
        Dim mLevelHierarchy As Hierarchy
        Dim mLevelMenuItem As ToolStripMenuItem
        Dim mLevelSourceHierarchy As Hierarchy
        Dim mLevelSourceLevel As Level
        Dim mDestinationHierarchy As Hierarchy
        Dim mHierarchyMenuItem As ToolStripMenuItem
        Dim mHierarchySourceHierarchy As Hierarchy
        Dim mHierarchySourceLevel As Level
        Dim mCube As Cydalio.Connectors.Olap.Cube

        'Nothing to drop
        If MyDataObject Is Nothing Then
            Return
        End If
        ' Nothing happens unless a data object was dropped on a hit cell with non-negative row and
        ' column. The position comes from HitRow and HitColumn, not from a parameter.
        If HitRow < 0 Then
            Return
        End If
        If HitColumn < 0 Then
            Return
        End If
        ' GetHeaderCellObject is called again in each case test and cast below; this check keeps
        ' GetType from being called on Nothing.
        If GetHeaderCellObject(HitRow, HitColumn) Is Nothing Then
            Return
        End If

        mDragObject = Nothing

        '{------------------------------------------------------------------------------------------
        'Check the type of the header cell where we drop
        '------------------------------------------------------------------------------------------}
        Select Case True

            ' Select Case True runs the first case whose condition holds. The tests compare exact
            ' types with Is, so a subclass of these types matches no case, and the drop is then
            ' ignored with no menu shown.
            Case GetHeaderCellObject(HitRow, HitColumn).GetType() Is GetType(AdomdClient.Member)

                'Get the destination member
                mCellMember = CType(GetHeaderCellObject(HitRow, HitColumn), AdomdClient.Member)
                ' The table's Cube is cast to the connector cube so AdomdHelper can find the
                ' member's parent hierarchy. That hierarchy sets the destination axis and the
                ' labels and targets of the menu items.
                mCube = CType(Cube, Cydalio.Connectors.Olap.Cube)

                'Get the destination dimension
                mCellHierarchy = AdomdHelper.GetParentHeirarchy(mCube, mCellMember)
                mSourceHierarchy = Nothing

                ' Create the drag object
                mDragObject = New PivotDragObject()
                ' DataObject keeps the raw dropped object. Source starts as the same object and is
                ' replaced below when the dropped type is recognised, so an unrecognised type is
                ' passed on unchanged and has no source hierarchy.
                mDragObject.DataObject = MyDataObject
                mDragObject.Source = MyDataObject
                mDragObject.Destination = mCellMember

                'Set the axis
                mDragObject.PivotAxis = GetTableAxisIndex(mCellHierarchy)

                'Check the type of the drag object
                Select Case True
                    ' A whole hierarchy is dropped as one of its levels. Levels(0) is used by
                    ' default, or Levels(1) when there are at least two levels and the second has
                    ' fewer than 100 members. For example, a second level of 40 members is chosen,
                    ' while one of 250 members is not and Levels(0) is used.
                    Case MyDataObject.GetType() Is GetType(Hierarchy)
                        mSourceHierarchy = CType(MyDataObject, Hierarchy)
                        mSourceLevel = mSourceHierarchy.Levels(0)
                        If mSourceHierarchy.Levels.Count > 1 AndAlso mSourceHierarchy.Levels(1).MemberCount < 100 Then
                            mSourceLevel = mSourceHierarchy.Levels(1)
                        End If
                        mDragObject.Source = mSourceLevel
                    Case MyDataObject.GetType() Is GetType(Level)
                        mSourceHierarchy = CType(MyDataObject, Level).Hierarchy
                        mDragObject.Source = CType(MyDataObject, Level)
                    Case MyDataObject.GetType() Is GetType(Member)
                        mSourceHierarchy = CType(MyDataObject, Member).Hierarchy
                        mDragObject.Source = CType(MyDataObject, Member)
                    Case MyDataObject.GetType() Is GetType(Measure)
                        mSourceHierarchy = CType(MyDataObject, Measure).Hierarchy
                        mDragObject.Source = CType(MyDataObject, Measure)
                    Case MyDataObject.GetType() Is GetType(PivotFilter)
                        mSourceHierarchy = CType(MyDataObject, PivotFilter).Heirarchy
                        mDragObject.Source = CType(MyDataObject, PivotFilter)
                    Case MyDataObject.GetType() Is GetType(CalculatedMember)
                        mSourceHierarchy = CType(MyDataObject, CalculatedMember).Hierarchy
                        mDragObject.Source = CType(MyDataObject, CalculatedMember)
                    Case MyDataObject.GetType() Is GetType(CalculatedSet)
                        mSourceHierarchy = CType(MyDataObject, CalculatedSet).Hierarchy
                        mDragObject.Source = CType(MyDataObject, CalculatedSet)
                    Case MyDataObject.GetType() Is GetType(NamedSet)
                        ' A named set uses the first of its hierarchies as the source hierarchy
                        ' for the same-hierarchy test below.
                        mSourceHierarchy = CType(MyDataObject, NamedSet).Hierarchies(0)
                        mDragObject.Source = CType(MyDataObject, NamedSet)
                End Select

                'Clear the menu
                PopupMenu.Items.Clear()

                'Let's build the popup menu
                mSubMenuItem = New ToolStripMenuItem("Replace ")
                ' Each submenu holds two entries: one targeting the cell's whole hierarchy and one
                ' targeting the cell member itself.
                mMenuItem = New ToolStripMenuItem(mCellHierarchy.NameBase)
                AddHandler mMenuItem.Click, AddressOf OnAddReplaceDimension
                ' Each item gets its own clone, made from the previous clone with the operation
                ' passed in, and its Destination is then overwritten. The two items under one
                ' submenu therefore differ in destination.
                mDragObject = CType(mDragObject.Clone(PivotDragObject.OperationEnum.Replace), PivotDragObject)
                mDragObject.Destination = mCellHierarchy
                mMenuItem.Tag = mDragObject
                mSubMenuItem.DropDownItems.Add(mMenuItem)
                mMenuItem = New ToolStripMenuItem(mCellMember.Caption)
                AddHandler mMenuItem.Click, AddressOf OnAddReplaceDimension
                mDragObject = CType(mDragObject.Clone(PivotDragObject.OperationEnum.Replace), PivotDragObject)
                mDragObject.Destination = mCellMember
                mMenuItem.Tag = mDragObject
                mSubMenuItem.DropDownItems.Add(mMenuItem)
                PopupMenu.Items.Add(mSubMenuItem)

                ' Placing beside the destination is offered only for a different hierarchy.
                ' Dropping from the same hierarchy, or an object whose hierarchy is unknown,
                ' leaves only the Replace choices.
                If mCellHierarchy IsNot Nothing AndAlso mSourceHierarchy IsNot Nothing AndAlso Not mCellHierarchy.Equals(mSourceHierarchy) Then
                    PopupMenu.Items.Add(New ToolStripSeparator())

                    mSubMenuItem = New ToolStripMenuItem("Add before")
                    mMenuItem = New ToolStripMenuItem(mCellHierarchy.NameBase)
                    AddHandler mMenuItem.Click, AddressOf OnAddReplaceDimension
                    mDragObject = CType(mDragObject.Clone(PivotDragObject.OperationEnum.AddBefore), PivotDragObject)
                    mDragObject.Destination = mCellHierarchy
                    mMenuItem.Tag = mDragObject
                    mSubMenuItem.DropDownItems.Add(mMenuItem)
                    mMenuItem = New ToolStripMenuItem(mCellMember.Caption)
                    AddHandler mMenuItem.Click, AddressOf OnAddReplaceDimension
                    mDragObject = CType(mDragObject.Clone(PivotDragObject.OperationEnum.AddBefore), PivotDragObject)
                    mDragObject.Destination = mCellMember
                    mMenuItem.Tag = mDragObject
                    mSubMenuItem.DropDownItems.Add(mMenuItem)
                    PopupMenu.Items.Add(mSubMenuItem)

                    mSubMenuItem = New ToolStripMenuItem("Add after")
                    mMenuItem = New ToolStripMenuItem(mCellHierarchy.NameBase)
                    AddHandler mMenuItem.Click, AddressOf OnAddReplaceDimension
                    mDragObject = CType(mDragObject.Clone(PivotDragObject.OperationEnum.AddAfter), PivotDragObject)
                    mDragObject.Destination = mCellHierarchy
                    mMenuItem.Tag = mDragObject
                    mSubMenuItem.DropDownItems.Add(mMenuItem)
                    mMenuItem = New ToolStripMenuItem(mCellMember.Caption)
                    AddHandler mMenuItem.Click, AddressOf OnAddReplaceDimension
                    mDragObject = CType(mDragObject.Clone(PivotDragObject.OperationEnum.AddAfter), PivotDragObject)
                    mDragObject.Destination = mCellMember
                    mMenuItem.Tag = mDragObject
                    mSubMenuItem.DropDownItems.Add(mMenuItem)
                    ' Once built, the menu opens at the mouse position; the table does not change
                    ' until an item is clicked.
                    PopupMenu.Items.Add(mSubMenuItem)
                End If

                'Show the popup
                PopupMenu.Show(Cursor.Position)

            ' A PivotMember header follows the same steps as the ADOMD member case, but takes its
            ' hierarchy from the member's own Hierarchy property instead of looking it up in the
            ' cube.
            Case GetHeaderCellObject(HitRow, HitColumn).GetType() Is GetType(PivotMember)

                'Get the destination member
                mPivotMember = CType(GetHeaderCellObject(HitRow, HitColumn), PivotMember)
                mPivotHierarchy = mPivotMember.Hierarchy
                mPivotSourceHierarchy = Nothing

                ' Create the drag object
                mDragObject = New PivotDragObject()
                mDragObject.DataObject = MyDataObject
                mDragObject.Source = MyDataObject
                mDragObject.Destination = mPivotMember

                'Set the axis
                mDragObject.PivotAxis = GetTableAxisIndex(mPivotHierarchy)

                'Check the type of the drag object
                Select Case True
                    Case MyDataObject.GetType() Is GetType(Hierarchy)
                        mPivotSourceHierarchy = CType(MyDataObject, Hierarchy)
                        mPivotSourceLevel = mPivotSourceHierarchy.Levels(0)
                        ' Same level choice as above: the second level is used only if it has
                        ' fewer than 100 members.
                        If mPivotSourceHierarchy.Levels.Count > 1 AndAlso mPivotSourceHierarchy.Levels(1).MemberCount < 100 Then
                            mPivotSourceLevel = mPivotSourceHierarchy.Levels(1)
                        End If
                        mDragObject.Source = mPivotSourceLevel
                    Case MyDataObject.GetType() Is GetType(Level)
                        mPivotSourceHierarchy = CType(MyDataObject, Level).Hierarchy
                        mDragObject.Source = CType(MyDataObject, Level)
                    Case MyDataObject.GetType() Is GetType(Member)
                        mPivotSourceHierarchy = CType(MyDataObject, Member).Hierarchy
                        mDragObject.Source = CType(MyDataObject, Member)
                    Case MyDataObject.GetType() Is GetType(Measure)
                        mPivotSourceHierarchy = CType(MyDataObject, Measure).Hierarchy
                        mDragObject.Source = CType(MyDataObject, Measure)
                    Case MyDataObject.GetType() Is GetType(PivotFilter)
                        mPivotSourceHierarchy = CType(MyDataObject, PivotFilter).Heirarchy
                        mDragObject.Source = CType(MyDataObject, PivotFilter)
                    Case MyDataObject.GetType() Is GetType(CalculatedMember)
                        mPivotSourceHierarchy = CType(MyDataObject, CalculatedMember).Hierarchy
                        mDragObject.Source = CType(MyDataObject, CalculatedMember)
                    Case MyDataObject.GetType() Is GetType(CalculatedSet)
                        mPivotSourceHierarchy = CType(MyDataObject, CalculatedSet).Hierarchy
                        mDragObject.Source = CType(MyDataObject, CalculatedSet)
                    Case MyDataObject.GetType() Is GetType(NamedSet)
                        mPivotSourceHierarchy = CType(MyDataObject, NamedSet).Hierarchies(0)
                        mDragObject.Source = CType(MyDataObject, NamedSet)
                End Select

                'Clear the menu
                PopupMenu.Items.Clear()

                'Let's build the popup menu
                mPivotSubMenuItem = New ToolStripMenuItem("Replace ")
                mPivotMenuItem = New ToolStripMenuItem(mPivotHierarchy.NameBase)
                AddHandler mPivotMenuItem.Click, AddressOf OnAddReplaceDimension
                ' As before, each clone is taken from the previous one and then given its own
                ' destination: hierarchy first, member second.
                mDragObject = CType(mDragObject.Clone(PivotDragObject.OperationEnum.Replace), PivotDragObject)
                mDragObject.Destination = mPivotHierarchy
                mPivotMenuItem.Tag = mDragObject
                mPivotSubMenuItem.DropDownItems.Add(mPivotMenuItem)
                mPivotMenuItem = New ToolStripMenuItem(mPivotMember.Caption)
                AddHandler mPivotMenuItem.Click, AddressOf OnAddReplaceDimension
                mDragObject = CType(mDragObject.Clone(PivotDragObject.OperationEnum.Replace), PivotDragObject)
                mDragObject.Destination = mPivotMember
                mPivotMenuItem.Tag = mDragObject
                mPivotSubMenuItem.DropDownItems.Add(mPivotMenuItem)
                PopupMenu.Items.Add(mPivotSubMenuItem)

                ' As in the member case, Add before and Add after appear only for a source from
                ' another, known hierarchy.
                If mPivotHierarchy IsNot Nothing AndAlso mPivotSourceHierarchy IsNot Nothing AndAlso Not mPivotHierarchy.Equals(mPivotSourceHierarchy) Then
                    PopupMenu.Items.Add(New ToolStripSeparator())

                    mPivotSubMenuItem = New ToolStripMenuItem("Add before")
                    mPivotMenuItem = New ToolStripMenuItem(mPivotHierarchy.NameBase)
                    AddHandler mPivotMenuItem.Click, AddressOf OnAddReplaceDimension
                    mDragObject = CType(mDragObject.Clone(PivotDragObject.OperationEnum.AddBefore), PivotDragObject)
                    mDragObject.Destination = mPivotHierarchy
                    mPivotMenuItem.Tag = mDragObject
                    mPivotSubMenuItem.DropDownItems.Add(mPivotMenuItem)
                    mPivotMenuItem = New ToolStripMenuItem(mPivotMember.Caption)
                    AddHandler mPivotMenuItem.Click, AddressOf OnAddReplaceDimension
                    mDragObject = CType(mDragObject.Clone(PivotDragObject.OperationEnum.AddBefore), PivotDragObject)
                    mDragObject.Destination = mPivotMember
                    mPivotMenuItem.Tag = mDragObject
                    mPivotSubMenuItem.DropDownItems.Add(mPivotMenuItem)
                    PopupMenu.Items.Add(mPivotSubMenuItem)

                    mPivotSubMenuItem = New ToolStripMenuItem("Add after")
                    mPivotMenuItem = New ToolStripMenuItem(mPivotHierarchy.NameBase)
                    AddHandler mPivotMenuItem.Click, AddressOf OnAddReplaceDimension
                    mDragObject = CType(mDragObject.Clone(PivotDragObject.OperationEnum.AddAfter), PivotDragObject)
                    mDragObject.Destination = mPivotHierarchy
                    mPivotMenuItem.Tag = mDragObject
                    mPivotSubMenuItem.DropDownItems.Add(mPivotMenuItem)
                    mPivotMenuItem = New ToolStripMenuItem(mPivotMember.Caption)
                    AddHandler mPivotMenuItem.Click, AddressOf OnAddReplaceDimension
                    mDragObject = CType(mDragObject.Clone(PivotDragObject.OperationEnum.AddAfter), PivotDragObject)
                    mDragObject.Destination = mPivotMember
                    mPivotMenuItem.Tag = mDragObject
                    mPivotSubMenuItem.DropDownItems.Add(mPivotMenuItem)
                    PopupMenu.Items.Add(mPivotSubMenuItem)
                End If

                'Show the popup
                PopupMenu.Show(Cursor.Position)

            ' For a level header the destination is the level's hierarchy, not the level itself,
            ' so every item in this menu targets that hierarchy.
            Case GetHeaderCellObject(HitRow, HitColumn).GetType() Is GetType(Level)

                'Get the destination dimension
                mLevelHierarchy = CType(GetHeaderCellObject(HitRow, HitColumn), Level).Hierarchy
                mLevelSourceHierarchy = Nothing

                ' Create the drag object
                mDragObject = New PivotDragObject()
                mDragObject.DataObject = MyDataObject
                mDragObject.Source = MyDataObject
                mDragObject.Destination = mLevelHierarchy

                'Set the axis
                mDragObject.PivotAxis = GetTableAxisIndex(mLevelHierarchy)

                'Check the type of the drag object
                Select Case True
                    ' Only hierarchies, levels and members are recognised here. Measures, filters,
                    ' calculated members and sets keep Source as the raw object and, having no
                    ' source hierarchy, get only the Replace item.
                    Case MyDataObject.GetType() Is GetType(Hierarchy)
                        mLevelSourceHierarchy = CType(MyDataObject, Hierarchy)
                        mLevelSourceLevel = mLevelSourceHierarchy.Levels(0)
                        If mLevelSourceHierarchy.Levels.Count > 1 AndAlso mLevelSourceHierarchy.Levels(1).MemberCount < 100 Then
                            mLevelSourceLevel = mLevelSourceHierarchy.Levels(1)
                        End If
                        mDragObject.Source = mLevelSourceLevel
                    Case MyDataObject.GetType() Is GetType(Level)
                        mLevelSourceHierarchy = CType(MyDataObject, Level).Hierarchy
                        mDragObject.Source = CType(MyDataObject, Level)
                    Case MyDataObject.GetType() Is GetType(Member)
                        mLevelSourceHierarchy = CType(MyDataObject, Member).Hierarchy
                        mDragObject.Source = CType(MyDataObject, Member)
                End Select

                'Clear the menu
                PopupMenu.Items.Clear()

                'Let's build the popup menu
                mLevelMenuItem = New ToolStripMenuItem("Replace '" & mLevelHierarchy.NameBase & "'")
                AddHandler mLevelMenuItem.Click, AddressOf OnAddReplaceDimension
                ' Each item's Tag is a clone of the same base drag object with the operation
                ' passed in, so Destination stays the hierarchy set at creation. The labels quote
                ' the hierarchy's NameBase.
                mLevelMenuItem.Tag = mDragObject.Clone(PivotDragObject.OperationEnum.Replace)
                PopupMenu.Items.Add(mLevelMenuItem)

                If mLevelHierarchy IsNot Nothing AndAlso mLevelSourceHierarchy IsNot Nothing AndAlso Not mLevelHierarchy.Equals(mLevelSourceHierarchy) Then
                    PopupMenu.Items.Add(New ToolStripSeparator())
                    mLevelMenuItem = New ToolStripMenuItem("Add before '" & mLevelHierarchy.NameBase & "'")
                    AddHandler mLevelMenuItem.Click, AddressOf OnAddReplaceDimension
                    mLevelMenuItem.Tag = mDragObject.Clone(PivotDragObject.OperationEnum.AddBefore)
                    PopupMenu.Items.Add(mLevelMenuItem)
                    mLevelMenuItem = New ToolStripMenuItem("Add after '" & mLevelHierarchy.NameBase & "'")
                    AddHandler mLevelMenuItem.Click, AddressOf OnAddReplaceDimension
                    mLevelMenuItem.Tag = mDragObject.Clone(PivotDragObject.OperationEnum.AddAfter)
                    PopupMenu.Items.Add(mLevelMenuItem)
                End If

                'Show the popup
                PopupMenu.Show(Cursor.Position)

            ' A hierarchy header is handled like a level header, with the hierarchy itself as the
            ' destination.
            Case GetHeaderCellObject(HitRow, HitColumn).GetType() Is GetType(Hierarchy)

                'Get the destination dimension
                mDestinationHierarchy = CType(GetHeaderCellObject(HitRow, HitColumn), Hierarchy)
                mHierarchySourceHierarchy = Nothing

                ' Create the drag object
                mDragObject = New PivotDragObject()
                mDragObject.DataObject = MyDataObject
                mDragObject.Source = MyDataObject
                mDragObject.Destination = mDestinationHierarchy

                'Set the axis
                mDragObject.PivotAxis = GetTableAxisIndex(mDestinationHierarchy)

                'Check the type of the drag object
                Select Case True
                    Case MyDataObject.GetType() Is GetType(Hierarchy)
                        mHierarchySourceHierarchy = CType(MyDataObject, Hierarchy)
                        mHierarchySourceLevel = mHierarchySourceHierarchy.Levels(0)
                        ' Here the second level is preferred below 1000 members rather than 100.
                        ' For example, a second level of 250 members is chosen for a hierarchy
                        ' header but not for a member or level header.
                        If mHierarchySourceHierarchy.Levels.Count > 1 AndAlso mHierarchySourceHierarchy.Levels(1).MemberCount < 1000 Then
                            mHierarchySourceLevel = mHierarchySourceHierarchy.Levels(1)
                        End If
                        mDragObject.Source = mHierarchySourceLevel
                    Case MyDataObject.GetType() Is GetType(Level)
                        mHierarchySourceHierarchy = CType(MyDataObject, Level).Hierarchy
                        mDragObject.Source = CType(MyDataObject, Level)
                    Case MyDataObject.GetType() Is GetType(Member)
                        mHierarchySourceHierarchy = CType(MyDataObject, Member).Hierarchy
                        mDragObject.Source = CType(MyDataObject, Member)
                End Select

                'Clear the menu
                PopupMenu.Items.Clear()

                'Let's build the popup menu
                mHierarchyMenuItem = New ToolStripMenuItem("Replace '" & mDestinationHierarchy.NameBase & "'")
                AddHandler mHierarchyMenuItem.Click, AddressOf OnAddReplaceDimension
                ' Replace is always offered; its clone carries the dropped source and this
                ' hierarchy as destination.
                mHierarchyMenuItem.Tag = mDragObject.Clone(PivotDragObject.OperationEnum.Replace)
                PopupMenu.Items.Add(mHierarchyMenuItem)

                ' Same rule as the other branches: Add before and Add after appear only for a
                ' known source hierarchy that differs from the destination.
                If mDestinationHierarchy IsNot Nothing AndAlso mHierarchySourceHierarchy IsNot Nothing AndAlso Not mDestinationHierarchy.Equals(mHierarchySourceHierarchy) Then
                    PopupMenu.Items.Add(New ToolStripSeparator())
                    mHierarchyMenuItem = New ToolStripMenuItem("Add before '" & mDestinationHierarchy.NameBase & "'")
                    AddHandler mHierarchyMenuItem.Click, AddressOf OnAddReplaceDimension
                    mHierarchyMenuItem.Tag = mDragObject.Clone(PivotDragObject.OperationEnum.AddBefore)
                    PopupMenu.Items.Add(mHierarchyMenuItem)
                    mHierarchyMenuItem = New ToolStripMenuItem("Add after '" & mDestinationHierarchy.NameBase & "'")
                    AddHandler mHierarchyMenuItem.Click, AddressOf OnAddReplaceDimension
                    mHierarchyMenuItem.Tag = mDragObject.Clone(PivotDragObject.OperationEnum.AddAfter)
                    PopupMenu.Items.Add(mHierarchyMenuItem)
                End If

                'Show the popup
                PopupMenu.Show(Cursor.Position)

        End Select

    End Sub

End Class
