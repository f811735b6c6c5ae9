' Decides, for an OLAP object picked in a cube-objects source, which areas of the rank-analysis
' design dialog may receive it, and shows that choice both in the source's popup menu and in the
' drop flags of the five area lists. The method first closes every drop target and resets the five
' "add to" menu entries. It then branches on the exact runtime type of the selection:
' time-dimension members may go to the start-member, end-member or filter area, other members to
' the filter or expanded into rows, non-time levels into rows, measures to the measure area, and
' named or calculated sets to rows. Each allowed target becomes a submenu entry that carries the
' selection in its Tag and is wired to the matching add handler. A closing pass enables each area
' entry only when it ended up with submenu entries and sets each list's AllowDrop to match, so
' after a normal finish the menu and drag-and-drop agree.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP

Partial Public Class DialogDesignRankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "  Public Protected Functions  "

    ''' <summary>
    ''' The flags and name arrays below are scratch state for one call. The decisions rest only on
    ''' the selection and on the current contents of RowData, StartMemberData, EndMemberData,
    ''' MeasureData and FilterData.
    ''' </summary>
    Protected Overridable Sub OnDimensionItemSelected(ByRef MySender As CubeObjectsSource, ByRef MyData As Object)
        Dim mnu As ToolStripMenuItem
        Dim FilterAllowed As Boolean
        Dim ExcludedByEnd As Boolean
        Dim ExcludedByStart As Boolean
        Dim InFilter As Boolean
        Dim NoFilterDimensions As Boolean
        Dim NoRowDimensions As Boolean
        Dim i As Integer
        Dim FilterMember As Boolean
        Dim ExtendRows As Boolean
        Dim DimensionName As String
        Dim FilterDimensions() As String
        Dim FilterHierarchies() As String
        Dim HierarchyName As String
        Dim Contained As Boolean
        Dim RowDimensions() As String
        Dim RowHierarchies() As String
        Dim LevelInRows As Boolean
        Dim ExtendLevel As Boolean
        Dim Index As Integer
        Dim LevelDimension As String
        Dim FilterDimensionNames() As String
        Dim FilterHierarchyNames() As String
        Dim LevelHierarchy As String
        Dim MyNamedSet As NamedSet
        Dim MyCalculatedSet As CalculatedSet

        ' Closing every drop target first means any Return further down leaves all five lists
        ' refusing drops, which matches the menu entries being left disabled.
        RowData.AllowDrop = False
        StartMemberData.AllowDrop = False
        EndMemberData.AllowDrop = False
        MeasureData.AllowDrop = False
        FilterData.AllowDrop = False

        ' The resets below run after this call, so all five area items start shown, disabled,
        ' untagged and with empty submenus, whatever state it left them in (it hides the rows
        ' and filter items).
        MySender.PrepareContextMenu(GetParserBuilder(), MyData)
        MySender.MenuAddToRows.Visible = True
        MySender.MenuAddToFilter.Visible = True

        ' Each entry starts disabled. The branches may set Enabled as an interim marker, but the
        ' closing pass recomputes it from the submenu count.
        MySender.MenuAddToRows.Enabled = False
        MySender.MenuAddToStartArea.Enabled = False
        MySender.MenuAddToEndArea.Enabled = False
        MySender.MenuAddToFilter.Enabled = False
        MySender.MenuAddToMeasureArea.Enabled = False

        ' Clearing the tags means no entry carries an object from an earlier popup; only branches
        ' that accept the current object set a Tag again.
        MySender.MenuAddToRows.Tag = Nothing
        MySender.MenuAddToStartArea.Tag = Nothing
        MySender.MenuAddToEndArea.Tag = Nothing
        MySender.MenuAddToFilter.Tag = Nothing
        MySender.MenuAddToMeasureArea.Tag = Nothing

        ' Rebuilding the popup removes whatever items it held and fixes the order: rows, start,
        ' end, filter, measure.
        MySender.PopupMenu.Items.Clear()
        MySender.PopupMenu.Items.Add(MySender.MenuAddToRows)
        MySender.PopupMenu.Items.Add(MySender.MenuAddToStartArea)
        MySender.PopupMenu.Items.Add(MySender.MenuAddToEndArea)
        MySender.PopupMenu.Items.Add(MySender.MenuAddToFilter)
        MySender.PopupMenu.Items.Add(MySender.MenuAddToMeasureArea)

        ' The submenus must be emptied here because the closing pass enables an entry purely from
        ' its DropDownItems count.
        MySender.MenuAddToRows.DropDownItems.Clear()
        MySender.MenuAddToStartArea.DropDownItems.Clear()
        MySender.MenuAddToEndArea.DropDownItems.Clear()
        MySender.MenuAddToFilter.DropDownItems.Clear()
        MySender.MenuAddToMeasureArea.DropDownItems.Clear()

        ' With no selection nothing is offered. The Return skips the closing pass, leaving all
        ' entries disabled and all lists closed to drops.
        If MyData Is Nothing Then
            Return
        End If

        mnu = Nothing

        ' Select Case True runs the first case whose condition is True. GetType Is compares exact
        ' runtime types, so an instance of a subclass of Member, Level, Measure, NamedSet or
        ' CalculatedSet matches no case and falls through to the closing pass with empty submenus.
        Select Case True

            Case MyData.GetType Is GetType(Member)
                ' A time-dimension member is a candidate for the start and end member areas. The
                ' filter is offered only if one of those two checks sets FilterAllowed and the
                ' filter checks further down also pass.
                If CType(MyData, Member).Dimension.IsTimeDimension Then
                    FilterAllowed = False

                    ' An occupied start area accepts nothing more. The member may still reach the
                    ' filter if IsSameFamily says it does not belong with the start area's
                    ' contents.
                    If StartMemberData.Items.Count > 0 Then
                        StartMemberData.AllowDrop = False
                        MySender.MenuAddToStartArea.Enabled = False
                        MySender.MenuAddToStartArea.Tag = Nothing
                        If Not StartMemberData.IsSameFamily(CType(MyData, Member)) Then
                            FilterAllowed = True
                        End If
                    Else
                        ' With an empty start area, the member is refused there if the end area
                        ' already holds it, or if the end area is occupied and IsSameFamily
                        ' reports a different family. Otherwise start is offered and the filter
                        ' becomes possible.
                        ExcludedByEnd = False
                        If EndMemberData.Items.Count > 0 Then
                            ExcludedByEnd = EndMemberData.Contains(CType(MyData, Member).UniqueName)
                            If Not ExcludedByEnd Then
                                ExcludedByEnd = Not EndMemberData.IsSameFamily(CType(MyData, Member))
                            End If
                        End If
                        If Not ExcludedByEnd Then
                            StartMemberData.AllowDrop = True
                            MySender.MenuAddToStartArea.Enabled = True
                            MySender.MenuAddToStartArea.Tag = MyData
                            FilterAllowed = True
                        End If
                    End If

                    ' The end area mirrors the start logic with the roles swapped. Example: start
                    ' holds member A, end is empty, and member B of the same family is picked. The
                    ' start block offers nothing and leaves FilterAllowed False; here B is not in
                    ' start and is the same family, so end is offered and FilterAllowed turns
                    ' True.
                    If EndMemberData.Items.Count > 0 Then
                        EndMemberData.AllowDrop = False
                        MySender.MenuAddToEndArea.Enabled = False
                        MySender.MenuAddToEndArea.Tag = Nothing
                        If Not EndMemberData.IsSameFamily(CType(MyData, Member)) Then
                            FilterAllowed = True
                        End If
                    Else
                        ExcludedByStart = False
                        If StartMemberData.Items.Count > 0 Then
                            ExcludedByStart = StartMemberData.Contains(CType(MyData, Member).UniqueName)
                            If Not ExcludedByStart Then
                                ExcludedByStart = Not StartMemberData.IsSameFamily(CType(MyData, Member))
                            End If
                        End If
                        If Not ExcludedByStart Then
                            EndMemberData.AllowDrop = True
                            MySender.MenuAddToEndArea.Enabled = True
                            MySender.MenuAddToEndArea.Tag = MyData
                            FilterAllowed = True
                        End If
                    End If

                    ' Even when allowed so far, the filter is refused if it already holds this
                    ' exact member or if IsSameFamily reports the member belongs with the filter's
                    ' contents.
                    If FilterAllowed Then
                        InFilter = False
                        InFilter = FilterData.Contains(CType(MyData, Member).UniqueName)
                        If InFilter Then
                            FilterAllowed = False
                        Else
                            FilterAllowed = Not FilterData.IsSameFamily(CType(MyData, Member))
                        End If
                    End If

                    If FilterAllowed Then
                        FilterData.AllowDrop = True
                        MySender.MenuAddToFilter.Enabled = True
                        MySender.MenuAddToFilter.Tag = MyData
                        mnu = New ToolStripMenuItem(CType(MyData, Member).Caption, Nothing, AddressOf OnMenuAddToFilter)
                        mnu.Tag = MyData
                        MySender.MenuAddToFilter.DropDownItems.Add(mnu)
                    End If

                    ' Enabled on start and end was set above only as a marker of acceptance. Here
                    ' it decides whether a caption entry wired to OnMenuAddToStartMember or
                    ' OnMenuAddToEndMember is added, and the closing pass then derives Enabled
                    ' again from that entry.
                    If MySender.MenuAddToStartArea.Enabled Then
                        mnu = New ToolStripMenuItem(CType(MyData, Member).Caption, Nothing, AddressOf OnMenuAddToStartMember)
                        mnu.Tag = MyData
                        MySender.MenuAddToStartArea.DropDownItems.Add(mnu)
                    End If

                    If MySender.MenuAddToEndArea.Enabled Then
                        mnu = New ToolStripMenuItem(CType(MyData, Member).Caption, Nothing, AddressOf OnMenuAddToEndMember)
                        mnu.Tag = MyData
                        MySender.MenuAddToEndArea.DropDownItems.Add(mnu)
                    End If

                Else
                    ' For a non-time member, both names come from its level. An empty name on
                    ' either ends the call with nothing offered and all drops closed.
                    DimensionName = ""
                    HierarchyName = ""
                    DimensionName = CType(MyData, Member).Level.Dimension.UniqueName
                    HierarchyName = CType(MyData, Member).Level.Hierarchy.UniqueName

                    If DimensionName = "" Then
                        Return
                    End If
                    If HierarchyName = "" Then
                        Return
                    End If

                    ' A member already in the filter or in the rows gets no menu at all, because
                    ' the call returns before the closing pass.
                    Contained = False
                    Contained = FilterData.Contains(CType(MyData, Member).UniqueName)
                    If Contained Then
                        Return
                    End If

                    Contained = False
                    Contained = RowData.Contains(CType(MyData, Member).UniqueName)
                    If Contained Then
                        Return
                    End If

                    ' The arrays are reset so that a Nothing left after GetDimensions marks an
                    ' area with no dimensions. That choice selects one of the four branches below.
                    RowDimensions = Nothing
                    RowHierarchies = Nothing
                    FilterDimensions = Nothing
                    FilterHierarchies = Nothing
                    RowData.GetDimensions(RowDimensions, RowHierarchies)
                    FilterData.GetDimensions(FilterDimensions, FilterHierarchies)

                    ExtendRows = False
                    FilterMember = False
                    NoRowDimensions = RowDimensions Is Nothing
                    NoFilterDimensions = FilterDimensions Is Nothing

                    If NoRowDimensions AndAlso NoFilterDimensions Then
                        ' Rows can be expanded only for a member with children while the rows list
                        ' is empty; PrepareExtendedMemberMenuExternal fills the rows submenu. When
                        ' neither area reports dimensions, the filter is always offered.
                        ExtendRows = CType(MyData, Member).ChildCount > 0 AndAlso RowData.Items.Count <= 0
                        FilterMember = True

                        If ExtendRows Then
                            PrepareExtendedMemberMenuExternal(CType(MyData, Member), MySender.MenuAddToRows)
                        End If

                        If FilterMember Then
                            FilterData.AllowDrop = True
                            MySender.MenuAddToFilter.Enabled = True
                            MySender.MenuAddToFilter.Tag = MyData
                            mnu = New ToolStripMenuItem(CType(MyData, Member).Caption, Nothing, AddressOf OnMenuAddToFilter)
                            mnu.Tag = MyData
                            MySender.MenuAddToFilter.DropDownItems.Add(mnu)
                        End If

                    ElseIf NoRowDimensions AndAlso Not NoFilterDimensions Then
                        ' Rows hold no dimensions but the filter does, so only the filter scan can
                        ' change the defaults set here.
                        ExtendRows = CType(MyData, Member).ChildCount > 0 AndAlso RowData.Items.Count <= 0
                        FilterMember = True

                        ' The first filter entry on the same dimension that matches a rule
                        ' decides. If that dimension is [Measures], neither rows nor filter is
                        ' offered. If the hierarchy also matches, rows expansion is dropped but
                        ' the filter stays offered. A match on the dimension alone keeps scanning.
                        ' Example: the filter holds dimension D with hierarchy H1 and the member
                        ' is from D.H2, so nothing is decided and both options remain.
                        If FilterDimensions IsNot Nothing AndAlso FilterDimensions.Length > 0 Then
                            For i = FilterDimensions.GetLowerBound(0) To FilterDimensions.GetUpperBound(0)
                                If FilterDimensions(i).Equals(DimensionName) Then
                                    If FilterDimensions(i).Equals("[Measures]") Then
                                        ExtendRows = False
                                        FilterMember = False
                                        Exit For
                                    ElseIf FilterHierarchies(i).Equals(HierarchyName) Then
                                        ExtendRows = False
                                        FilterMember = True
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        If ExtendRows Then
                            PrepareExtendedMemberMenuExternal(CType(MyData, Member), MySender.MenuAddToRows)
                        End If

                        If FilterMember Then
                            FilterData.AllowDrop = True
                            MySender.MenuAddToFilter.Enabled = True
                            MySender.MenuAddToFilter.Tag = MyData
                            mnu = New ToolStripMenuItem(CType(MyData, Member).Caption, Nothing, AddressOf OnMenuAddToFilter)
                            mnu.Tag = MyData
                            MySender.MenuAddToFilter.DropDownItems.Add(mnu)
                        End If

                    ElseIf Not NoRowDimensions AndAlso NoFilterDimensions Then
                        ' The filter holds no dimensions but the rows do, so only the rows scan
                        ' can change the defaults set here.
                        ExtendRows = CType(MyData, Member).ChildCount > 0 AndAlso RowData.Items.Count <= 0
                        FilterMember = True

                        ' A rows entry with the same dimension and hierarchy removes the filter
                        ' option. ExtendRows keeps the value computed above, because (ExtendRows =
                        ' True) equals ExtendRows.
                        If RowDimensions IsNot Nothing AndAlso RowDimensions.Length > 0 Then
                            For i = RowDimensions.GetLowerBound(0) To RowDimensions.GetUpperBound(0)
                                If RowDimensions(i).Equals(DimensionName) AndAlso RowHierarchies(i).Equals(HierarchyName) Then
                                    ExtendRows = (ExtendRows = True)
                                    FilterMember = False
                                    Exit For
                                End If
                            Next
                        End If

                        If ExtendRows Then
                            PrepareExtendedMemberMenuExternal(CType(MyData, Member), MySender.MenuAddToRows)
                        End If

                        If FilterMember Then
                            FilterData.AllowDrop = True
                            MySender.MenuAddToFilter.Enabled = True
                            MySender.MenuAddToFilter.Tag = MyData
                            mnu = New ToolStripMenuItem(CType(MyData, Member).Caption, Nothing, AddressOf OnMenuAddToFilter)
                            mnu.Tag = MyData
                            MySender.MenuAddToFilter.DropDownItems.Add(mnu)
                        End If

                    ElseIf Not NoRowDimensions AndAlso Not NoFilterDimensions Then
                        ' Both areas hold dimensions. The rows scan runs first, and the filter
                        ' scan after it can only narrow the result.
                        ExtendRows = CType(MyData, Member).ChildCount > 0 AndAlso RowData.Items.Count <= 0
                        FilterMember = True

                        If RowDimensions IsNot Nothing AndAlso RowDimensions.Length > 0 Then
                            For i = RowDimensions.GetLowerBound(0) To RowDimensions.GetUpperBound(0)
                                If RowDimensions(i).Equals(DimensionName) AndAlso RowHierarchies(i).Equals(HierarchyName) Then
                                    ExtendRows = (ExtendRows = True)
                                    FilterMember = False
                                    Exit For
                                End If
                            Next
                        End If

                        If FilterDimensions IsNot Nothing AndAlso FilterDimensions.Length > 0 Then
                            For i = FilterDimensions.GetLowerBound(0) To FilterDimensions.GetUpperBound(0)
                                If FilterDimensions(i).Equals(DimensionName) Then
                                    If FilterDimensions(i).Equals("[Measures]") Then
                                        ExtendRows = False
                                        FilterMember = False
                                        Exit For
                                    ElseIf FilterHierarchies(i).Equals(HierarchyName) Then
                                        ExtendRows = False
                                        ' A same-hierarchy match in the filter keeps whatever the
                                        ' rows scan left in FilterMember, because (FilterMember =
                                        ' True) equals FilterMember. A [Measures] match above
                                        ' still clears both options.
                                        FilterMember = (FilterMember = True)
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        If ExtendRows Then
                            PrepareExtendedMemberMenuExternal(CType(MyData, Member), MySender.MenuAddToRows)
                        End If

                        If FilterMember Then
                            FilterData.AllowDrop = True
                            MySender.MenuAddToFilter.Enabled = True
                            MySender.MenuAddToFilter.Tag = MyData
                            mnu = New ToolStripMenuItem(CType(MyData, Member).Caption, Nothing, AddressOf OnMenuAddToFilter)
                            mnu.Tag = MyData
                            MySender.MenuAddToFilter.DropDownItems.Add(mnu)
                        End If
                    End If
                End If

            ' Levels of time dimensions get nothing. Other levels need an empty rows list, at
            ' least one member, and the level not already in rows; any failed test exits to the
            ' closing pass with empty submenus.
            Case MyData.GetType Is GetType(Level)
                LevelInRows = False
                If Not CType(MyData, Level).Dimension.IsTimeDimension Then
                    If RowData.Items.Count > 0 Then
                        Exit Select
                    End If

                    If CType(MyData, Level).MemberCount <= 0 Then
                        Exit Select
                    End If

                    LevelInRows = RowData.Contains(CType(MyData, Level).UniqueName)
                    If LevelInRows Then
                        Exit Select
                    End If

                    ExtendLevel = True
                    ' When the filter is occupied, the level is refused if a filter entry shares
                    ' its dimension and that dimension is [Measures], or shares both dimension and
                    ' hierarchy. A match on the dimension alone keeps scanning. Empty names return
                    ' early with all drops closed.
                    If FilterData.Items.Count > 0 Then
                        LevelDimension = ""
                        LevelHierarchy = ""
                        LevelDimension = CType(MyData, Level).Dimension.UniqueName
                        LevelHierarchy = CType(MyData, Level).Hierarchy.UniqueName

                        If LevelDimension = "" Then
                            Return
                        End If
                        If LevelHierarchy = "" Then
                            Return
                        End If

                        FilterDimensionNames = Nothing
                        FilterHierarchyNames = Nothing
                        FilterData.GetDimensions(FilterDimensionNames, FilterHierarchyNames)

                        If FilterDimensionNames IsNot Nothing AndAlso FilterDimensionNames.Length > 0 Then
                            For Index = FilterDimensionNames.GetLowerBound(0) To FilterDimensionNames.GetUpperBound(0)
                                If FilterDimensionNames(Index).Equals(LevelDimension) Then
                                    If FilterDimensionNames(Index).Equals("[Measures]") Then
                                        ExtendLevel = False
                                        Exit For
                                    ElseIf FilterHierarchyNames(Index).Equals(LevelHierarchy) Then
                                        ExtendLevel = False
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If

                    ' Here PrepareExtendedMemberMenuExternal receives the Level, whereas the
                    ' member branches pass the Member. The rows entry ends enabled only if this
                    ' call adds submenu items.
                    If ExtendLevel Then
                        PrepareExtendedMemberMenuExternal(CType(MyData, Level), MySender.MenuAddToRows)
                    End If
                End If

            ' The measure area takes a single measure. A caption entry wired to OnMenuAddToMeasure
            ' is added only while the area is empty.
            Case MyData.GetType Is GetType(Measure)
                If MeasureData.Items.Count = 0 Then
                    mnu = New ToolStripMenuItem(CType(MyData, Measure).Caption, Nothing, AddressOf OnMenuAddToMeasure)
                    mnu.Tag = MyData
                    MySender.MenuAddToMeasureArea.DropDownItems.Add(mnu)
                End If

            ' Named and calculated sets are offered for rows only while the rows list is empty,
            ' each through OnMenuAddToRow with the set object as its Tag.
            Case MyData.GetType Is GetType(NamedSet)
                If RowData.Items.Count > 0 Then
                    Exit Select
                End If
                MyNamedSet = CType(MyData, NamedSet)
                mnu = New ToolStripMenuItem(MyNamedSet.Caption, Nothing, AddressOf OnMenuAddToRow)
                mnu.Tag = MyNamedSet
                MySender.MenuAddToRows.DropDownItems.Add(mnu)

            Case MyData.GetType Is GetType(CalculatedSet)
                If RowData.Items.Count > 0 Then
                    Exit Select
                End If
                MyCalculatedSet = CType(MyData, CalculatedSet)
                mnu = New ToolStripMenuItem(MyCalculatedSet.Caption, Nothing, AddressOf OnMenuAddToRow)
                mnu.Tag = MyCalculatedSet
                MySender.MenuAddToRows.DropDownItems.Add(mnu)

        End Select

        ' The final enabled state comes only from the submenus and overrides any Enabled value set
        ' in the branches, so an entry with no submenu items cannot be chosen.
        MySender.MenuAddToRows.Enabled = (MySender.MenuAddToRows.DropDownItems.Count > 0)
        MySender.MenuAddToStartArea.Enabled = (MySender.MenuAddToStartArea.DropDownItems.Count > 0)
        MySender.MenuAddToEndArea.Enabled = (MySender.MenuAddToEndArea.DropDownItems.Count > 0)
        MySender.MenuAddToFilter.Enabled = (MySender.MenuAddToFilter.DropDownItems.Count > 0)
        MySender.MenuAddToMeasureArea.Enabled = (MySender.MenuAddToMeasureArea.DropDownItems.Count > 0)

        ' The drop flags copy the menu state and discard the interim AllowDrop values set in the
        ' branches, so a drag is accepted exactly where the menu offers a target.
        RowData.AllowDrop = MySender.MenuAddToRows.Enabled
        StartMemberData.AllowDrop = MySender.MenuAddToStartArea.Enabled
        EndMemberData.AllowDrop = MySender.MenuAddToEndArea.Enabled
        MeasureData.AllowDrop = MySender.MenuAddToMeasureArea.Enabled
        FilterData.AllowDrop = MySender.MenuAddToFilter.Enabled
    End Sub

#End Region
End Class
