' Turns one object picked for this report list into checked ListView items, picking the path by
' the object's exact runtime type. Plain OLAP objects such as members, measures, sets and KPIs
' become one item each, with the object kept in Tag. Hierarchies, parser hierarchies and parser
' levels first open a modal dialog. What they add then depends on the dialog result and on the
' list's DataType (row, column, value or filter). Multi-level design results go through
' AddParserObject. Each path that runs to the end calls the owner's UpdateData(True), but the
' early Return statements skip it.
Imports System.Drawing.Printing
Imports System.Windows.Forms

Imports Microsoft.VisualBasic
#If Not CompactFramework Then
Imports C1.C1Excel
Imports C1.Win.C1Report

Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP.Source

#End If
Partial Public Class DataOlapReport
    Inherits System.Windows.Forms.ListView
    Implements Common.ISuperToolTip, Common.IColorSchema, Common.IImageList

    ''' <summary>
    ''' MyDataObject is only read, never reassigned. A Nothing argument returns at once, and the
    ''' owner is not updated.
    ''' </summary>
    Friend Sub AddPivotItem(ByRef MyDataObject As Object)
        Dim designHierarchy As Hierarchy
        Dim designObjects As ParserObjects
        Dim designDialog As DialogDesignHierarchy
        Dim designObject As ParserObject
        Dim levelItem, memberItem, measureGroupItem, measureItem, cvMemberItem, rangeMemberItem, timeMemberItem As ListViewItem
        Dim selectedHierarchy As Hierarchy
        Dim selectedObjects As ParserObjects
        Dim hierarchyDialog As DialogDesignHierarchy
        Dim selectedObject As ParserObject
        Dim filterDialog As DialogSelectFilterMembers
        Dim filterItem As ListViewItem
        Dim filterObject As ParserObject
        Dim filterOption As FilterOptionEnum
        Dim olapLevel As Level
        Dim selectedParserLevel As ParserLevel
        Dim searchDialog As DialogSearchMembersComplex
        Dim memberResultItem As ListViewItem
        Dim memberResultObject As ParserObject
        Dim calculatedMemberItem, calculatedSetItem, namedSetItem, kpiItem, levelPropertyItem As ListViewItem

        If MyDataObject Is Nothing Then Return

        ' Select Case True runs the first case whose test is True. GetType() Is GetType(...)
        ' matches the exact runtime type only, so an object of a derived or unlisted type matches
        ' no case and adds nothing. It still reaches UpdateData at the end.
        Select Case True
            Case MyDataObject.GetType() Is GetType(Hierarchy)
                designHierarchy = CType(MyDataObject, Hierarchy)
                designObjects = New ParserObjects
                ' A hierarchy with more than one level lets the user choose through the design
                ' dialog. A single-level hierarchy is wrapped in one ParserObject and added
                ' without asking. If the dialog is cancelled, designObjects stays the empty
                ' collection made above, so the loop adds nothing.
                If designHierarchy.Levels.Count > 1 Then
                    designDialog = New DialogDesignHierarchy(Me, designHierarchy, Nothing, Me.ImageList16, Me.ColorSchema, Me)
                    Using designDialog
                        designDialog.Initialize(Nothing)
                        designDialog.ShowDialog()
                        If designDialog.DialogOk Then
                            designObjects = designDialog.ParserObjects
                        End If
                    End Using
                Else
                    designObjects.Add(New ParserObject(designHierarchy))
                End If
                ' The Nothing check guards against the dialog returning no collection. Each chosen
                ' object is handed to AddParserObject, which decides how it is shown.
                If designObjects IsNot Nothing AndAlso designObjects.Count > 0 Then
                    For Each designObject In designObjects
                        Me.AddParserObject(designObject)
                    Next
                End If

            Case MyDataObject.GetType() Is GetType(Level)
                ' A bare Level is only added to row, column or value lists. In a filter list it
                ' adds no item, but UpdateData still runs.
                Select Case Me.DataType
                    Case DataOlapReportEnum.RowData, DataOlapReportEnum.ColumnData, DataOlapReportEnum.ValueData
                        levelItem = New ListViewItem
                        ' Level items take their image from GetLevelImageIndex by level type,
                        ' while the other kinds below use fixed indexes into the control's image
                        ' list.
                        levelItem.ImageIndex = GetLevelImageIndex(CType(MyDataObject, Level).LevelType)
                        levelItem.Text = CType(MyDataObject, Level).Caption
                        levelItem.Tag = CType(MyDataObject, Level)
                        levelItem.Checked = True
                        Me.Items.Add(levelItem)
                End Select

            Case MyDataObject.GetType() Is GetType(Member)
                memberItem = New ListViewItem
                ' Index 82 is shared by every plain member item, including the filter members
                ' added further down.
                memberItem.ImageIndex = 82
                memberItem.Text = CType(MyDataObject, Member).Caption
                memberItem.Tag = CType(MyDataObject, Member)
                memberItem.Checked = True
                Me.Items.Add(memberItem)

            Case MyDataObject.GetType() Is GetType(MeasureGroup)
                measureGroupItem = New ListViewItem
                measureGroupItem.ImageIndex = 79
                ' Measure groups show Name, where most other OLAP objects show Caption.
                measureGroupItem.Text = CType(MyDataObject, MeasureGroup).Name
                measureGroupItem.Tag = CType(MyDataObject, MeasureGroup)
                measureGroupItem.Checked = True
                Me.Items.Add(measureGroupItem)

            Case MyDataObject.GetType() Is GetType(Measure)
                measureItem = New ListViewItem
                measureItem.ImageIndex = 77
                measureItem.Text = CType(MyDataObject, Measure).Caption
                measureItem.Tag = CType(MyDataObject, Measure)
                measureItem.Checked = True
                Me.Items.Add(measureItem)

            Case MyDataObject.GetType() Is GetType(CVMember)
                cvMemberItem = New ListViewItem
                ' CVMember and CVTimeMember items share index 84, as do calculated members and the
                ' search-condition members built further down.
                cvMemberItem.ImageIndex = 84
                cvMemberItem.Text = CType(MyDataObject, CVMember).Caption
                cvMemberItem.Tag = CType(MyDataObject, CVMember)
                cvMemberItem.Checked = True
                Me.Items.Add(cvMemberItem)

            Case MyDataObject.GetType() Is GetType(CVRangeMember)
                rangeMemberItem = New ListViewItem
                rangeMemberItem.ImageIndex = 89
                rangeMemberItem.Text = CType(MyDataObject, CVRangeMember).Caption
                rangeMemberItem.Tag = CType(MyDataObject, CVRangeMember)
                rangeMemberItem.Checked = True
                Me.Items.Add(rangeMemberItem)

            Case MyDataObject.GetType() Is GetType(CVTimeMember)
                timeMemberItem = New ListViewItem
                timeMemberItem.ImageIndex = 84
                timeMemberItem.Text = CType(MyDataObject, CVTimeMember).Caption
                timeMemberItem.Tag = CType(MyDataObject, CVTimeMember)
                timeMemberItem.Checked = True
                Me.Items.Add(timeMemberItem)

            ' A parser hierarchy with no underlying Hierarchy returns early, so the owner is not
            ' updated. Unlike the plain Hierarchy case, row, column and value lists always show
            ' the design dialog here, whatever the level count.
            Case MyDataObject.GetType() Is GetType(ParserHierarchy)
                selectedHierarchy = CType(MyDataObject, ParserHierarchy).Hierarchy
                If selectedHierarchy Is Nothing Then Return
                selectedObjects = New ParserObjects
                Select Case Me.DataType
                    Case DataOlapReportEnum.RowData, DataOlapReportEnum.ColumnData, DataOlapReportEnum.ValueData
                        hierarchyDialog = New DialogDesignHierarchy(Me, selectedHierarchy, Nothing, Me.ImageList16, Me.ColorSchema, Me)
                        Using hierarchyDialog
                            hierarchyDialog.Initialize(Nothing)
                            hierarchyDialog.ShowDialog()
                            If hierarchyDialog.DialogOk Then
                                selectedObjects = hierarchyDialog.ParserObjects
                            End If
                        End Using
                        ' A cancelled dialog leaves selectedObjects empty. Both this check and the
                        ' next Return skip UpdateData, so a cancel here changes neither the list
                        ' nor the owner.
                        If selectedObjects Is Nothing Then Return
                        If selectedObjects.Count <= 0 Then Return
                        For Each selectedObject In selectedObjects
                            ' Entries with no ServerObject are skipped, so only objects backed by
                            ' a server object reach AddParserObject.
                            If selectedObject.ServerObject Is Nothing Then Continue For
                            Me.AddParserObject(selectedObject)
                        Next
                    Case DataOlapReportEnum.FilterData
                        ' Filter lists show a member picker with multi-select turned on, instead
                        ' of the design dialog.
                        filterDialog = New DialogSelectFilterMembers(selectedHierarchy, Me.ColorSchema, True)
                        Using filterDialog
                            filterDialog.ImageList16 = Me.ImageList16
                            filterDialog.MultiSelect = True
                            filterDialog.ShowDialog()
                            If filterDialog.DialogOk Then
                                selectedObjects = filterDialog.ParserObjects
                            End If
                        End Using
                        If selectedObjects Is Nothing Then Return
                        If selectedObjects.Count <= 0 Then Return
                        For Each filterObject In selectedObjects
                            If filterObject.ServerObject Is Nothing Then Continue For
                            ' Only server objects whose exact type is Member become filter items.
                            ' The item's Tag holds the server object itself, not its ParserObject
                            ' wrapper.
                            If Not filterObject.ServerObject.GetType() Is GetType(Member) Then Continue For
                            filterItem = New ListViewItem
                            filterItem.ImageIndex = 82
                            filterItem.Text = CType(filterObject.ServerObject, Member).Caption
                            filterItem.Tag = filterObject.ServerObject
                            filterItem.Checked = True
                            Me.Items.Add(filterItem)
                        Next
                End Select

            ' A parser level asks through the search dialog how its members should be chosen. The
            ' chosen FilterOption decides whether the whole level is added, a member list is
            ' added, or a condition member is added.
            Case MyDataObject.GetType() Is GetType(ParserLevel)
                selectedParserLevel = CType(MyDataObject, ParserLevel)
                If selectedParserLevel Is Nothing Then Return
                If selectedParserLevel.Level Is Nothing Then Return
                ' The level is cast to Level because the dialogs and GetLevelImageIndex below work
                ' on the OLAP Level and its Hierarchy.
                olapLevel = CType(selectedParserLevel.Level, Level)
                ' Stays Undefined if the dialog is cancelled. Undefined matches no case below, so the level
                ' adds nothing.
                filterOption = FilterOptionEnum.Undefined
                searchDialog = New DialogSearchMembersComplex(olapLevel, Me.ColorSchema, False)
                Using searchDialog
                    searchDialog.ShowDialog(Me)
                    If searchDialog.DialogOk Then filterOption = searchDialog.FilterOption
                    Select Case filterOption
                        ' SelectAll adds the level itself. Both branches build the same item, so
                        ' row, column, value and filter lists all get the level. Any other
                        ' DataType adds nothing.
                        Case FilterOptionEnum.SelectAll
                            Select Case Me.DataType
                                Case DataOlapReportEnum.RowData, DataOlapReportEnum.ColumnData, DataOlapReportEnum.ValueData
                                    Dim axisLevelItem As New ListViewItem
                                    axisLevelItem.ImageIndex = GetLevelImageIndex(olapLevel.LevelType)
                                    axisLevelItem.Text = olapLevel.Caption
                                    axisLevelItem.Tag = olapLevel
                                    axisLevelItem.Checked = True
                                    Me.Items.Add(axisLevelItem)
                                Case DataOlapReportEnum.FilterData
                                    Dim filterLevelItem As New ListViewItem
                                    filterLevelItem.ImageIndex = GetLevelImageIndex(olapLevel.LevelType)
                                    filterLevelItem.Text = olapLevel.Caption
                                    filterLevelItem.Tag = olapLevel
                                    filterLevelItem.Checked = True
                                    Me.Items.Add(filterLevelItem)
                            End Select
                        ' FirstX, LastX and Custom all turn on the dialog's SearchConditions. With
                        ' no conditions, conditionMember stays Nothing and no item is added.
                        Case FilterOptionEnum.FirstX, FilterOptionEnum.LastX, FilterOptionEnum.Custom
                            Dim conditions As SearchConditions = searchDialog.SearchConditions
                            Dim conditionMember As CVMember = Nothing
                            If conditions IsNot Nothing AndAlso conditions.Count > 0 Then
                                ' In a filter list, the conditions are used to fill a second
                                ' member dialog, and the members picked there are added one by
                                ' one. No condition member is made in this case.
                                If Me.DataType = DataOlapReportEnum.FilterData Then
                                    Dim filterMembers As New ParserObjects
                                    Using memberDialog As New DialogSelectFilterMembers(CType(olapLevel.Hierarchy, Hierarchy), Me.ColorSchema, True)
                                        memberDialog.ImageList16 = Me.ImageList16
                                        ' Initialize takes the level and conditions before
                                        ' ShowDialog so that the member dialog opens with the
                                        ' matching members.
                                        memberDialog.Initialize(olapLevel, conditions)
                                        memberDialog.ShowDialog()
                                        ' A cancelled member dialog adds nothing.
                                        If memberDialog.DialogOk Then
                                            filterMembers = memberDialog.ParserObjects
                                        End If
                                    End Using
                                    ' Exit Select leaves the enclosing Select Case filterOption.
                                    ' It skips the condition member code below and ends the Using
                                    ' block, and UpdateData still runs.
                                    If filterMembers Is Nothing Then Exit Select
                                    If filterMembers.Count <= 0 Then Exit Select
                                    For Each memberResultObject In filterMembers
                                        If memberResultObject.ServerObject Is Nothing Then Continue For
                                        ' As in the parser hierarchy filter path, only server
                                        ' objects whose exact type is Member are added, each with
                                        ' image 82.
                                        If Not memberResultObject.ServerObject.GetType() Is GetType(Member) Then Continue For
                                        memberResultItem = New ListViewItem
                                        memberResultItem.ImageIndex = 82
                                        memberResultItem.Text = CType(memberResultObject.ServerObject, Member).Caption
                                        memberResultItem.Tag = memberResultObject.ServerObject
                                        memberResultItem.Checked = True
                                        Me.Items.Add(memberResultItem)
                                    Next
                                    ' Ending the Select here keeps a filter list from also getting
                                    ' a CVMember for the same conditions.
                                    Exit Select
                                End If
                                ' Outside filter lists, the conditions are kept on one new
                                ' CVMember for the level. For example, FirstX with two conditions
                                ' in a row list gives conditions.Count = 2, so one item with image
                                ' 84 is added, captioned by the new member.
                                conditionMember = New CVMember(olapLevel)
                                conditionMember.SearchConditions = conditions
                            End If
                            If Not conditionMember Is Nothing Then
                                Dim conditionMemberItem As New ListViewItem
                                conditionMemberItem.ImageIndex = 84
                                conditionMemberItem.Text = conditionMember.Caption
                                conditionMemberItem.Tag = conditionMember
                                conditionMemberItem.Checked = True
                                Me.Items.Add(conditionMemberItem)
                            End If
                    End Select
                End Using

            ' Calculated members, calculated sets, named sets and KPIs show Name, not Caption.
            ' Their Tag is the passed object itself.
            Case MyDataObject.GetType() Is GetType(CalculatedMember)
                calculatedMemberItem = New ListViewItem
                calculatedMemberItem.ImageIndex = 84
                calculatedMemberItem.Text = CType(MyDataObject, CalculatedMember).Name
                calculatedMemberItem.Tag = MyDataObject
                calculatedMemberItem.Checked = True
                Me.Items.Add(calculatedMemberItem)

            Case MyDataObject.GetType() Is GetType(CalculatedSet)
                calculatedSetItem = New ListViewItem
                ' Calculated sets and named sets share image 90.
                calculatedSetItem.ImageIndex = 90
                calculatedSetItem.Text = CType(MyDataObject, CalculatedSet).Name
                calculatedSetItem.Tag = MyDataObject
                calculatedSetItem.Checked = True
                Me.Items.Add(calculatedSetItem)

            Case MyDataObject.GetType() Is GetType(NamedSet)
                namedSetItem = New ListViewItem
                namedSetItem.ImageIndex = 90
                namedSetItem.Text = CType(MyDataObject, NamedSet).Name
                namedSetItem.Tag = MyDataObject
                namedSetItem.Checked = True
                Me.Items.Add(namedSetItem)

            Case MyDataObject.GetType() Is GetType(KPIMember)
                kpiItem = New ListViewItem
                kpiItem.ImageIndex = 59
                kpiItem.Text = CType(MyDataObject, KPIMember).Name
                kpiItem.Tag = MyDataObject
                kpiItem.Checked = True
                Me.Items.Add(kpiItem)

            ' Level properties show Caption and use image 18.
            Case MyDataObject.GetType() Is GetType(LevelProperty)
                levelPropertyItem = New ListViewItem
                levelPropertyItem.ImageIndex = 18
                levelPropertyItem.Text = CType(MyDataObject, LevelProperty).Caption
                levelPropertyItem.Tag = MyDataObject
                levelPropertyItem.Checked = True
                Me.Items.Add(levelPropertyItem)
        End Select

        ' This line is reached after every case, whether or not an item was added, and after a
        ' cancel in the Hierarchy case. Only the early Return statements above skip this refresh
        ' of the owner.
        mvarOwner.UpdateData(True)
    End Sub

End Class

#If Not CompactFramework Then
#End If
