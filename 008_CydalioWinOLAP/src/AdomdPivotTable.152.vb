' Turns a drop onto a pivot-table cell into a context menu of layout choices. The item in the
' current cell picks one of four branches by its exact type: an ADOMD client member, a pivot
' member, a level or a hierarchy. Each branch does the same three things. It narrows the dropped
' object to a source and finds that source's hierarchy. It builds PivotDragObject values through
' DoOperation and puts them in the Tag of new menu items wired to OnAddReplaceDimension. It then
' shows the menu at the cursor. Nothing in the table changes here; the choice is left to the
' user's click.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer.Adomd

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Reads CurrentColumnIndex and CurrentRowIndex as the cell being dropped on, so both must
    ''' already point at that cell before this runs. Apart from the menu it builds, the steps shown
    ''' here make no change to the layout.
    ''' </summary>
    Protected NotOverridable Overrides Sub DropItemOnPivotTable(ByVal MyDataObject As Object)

        Dim DragObject As PivotDragObject

        ' If any guard fails, the drop ends silently and no menu appears: a null payload, a
        ' negative column or row index, or no pivot item in that cell.
        If MyDataObject Is Nothing Then Exit Sub
        If CurrentColumnIndex < 0 Then Exit Sub
        If CurrentRowIndex < 0 Then Exit Sub
        If GetPivotItemAt(CurrentColumnIndex, CurrentRowIndex) Is Nothing Then Exit Sub

        DragObject = Nothing

        ' Select Case True runs the first Case whose test is True. The tests compare exact runtime
        ' types with Is, so an instance of a subclass of a listed type matches no branch and the
        ' drop is ignored.
        Select Case True

            ' The destination is a raw ADOMD client member, which is not linked to a hierarchy
            ' here, so its hierarchy is looked up from the cube below.
            Case GetPivotItemAt(CurrentColumnIndex, CurrentRowIndex).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)

                Dim DestinationMember As Microsoft.AnalysisServices.AdomdClient.Member
                Dim MyCube As Cube
                Dim DestinationHeirarchy As Hierarchy
                Dim SourceHeirarchy As Hierarchy
                Dim SourceLevel As Level
                Dim ParentMenuItem As ToolStripMenuItem
                Dim ChildMenuItem As ToolStripMenuItem

                DestinationMember = DirectCast(GetPivotItemAt(CurrentColumnIndex, CurrentRowIndex), Microsoft.AnalysisServices.AdomdClient.Member)
                ' DirectCast throws InvalidCastException when CubeData is not a Cube; no
                ' conversion is tried.
                MyCube = DirectCast(CubeData, Cube)
                DestinationHeirarchy = AdomdHelper.GetParentHeirarchy(MyCube, DestinationMember)
                SourceHeirarchy = Nothing

                ' Source starts as the raw payload and is narrowed by the type checks below. A
                ' payload that matches no case keeps the raw object as Source and leaves
                ' SourceHeirarchy as Nothing.
                DragObject = New PivotDragObject
                DragObject.DataObject = MyDataObject
                DragObject.Source = MyDataObject
                DragObject.Destination = DestinationMember
                ' PivotAxis records the axis index the table reports for the destination
                ' hierarchy, so the later operations know which axis the drop landed on.
                DragObject.PivotAxis = GetTableAxisIndex(DestinationHeirarchy)

                Select Case True
                    Case MyDataObject.GetType Is GetType(Hierarchy)
                        SourceHeirarchy = DirectCast(MyDataObject, Hierarchy)
                        ' A whole dragged hierarchy is narrowed to one level. Level 0 is the
                        ' default; level 1 is used when there is more than one level and level 1
                        ' has fewer than 100 members. Example: with levels All and Year, a Year of
                        ' 12 members is chosen, but a Year of 250 members leaves level 0.
                        SourceLevel = SourceHeirarchy.Levels(0)
                        If SourceHeirarchy.Levels.Count > 1 AndAlso SourceHeirarchy.Levels(1).MemberCount < 100 Then
                            SourceLevel = SourceHeirarchy.Levels(1)
                        End If
                        DragObject.Source = SourceLevel
                    ' A level, member, measure, filter or calculated item is used as the source as
                    ' is; only its hierarchy is taken for the same-hierarchy test further down.
                    Case MyDataObject.GetType Is GetType(Level)
                        SourceHeirarchy = DirectCast(MyDataObject, Level).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, Level)
                    Case MyDataObject.GetType Is GetType(Member)
                        SourceHeirarchy = DirectCast(MyDataObject, Member).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, Member)
                    Case MyDataObject.GetType Is GetType(Measure)
                        SourceHeirarchy = DirectCast(MyDataObject, Measure).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, Measure)
                    Case MyDataObject.GetType Is GetType(PivotFilter)
                        SourceHeirarchy = DirectCast(MyDataObject, PivotFilter).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, PivotFilter)
                    Case MyDataObject.GetType Is GetType(CalculatedMember)
                        SourceHeirarchy = DirectCast(MyDataObject, CalculatedMember).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, CalculatedMember)
                    Case MyDataObject.GetType Is GetType(CalculatedSet)
                        SourceHeirarchy = DirectCast(MyDataObject, CalculatedSet).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, CalculatedSet)
                    Case MyDataObject.GetType Is GetType(NamedSet)
                        ' A named set can span several hierarchies; only the first,
                        ' Hierarchies(0), is used for the same-hierarchy test.
                        SourceHeirarchy = DirectCast(MyDataObject, NamedSet).Hierarchies(0)
                        DragObject.Source = DirectCast(MyDataObject, NamedSet)
                End Select

                ' Clearing removes the items from any earlier drop, so the menu only holds options
                ' for this one.
                PopupMenu.Items.Clear()

                ' The Replace submenu is added for every recognised destination. It holds one
                ' entry that targets the whole destination hierarchy and one that targets only the
                ' member under the drop.
                ParentMenuItem = New ToolStripMenuItem("Replace ")

                ChildMenuItem = New ToolStripMenuItem(DestinationHeirarchy.Name)
                AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                ' DragObject is replaced by what DoOperation returns, and Destination is then set
                ' on that result. The hierarchy entry's Tag therefore points at the hierarchy,
                ' even though the object was first built pointing at the member.
                DragObject = DirectCast(DragObject.DoOperation(PivotDragObject.OperationEnum.Replace), PivotDragObject)
                DragObject.Destination = DestinationHeirarchy
                ChildMenuItem.Tag = DragObject
                ParentMenuItem.DropDownItems.Add(ChildMenuItem)

                ChildMenuItem = New ToolStripMenuItem(DestinationMember.Caption)
                AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                ' This chains from the previous result, not from the object first built. Resetting
                ' Destination right after puts the target back to the member for this entry.
                DragObject = DirectCast(DragObject.DoOperation(PivotDragObject.OperationEnum.Replace), PivotDragObject)
                DragObject.Destination = DestinationMember
                ChildMenuItem.Tag = DragObject
                ParentMenuItem.DropDownItems.Add(ChildMenuItem)

                PopupMenu.Items.Add(ParentMenuItem)

                ' Add before and Add after appear only when both hierarchies are known and differ.
                ' Dropping something from the destination's own hierarchy, or a payload of a type
                ' not recognised, gives Replace alone.
                If DestinationHeirarchy IsNot Nothing AndAlso SourceHeirarchy IsNot Nothing AndAlso Not DestinationHeirarchy.Equals(SourceHeirarchy) Then

                    PopupMenu.Items.Add(New ToolStripSeparator)

                    ' Same pairing as Replace: the hierarchy entry comes first and the member
                    ' entry second, each tagged with its own DoOperation result and Destination.
                    ParentMenuItem = New ToolStripMenuItem("Add before")

                    ChildMenuItem = New ToolStripMenuItem(DestinationHeirarchy.Name)
                    AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                    DragObject = DirectCast(DragObject.DoOperation(PivotDragObject.OperationEnum.AddBefore), PivotDragObject)
                    DragObject.Destination = DestinationHeirarchy
                    ChildMenuItem.Tag = DragObject
                    ParentMenuItem.DropDownItems.Add(ChildMenuItem)

                    ChildMenuItem = New ToolStripMenuItem(DestinationMember.Caption)
                    AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                    DragObject = DirectCast(DragObject.DoOperation(PivotDragObject.OperationEnum.AddBefore), PivotDragObject)
                    DragObject.Destination = DestinationMember
                    ChildMenuItem.Tag = DragObject
                    ParentMenuItem.DropDownItems.Add(ChildMenuItem)

                    PopupMenu.Items.Add(ParentMenuItem)

                    ' Built the same way as Add before, with AddAfter as the operation and the
                    ' same two targets.
                    ParentMenuItem = New ToolStripMenuItem("Add after")

                    ChildMenuItem = New ToolStripMenuItem(DestinationHeirarchy.Name)
                    AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                    DragObject = DirectCast(DragObject.DoOperation(PivotDragObject.OperationEnum.AddAfter), PivotDragObject)
                    DragObject.Destination = DestinationHeirarchy
                    ChildMenuItem.Tag = DragObject
                    ParentMenuItem.DropDownItems.Add(ChildMenuItem)

                    ChildMenuItem = New ToolStripMenuItem(DestinationMember.Caption)
                    AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                    DragObject = DirectCast(DragObject.DoOperation(PivotDragObject.OperationEnum.AddAfter), PivotDragObject)
                    DragObject.Destination = DestinationMember
                    ChildMenuItem.Tag = DragObject
                    ParentMenuItem.DropDownItems.Add(ChildMenuItem)

                    PopupMenu.Items.Add(ParentMenuItem)

                End If

                ' Control.MousePosition is the cursor in screen coordinates, so the menu opens
                ' where the drop ended.
                PopupMenu.Show(Control.MousePosition)

            ' Builds the same menu as the ADOMD member branch. Here the destination is a
            ' PivotMember, which carries its own Hierarchy, so no cube lookup or Cube cast is
            ' needed.
            Case GetPivotItemAt(CurrentColumnIndex, CurrentRowIndex).GetType Is GetType(PivotMember)

                Dim DestinationMember As PivotMember
                Dim DestinationHeirarchy As Hierarchy
                Dim SourceHeirarchy As Hierarchy
                Dim SourceLevel As Level
                Dim ParentMenuItem As ToolStripMenuItem
                Dim ChildMenuItem As ToolStripMenuItem

                DestinationMember = DirectCast(GetPivotItemAt(CurrentColumnIndex, CurrentRowIndex), PivotMember)
                DestinationHeirarchy = DestinationMember.Hierarchy
                SourceHeirarchy = Nothing

                DragObject = New PivotDragObject
                DragObject.DataObject = MyDataObject
                DragObject.Source = MyDataObject
                DragObject.Destination = DestinationMember
                ' The axis comes from the member's own hierarchy, the same one the Replace and Add
                ' entries will target.
                DragObject.PivotAxis = GetTableAxisIndex(DestinationHeirarchy)

                Select Case True
                    Case MyDataObject.GetType Is GetType(Hierarchy)
                        SourceHeirarchy = DirectCast(MyDataObject, Hierarchy)
                        SourceLevel = SourceHeirarchy.Levels(0)
                        ' This branch uses the same 100-member limit as the first branch when it
                        ' narrows a dragged hierarchy to a level.
                        If SourceHeirarchy.Levels.Count > 1 AndAlso SourceHeirarchy.Levels(1).MemberCount < 100 Then
                            SourceLevel = SourceHeirarchy.Levels(1)
                        End If
                        DragObject.Source = SourceLevel
                    Case MyDataObject.GetType Is GetType(Level)
                        SourceHeirarchy = DirectCast(MyDataObject, Level).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, Level)
                    Case MyDataObject.GetType Is GetType(Member)
                        SourceHeirarchy = DirectCast(MyDataObject, Member).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, Member)
                    Case MyDataObject.GetType Is GetType(Measure)
                        SourceHeirarchy = DirectCast(MyDataObject, Measure).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, Measure)
                    Case MyDataObject.GetType Is GetType(PivotFilter)
                        SourceHeirarchy = DirectCast(MyDataObject, PivotFilter).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, PivotFilter)
                    Case MyDataObject.GetType Is GetType(CalculatedMember)
                        SourceHeirarchy = DirectCast(MyDataObject, CalculatedMember).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, CalculatedMember)
                    Case MyDataObject.GetType Is GetType(CalculatedSet)
                        SourceHeirarchy = DirectCast(MyDataObject, CalculatedSet).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, CalculatedSet)
                    Case MyDataObject.GetType Is GetType(NamedSet)
                        SourceHeirarchy = DirectCast(MyDataObject, NamedSet).Hierarchies(0)
                        DragObject.Source = DirectCast(MyDataObject, NamedSet)
                End Select

                ' The earlier menu contents are cleared here too, before this branch builds its
                ' items.
                PopupMenu.Items.Clear()

                ParentMenuItem = New ToolStripMenuItem("Replace ")

                ChildMenuItem = New ToolStripMenuItem(DestinationHeirarchy.Name)
                AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                ' The same chaining as before: each entry takes the previous DoOperation result
                ' and then overrides Destination with its own target.
                DragObject = DirectCast(DragObject.DoOperation(PivotDragObject.OperationEnum.Replace), PivotDragObject)
                DragObject.Destination = DestinationHeirarchy
                ChildMenuItem.Tag = DragObject
                ParentMenuItem.DropDownItems.Add(ChildMenuItem)

                ChildMenuItem = New ToolStripMenuItem(DestinationMember.Caption)
                AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                DragObject = DirectCast(DragObject.DoOperation(PivotDragObject.OperationEnum.Replace), PivotDragObject)
                DragObject.Destination = DestinationMember
                ChildMenuItem.Tag = DragObject
                ParentMenuItem.DropDownItems.Add(ChildMenuItem)

                PopupMenu.Items.Add(ParentMenuItem)

                ' The same test as the first branch. When both hierarchies are known and equal,
                ' only the Replace submenu is shown.
                If DestinationHeirarchy IsNot Nothing AndAlso SourceHeirarchy IsNot Nothing AndAlso Not DestinationHeirarchy.Equals(SourceHeirarchy) Then

                    PopupMenu.Items.Add(New ToolStripSeparator)

                    ParentMenuItem = New ToolStripMenuItem("Add before")

                    ChildMenuItem = New ToolStripMenuItem(DestinationHeirarchy.Name)
                    AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                    DragObject = DirectCast(DragObject.DoOperation(PivotDragObject.OperationEnum.AddBefore), PivotDragObject)
                    DragObject.Destination = DestinationHeirarchy
                    ChildMenuItem.Tag = DragObject
                    ParentMenuItem.DropDownItems.Add(ChildMenuItem)

                    ChildMenuItem = New ToolStripMenuItem(DestinationMember.Caption)
                    AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                    DragObject = DirectCast(DragObject.DoOperation(PivotDragObject.OperationEnum.AddBefore), PivotDragObject)
                    DragObject.Destination = DestinationMember
                    ChildMenuItem.Tag = DragObject
                    ParentMenuItem.DropDownItems.Add(ChildMenuItem)

                    PopupMenu.Items.Add(ParentMenuItem)

                    ParentMenuItem = New ToolStripMenuItem("Add after")

                    ChildMenuItem = New ToolStripMenuItem(DestinationHeirarchy.Name)
                    AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                    DragObject = DirectCast(DragObject.DoOperation(PivotDragObject.OperationEnum.AddAfter), PivotDragObject)
                    DragObject.Destination = DestinationHeirarchy
                    ChildMenuItem.Tag = DragObject
                    ParentMenuItem.DropDownItems.Add(ChildMenuItem)

                    ChildMenuItem = New ToolStripMenuItem(DestinationMember.Caption)
                    AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                    DragObject = DirectCast(DragObject.DoOperation(PivotDragObject.OperationEnum.AddAfter), PivotDragObject)
                    DragObject.Destination = DestinationMember
                    ChildMenuItem.Tag = DragObject
                    ParentMenuItem.DropDownItems.Add(ChildMenuItem)

                    PopupMenu.Items.Add(ParentMenuItem)

                End If

                ' Opens the menu at the cursor; what is chosen is handled later by
                ' OnAddReplaceDimension.
                PopupMenu.Show(Control.MousePosition)

            ' The destination is a level header. Targets are given against the level's hierarchy,
            ' and the menu is flat, with the hierarchy name quoted in each label, e.g. Replace
            ' 'Product'.
            Case GetPivotItemAt(CurrentColumnIndex, CurrentRowIndex).GetType Is GetType(Level)

                Dim DestinationHeirarchy As Hierarchy
                Dim SourceHeirarchy As Hierarchy
                Dim SourceLevel As Level
                Dim ChildMenuItem As ToolStripMenuItem

                DestinationHeirarchy = DirectCast(GetPivotItemAt(CurrentColumnIndex, CurrentRowIndex), Level).Hierarchy
                SourceHeirarchy = Nothing

                DragObject = New PivotDragObject
                DragObject.DataObject = MyDataObject
                DragObject.Source = MyDataObject
                ' Unlike the member branches, Destination is set to the hierarchy from the start
                ' and never changed for individual entries.
                DragObject.Destination = DestinationHeirarchy
                DragObject.PivotAxis = GetTableAxisIndex(DestinationHeirarchy)

                ' Only Hierarchy, Level and Member payloads are recognised here. Measures,
                ' filters, calculated members and sets keep SourceHeirarchy as Nothing, so they
                ' get the Replace entry only.
                Select Case True
                    Case MyDataObject.GetType Is GetType(Hierarchy)
                        SourceHeirarchy = DirectCast(MyDataObject, Hierarchy)
                        SourceLevel = SourceHeirarchy.Levels(0)
                        If SourceHeirarchy.Levels.Count > 1 AndAlso SourceHeirarchy.Levels(1).MemberCount < 100 Then
                            SourceLevel = SourceHeirarchy.Levels(1)
                        End If
                        DragObject.Source = SourceLevel
                    Case MyDataObject.GetType Is GetType(Level)
                        SourceHeirarchy = DirectCast(MyDataObject, Level).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, Level)
                    Case MyDataObject.GetType Is GetType(Member)
                        SourceHeirarchy = DirectCast(MyDataObject, Member).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, Member)
                End Select

                PopupMenu.Items.Clear()

                ' The label is built from DestinationHeirarchy.Name before the null check below.
                ChildMenuItem = New ToolStripMenuItem("Replace '" & DestinationHeirarchy.Name & "'")
                AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                ' The Tag holds the DoOperation result directly and DragObject is not reassigned.
                ' Each entry in this branch is derived from the same starting object with a
                ' different operation.
                ChildMenuItem.Tag = DragObject.DoOperation(PivotDragObject.OperationEnum.Replace)
                PopupMenu.Items.Add(ChildMenuItem)

                ' The Add entries depend on the same-hierarchy test as in the member branches.
                ' Equals decides whether the two hierarchies count as the same.
                If DestinationHeirarchy IsNot Nothing AndAlso SourceHeirarchy IsNot Nothing AndAlso Not DestinationHeirarchy.Equals(SourceHeirarchy) Then

                    PopupMenu.Items.Add(New ToolStripSeparator)

                    ChildMenuItem = New ToolStripMenuItem("Add before '" & DestinationHeirarchy.Name & "'")
                    AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                    ' Each call applies AddBefore to the starting DragObject; its Destination is
                    ' still the hierarchy set at the start.
                    ChildMenuItem.Tag = DragObject.DoOperation(PivotDragObject.OperationEnum.AddBefore)
                    PopupMenu.Items.Add(ChildMenuItem)

                    ChildMenuItem = New ToolStripMenuItem("Add after '" & DestinationHeirarchy.Name & "'")
                    AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                    ChildMenuItem.Tag = DragObject.DoOperation(PivotDragObject.OperationEnum.AddAfter)
                    PopupMenu.Items.Add(ChildMenuItem)

                End If

                ' Shows the flat menu at the cursor position.
                PopupMenu.Show(Control.MousePosition)

            ' The destination is a hierarchy header. It builds the same flat menu as the level
            ' branch, with the header's hierarchy used directly as the destination.
            Case GetPivotItemAt(CurrentColumnIndex, CurrentRowIndex).GetType Is GetType(Hierarchy)

                Dim DestinationHeirarchy As Hierarchy
                Dim SourceHeirarchy As Hierarchy
                Dim SourceLevel As Level
                Dim ChildMenuItem As ToolStripMenuItem

                ' The cell item itself is the hierarchy, so no lookup through a level or member is
                ' needed.
                DestinationHeirarchy = DirectCast(GetPivotItemAt(CurrentColumnIndex, CurrentRowIndex), Hierarchy)
                SourceHeirarchy = Nothing

                DragObject = New PivotDragObject
                DragObject.DataObject = MyDataObject
                DragObject.Source = MyDataObject
                DragObject.Destination = DestinationHeirarchy
                DragObject.PivotAxis = GetTableAxisIndex(DestinationHeirarchy)

                Select Case True
                    Case MyDataObject.GetType Is GetType(Hierarchy)
                        SourceHeirarchy = DirectCast(MyDataObject, Hierarchy)
                        SourceLevel = SourceHeirarchy.Levels(0)
                        ' This branch uses 1000, not 100, as the member limit. A level 1 with 250
                        ' members is chosen here, but in the other branches it would fall back to
                        ' level 0.
                        If SourceHeirarchy.Levels.Count > 1 AndAlso SourceHeirarchy.Levels(1).MemberCount < 1000 Then
                            SourceLevel = SourceHeirarchy.Levels(1)
                        End If
                        DragObject.Source = SourceLevel
                    Case MyDataObject.GetType Is GetType(Level)
                        SourceHeirarchy = DirectCast(MyDataObject, Level).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, Level)
                    ' As in the level branch, only hierarchies, levels and members give a source
                    ' hierarchy. Other payload types reach the menu with Replace as their only
                    ' choice.
                    Case MyDataObject.GetType Is GetType(Member)
                        SourceHeirarchy = DirectCast(MyDataObject, Member).Hierarchy
                        DragObject.Source = DirectCast(MyDataObject, Member)
                End Select

                PopupMenu.Items.Clear()

                ChildMenuItem = New ToolStripMenuItem("Replace '" & DestinationHeirarchy.Name & "'")
                AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                ' Replace is built from the unmodified starting object, the same as the AddBefore
                ' and AddAfter entries below.
                ChildMenuItem.Tag = DragObject.DoOperation(PivotDragObject.OperationEnum.Replace)
                PopupMenu.Items.Add(ChildMenuItem)

                ' Add entries appear only when the dragged item's hierarchy is known and is not
                ' the header's own hierarchy.
                If DestinationHeirarchy IsNot Nothing AndAlso SourceHeirarchy IsNot Nothing AndAlso Not DestinationHeirarchy.Equals(SourceHeirarchy) Then

                    PopupMenu.Items.Add(New ToolStripSeparator)

                    ChildMenuItem = New ToolStripMenuItem("Add before '" & DestinationHeirarchy.Name & "'")
                    AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                    ChildMenuItem.Tag = DragObject.DoOperation(PivotDragObject.OperationEnum.AddBefore)
                    PopupMenu.Items.Add(ChildMenuItem)

                    ChildMenuItem = New ToolStripMenuItem("Add after '" & DestinationHeirarchy.Name & "'")
                    AddHandler ChildMenuItem.Click, AddressOf OnAddReplaceDimension
                    ChildMenuItem.Tag = DragObject.DoOperation(PivotDragObject.OperationEnum.AddAfter)
                    PopupMenu.Items.Add(ChildMenuItem)

                End If

                ' Shows the menu at the cursor, ending the last branch.
                PopupMenu.Show(Control.MousePosition)

        End Select

    End Sub

End Class
