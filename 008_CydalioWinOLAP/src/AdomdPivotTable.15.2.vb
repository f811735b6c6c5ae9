' Renders an ADOMD.NET cell set into the grid as a nested pivot: column-axis members fill header
' rows, row-axis members fill header columns, and the corner between them gets level or hierarchy
' captions. The sealed override runs in fixed phases per axis. A walk over the axis positions
' writes captions, styles and user data cell by cell. A scan compares spans and display captions
' to build merged PivotRange objects. Restyling passes then rewrite cells according to the runtime
' type of their user data, and hiding passes drop columns or rows that only repeat a parent
' caption. The user data left in each cell, whether a raw Ado.Member, a PivotMember or a
' PivotWithMember, is the state that links these phases, so a change to what one phase stores
' changes how every later phase treats the cell.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Ado = Microsoft.AnalysisServices.AdomdClient
Imports Conn = Cydalio.Connectors.Olap

''' <summary>
''' Pivot table over ADOMD.NET cell sets. Its pivot display override is sealed.
''' </summary>
Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "   Display Results in Pivot Format (Nested Rows and Columns)"
    ''' <summary>
    ''' Lays out the cell set's column and row axes as nested header cells, merges repeated
    ''' parent captions into ranges, styles and hides header cells, and fills the corner with
    ''' level and hierarchy captions. Column-axis levels occupy header rows, and row-axis levels
    ''' occupy header columns.
    ''' </summary>
    Protected NotOverridable Overrides Sub DisplayResultsPivot(Optional ByVal IsInternalQuery As Boolean = False)
        ' ColumnsAxis always comes from axis 0. RowsAxis is only assigned when the cell set has a
        ' second axis, and it is only read inside that block.
        Dim ColumnsAxis As Ado.Axis
        Dim RowsAxis As Ado.Axis
        ' startCol and startRow mark where results begin. The header area lies in the columns
        ' before startCol and the rows before startRow, and the corner caption row is startRow -
        ' 1. iCol and iRow serve first as position counters in the walks and are then rebound as
        ' loop variables in every scan, so their values after one phase mean nothing to the next.
        Dim startCol As Integer, startRow As Integer, iCol As Integer, iRow As Integer
        Dim level As Conn.Level
        ' lvl has two roles. In each walk it is the pivot level of the current member. In the
        ' later For Each lvl loops it is rebound as the loop variable, which overwrites whatever
        ' the walk left in it.
        Dim lvl As PivotLevel
        ' The style names cross the axes. The FixedRowHeader pair styles column-axis header cells
        ' and the corner captions, and the FixedColumnHeader pair styles row-axis header cells.
        ' Editing one of these styles therefore changes the other axis's area.
        Dim colHeadStyle As CellStyle, colHeadStyleParent As CellStyle
        Dim rowHeadStyle As CellStyle, rowHeadStyleParent As CellStyle
        Dim bIsMeasureExists As Boolean
        ' bFormattingDone is reset for each member. It becomes True only for members whose pivot
        ' level lies on a visible hierarchy, and it selects which of the two formatting blocks
        ' after the level branches handles the member.
        Dim bFormattingDone As Boolean
        ' oResultRange is reused. During the walks it holds the provisional range of a level with
        ' children, and during the merge scans it holds each candidate merged range.
        Dim oResultRange As PivotRange
        Dim cMem As PivotMember
        Dim pMember As Ado.Member
        Dim cMember As PivotWithMember
        Dim oCube As Conn.Cube
        ' The parent walks step one ancestor up for each entry of lvlParents, so they pair list
        ' entries with ancestors in the list's order.
        Dim lvlParents As List(Of PivotLevel)
        Dim lvlChildren As List(Of PivotLevel)
        Dim iPrevCol As Integer, iPrevRow As Integer
        Dim iIndex As Integer
        Dim oResultRanges As PivotRanges
        Dim iLastLevel As Integer
        ' iSpanEnd marks the first column, or row, after the run being handled. iSpan is the run
        ' width at the current level, iNextSpan is the run width at a deeper level, and iNext
        ' steps through those deeper levels.
        Dim iSpanEnd As Integer, iSpan As Integer, iNextSpan As Integer, iNext As Integer
        Dim sCaption As String
        Dim bAllMatch As Boolean
        ' oUserData holds a cell's user data for the restyle and hide passes. Those passes branch
        ' on its exact runtime type, so only a raw Ado.Member or a PivotMember matches, and a
        ' PivotWithMember matches neither.
        Dim oUserData As Object
        Dim hMember As Ado.Member
        Dim oPivotMember As PivotMember
        Dim oFoundRange As PivotRange
        Dim oCellRange As CellRange
        ' parentMembers receives the connector-side ancestor chain of a row member. It is only
        ' used when the member's own parent is a root that sits off the expected level.
        Dim parentMembers As List(Of Conn.Member)
        Dim sHierarchy As Conn.Hierarchy
        Dim sMember As String
        Dim hierarchyMember As Ado.Member
        ' iCounter walks the corner columns 0 to startCol - 1 when the captions are filled.
        ' Together with iCounter1 it also walks the rows above the caption row.
        Dim iCounter As Integer, iCounter1 As Integer

        ' Everything from ResetDisplay through FinishDisplay lies inside this Try. A failure at
        ' any step, including the style lookups, goes to the Catch, which skips the
        ' post-processing calls.
        Try
            Me.ResetDisplay()
            ' Both exits happen before BeginDisplay, so no FinishDisplay is owed, although the
            ' grid has already been reset.
            If mvarCellSet Is Nothing Then Exit Sub
            ' With no axes there is nothing to lay out. With at least one axis, axis 0 is read at
            ' once, and axis 1 is only read further down when Count is greater than 1.
            If mvarCellSet.Axes.Count <= 0 Then Exit Sub

            ' Axis 0 is the column axis and axis 1 the row axis, as in ADOMD.NET cell sets.
            ColumnsAxis = CType(mvarCellSet.Axes(0), Ado.Axis)

            'formatting row headers just like datagrids
            If Me.Styles("FixedRowHeaderStyle") Is Nothing Then
                InitializeStyles()
            End If
            ' This style is applied to the column-axis member cells, to the corner captions and to
            ' the rows above the caption row, so a change to it shows in all three areas.
            rowHeadStyle = CType(Me.Styles("FixedRowHeaderStyle"), CellStyle)

            ' Each style is checked on its own, so any one missing style triggers
            ' InitializeStyles before its cast.
            If Me.Styles("FixedRowHeaderStyleParent") Is Nothing Then
                InitializeStyles()
            End If
            ' The parent variant is applied only later, to merged ranges whose data is a
            ' PivotMember and to PivotMember cells found without an explicit style.
            rowHeadStyleParent = CType(Me.Styles("FixedRowHeaderStyleParent"), CellStyle)

            If Me.Styles("FixedColumnHeaderStyle") Is Nothing Then
                InitializeStyles()
            End If
            colHeadStyle = CType(Me.Styles("FixedColumnHeaderStyle"), CellStyle)

            If Me.Styles("FixedColumnHeaderStyleParent") Is Nothing Then
                InitializeStyles()
            End If
            colHeadStyleParent = CType(Me.Styles("FixedColumnHeaderStyleParent"), CellStyle)

            'set header image alignment
            rowHeadStyle.ImageAlign = ImageAlignEnum.LeftCenter
            ' ImageAlign is set on the named styles themselves, so the alignment applies to every
            ' cell that carries them, not just to the cells written in this call.
            rowHeadStyleParent.ImageAlign = ImageAlignEnum.LeftCenter

            colHeadStyle.ImageAlign = ImageAlignEnum.RightCenter
            colHeadStyleParent.ImageAlign = ImageAlignEnum.RightCenter

            ' Paired with FinishDisplay at the end of the Try and in the Catch.
            Me.Query.BeginDisplay()

            level = Nothing
            ' The display offsets come from the control. The corner block at the end relies on
            ' them: it writes captions at row startRow - 1 and styles the rows above that across
            ' columns 0 to startCol - 1.
            startRow = Me.StartDisplayAtRow
            startCol = Me.StartDisplayAtColumn
            lvl = Nothing

            ' The flag starts False so that a pivot with no with-members at all skips every
            ' calculated-member lookup without querying the collection.
            bIsMeasureExists = False
            ' IsContainType is only asked when at least one with-member exists.
            ' bIsMeasureExists then gates every calculated-member lookup below.
            If Me.Pivot.PivotWithMembers.Count > 0 Then
                bIsMeasureExists = Me.Pivot.PivotWithMembers.IsContainType(PivotWithMemberType.Measure)
            End If

            ' Positions fill consecutive columns from here, one per position. The merging and
            ' hiding loops later scan ColumnCount columns starting at startCol.
            iCol = Me.Pivot.ResultStartsAtColumn(True)

            ' Only pivots with header members get the nested layout with merging and hiding.
            ' Otherwise DisplayColumnAxisSimple handles axis 0 on its own.
            If Me.Pivot.HasPivotHeaderMembers Then
                ' Each position becomes one grid column. Its members, one per hierarchy on the
                ' axis, are written into that column at the rows of their levels.
                For Each pos As Ado.Position In ColumnsAxis.Positions
                    For Each member As Ado.Member In pos.Members
                        ' GetColumnLevel maps the member's level name to a pivot level. When it
                        ' returns Nothing, the member's row comes from GetPivotHeaderColumn
                        ' instead, and the member goes straight to the raw-member formatting.
                        lvl = CType(Me.Pivot.GetColumnLevel(member.LevelName), PivotLevel)
                        bFormattingDone = False
                        If lvl IsNot Nothing Then
                            ' On this axis a level's Index is a grid row. The same property is
                            ' used as a grid column on the row axis.
                            iRow = lvl.Index
                            ' A member of a hidden hierarchy skips the level branches entirely.
                            ' bFormattingDone stays False for it, so it receives the drilled,
                            ' collapsed or leaf formatting below.
                            If lvl.PivotHierarchy.IsVisible Then
                                ' For the top level, its caption is repeated into every child
                                ' level row of this column. A range from this row to the last
                                ' child row is recorded with the member as its data. The
                                ' member's own cell is filled after these branches.
                                If lvl.Parent Is Nothing AndAlso lvl.Child IsNot Nothing Then
                                    'Top most Level Having Children levels under it
                                    oResultRange = New PivotRange(iRow, iRow, iCol, iCol)
                                    ' With an empty Children list the range stays a single cell at
                                    ' the level's own row, and it is still added to
                                    ' HeaderPivotRanges.
                                    lvlChildren = lvl.Children
                                    If lvlChildren.Count > 0 Then
                                        For Each lvlChild As PivotLevel In lvlChildren
                                            ' Top-level captions are repeated into every child
                                            ' level, so the merging pass can later join them
                                            ' when spans and captions agree.
                                            SetData(lvlChild.Index, iCol, member.Name)
                                            SetCellStyle(lvlChild.Index, iCol, rowHeadStyle)
                                            ' A new PivotMember is built for each child cell, each
                                            ' carrying the top level's Level, unique name and
                                            ' caption. Later passes can then recognise these cells
                                            ' as repeated parent captions rather than as members
                                            ' of their own.
                                            cMem = New PivotMember(member.UniqueName, member.Name, PivotAxisIndex.Column, CType(lvl.Level, Conn.Level))
                                            cMem.AdomdMember = member
                                            SetUserData(lvlChild.Index, iCol, cMem)
                                            ' EndRow follows the children in list order. Example:
                                            ' a top level at row 0 with children at rows 1 and 2
                                            ' ends the range at row 2.
                                            oResultRange.EndRow = lvlChild.Index
                                        Next lvlChild
                                    End If
                                    oResultRange.Data = member
                                    oResultRange.Value = member.Name
                                    Me.HeaderPivotRanges.Add(oResultRange)

                                ElseIf lvl.Child Is Nothing AndAlso lvl.Parent IsNot Nothing Then
                                    ' A leaf level receives its ancestors' captions in its
                                    ' parent-level rows. It never repeats its own caption
                                    ' downward, because it has no child rows.
                                    lvlParents = lvl.Parents
                                    If lvlParents.Count > 0 Then
                                        ' Relies on the previous position having been written
                                        ' to column iCol - 1. iCol advances by exactly one per
                                        ' position, so that column always holds the preceding
                                        ' position. Copying data, display style and user data
                                        ' keeps repeated parents identical, and the caption
                                        ' comparison in the merging pass below depends on
                                        ' that.
                                        If member.ParentSameAsPrevious Then
                                            'parent captions are repeated from the previous column
                                            iPrevCol = iCol - 1
                                            For Each lvlPrnt As PivotLevel In lvlParents
                                                SetData(lvlPrnt.Index, iCol, GetData(lvlPrnt.Index, iPrevCol))
                                                SetCellStyle(lvlPrnt.Index, iCol, GetCellStyleDisplay(lvlPrnt.Index, iPrevCol))
                                                SetUserData(lvlPrnt.Index, iCol, GetUserData(lvlPrnt.Index, iPrevCol))
                                            Next lvlPrnt
                                        Else
                                            ' Each parent level takes one step up from the
                                            ' previous ancestor, and climbs a second time when
                                            ' that step does not land on the level's unique
                                            ' name. After the second climb the level is not
                                            ' checked again, so whatever ancestor was reached is
                                            ' written at cpLvl.
                                            pMember = Nothing
                                            ' When every step lands on the matching level, entry k
                                            ' of lvlParents receives the ancestor k + 1
                                            ' generations up. The first entry gets member.Parent,
                                            ' the second gets that member's parent, and so on.
                                            For Each cpLvl As PivotLevel In lvlParents
                                                If pMember Is Nothing Then
                                                    pMember = member.Parent
                                                    If pMember IsNot Nothing Then
                                                        ' Level identity is tested by comparing the ADOMD
                                                        ' level name with the connector level's unique name
                                                        ' as strings.
                                                        If Not pMember.LevelName = CType(cpLvl.Level, Conn.Level).UniqueName Then
                                                            pMember = pMember.Parent
                                                            If pMember IsNot Nothing Then
                                                                ' Here member.Parent sits off the expected level but
                                                                ' has a parent of its own. Every parent level deeper
                                                                ' than that grandparent gets the immediate parent's
                                                                ' caption. Example: a grandparent at depth 1 and
                                                                ' parent levels at depths 1, 2 and 3 give levels 2
                                                                ' and 3 the parent's name.
                                                                For iIndex = 0 To lvlParents.Count - 1
                                                                    If CType(lvlParents(iIndex).Level, Conn.Level).Depth > pMember.LevelDepth Then
                                                                        SetData(lvlParents(iIndex).Index, iCol, member.Parent.Name)
                                                                        SetCellStyle(lvlParents(iIndex).Index, iCol, rowHeadStyle)
                                                                        ' The PivotMember carries the parent's unique name
                                                                        ' and caption. Its AdomdMember is the position's own
                                                                        ' member, not the parent, and the same holds for
                                                                        ' every parent cell written in this walk.
                                                                        cMem = New PivotMember(member.Parent.UniqueName, member.Parent.Name, PivotAxisIndex.Column, CType(lvlParents(iIndex).Level, Conn.Level))
                                                                        cMem.AdomdMember = member
                                                                        SetUserData(lvlParents(iIndex).Index, iCol, cMem)
                                                                    End If
                                                                Next iIndex
                                                            End If
                                                            ' Cleared so that nothing more is written for this
                                                            ' cpLvl. The next parent level starts the walk again
                                                            ' from member.Parent.
                                                            pMember = Nothing
                                                        End If
                                                    End If
                                                Else
                                                    ' Later parent levels continue from the ancestor
                                                    ' reached for the previous level. One extra climb
                                                    ' for an earlier level therefore shifts the pairing
                                                    ' for every level after it.
                                                    pMember = pMember.Parent
                                                    If pMember IsNot Nothing AndAlso Not pMember.LevelName = CType(cpLvl.Level, Conn.Level).UniqueName Then
                                                        pMember = pMember.Parent
                                                    End If
                                                End If

                                                ' pMember is Nothing here when the chain ran out
                                                ' above the member, or when the off-level path
                                                ' cleared it. In that case this parent level's cell
                                                ' keeps whatever it held before.
                                                If pMember IsNot Nothing Then
                                                    SetData(cpLvl.Index, iCol, pMember.Name)
                                                    SetCellStyle(cpLvl.Index, iCol, rowHeadStyle)
                                                    ' The PivotMember is bound to cpLvl's Level, not to
                                                    ' the member's own level, so later level checks
                                                    ' compare it against the parent level it fills.
                                                    cMem = New PivotMember(pMember.UniqueName, pMember.Name, PivotAxisIndex.Column, CType(cpLvl.Level, Conn.Level))
                                                    cMem.AdomdMember = member
                                                    SetUserData(cpLvl.Index, iCol, cMem)
                                                End If
                                            Next cpLvl
                                        End If
                                    End If

                                ElseIf lvl.Parent IsNot Nothing AndAlso lvl.Child IsNot Nothing Then
                                    ' An intermediate level runs both halves in order: first the
                                    ' parent captions above it, then its own caption into the
                                    ' child levels below it.
                                    lvlParents = lvl.Parents
                                    If lvlParents.Count > 0 Then
                                        ' Same copy from column iCol - 1 as for the leaf
                                        ' level, so repeated parents stay identical for
                                        ' merging.
                                        If member.ParentSameAsPrevious Then
                                            iPrevCol = iCol - 1
                                            For Each lvlPrnt As PivotLevel In lvlParents
                                                SetData(lvlPrnt.Index, iCol, GetData(lvlPrnt.Index, iPrevCol))
                                                SetCellStyle(lvlPrnt.Index, iCol, GetCellStyleDisplay(lvlPrnt.Index, iPrevCol))
                                                SetUserData(lvlPrnt.Index, iCol, GetUserData(lvlPrnt.Index, iPrevCol))
                                            Next lvlPrnt
                                        Else
                                            'For intermediate levels insert the grand parent captions
                                            pMember = Nothing
                                            ' Unlike the leaf branch, this walk has no fallback
                                            ' for an off-level parent. The first step and each
                                            ' later step climb at most two generations and write
                                            ' whatever ancestor they reach.
                                            For Each cpLvl As PivotLevel In lvlParents
                                                If pMember Is Nothing Then
                                                    pMember = member.Parent
                                                    If pMember IsNot Nothing AndAlso Not pMember.LevelName = CType(cpLvl.Level, Conn.Level).UniqueName Then
                                                        pMember = pMember.Parent
                                                    End If
                                                Else
                                                    pMember = pMember.Parent
                                                    If pMember IsNot Nothing AndAlso Not pMember.LevelName = CType(cpLvl.Level, Conn.Level).UniqueName Then
                                                        pMember = pMember.Parent
                                                    End If
                                                End If

                                                If pMember IsNot Nothing Then
                                                    SetData(cpLvl.Index, iCol, pMember.Name)
                                                    SetCellStyle(cpLvl.Index, iCol, rowHeadStyle)
                                                    cMem = New PivotMember(pMember.UniqueName, pMember.Name, PivotAxisIndex.Column, CType(cpLvl.Level, Conn.Level))
                                                    cMem.AdomdMember = member
                                                    SetUserData(cpLvl.Index, iCol, cMem)
                                                End If
                                            Next cpLvl
                                        End If
                                    End If

                                    ' An intermediate level both receives its ancestors'
                                    ' captions above and repeats its own caption into the
                                    ' child level rows below, recording a range for it.
                                    lvlChildren = lvl.Children
                                    If lvlChildren.Count > 0 Then
                                        ' This range starts at the intermediate level's own row
                                        ' and is extended to its deepest child row, the same way
                                        ' the top-level range is.
                                        oResultRange = New PivotRange(iRow, iRow, iCol, iCol)
                                        For Each lvlChild As PivotLevel In lvlChildren
                                            SetData(lvlChild.Index, iCol, member.Name)
                                            SetCellStyle(lvlChild.Index, iCol, rowHeadStyle)
                                            cMem = New PivotMember(member.UniqueName, member.Name, PivotAxisIndex.Column, CType(lvl.Level, Conn.Level))
                                            cMem.AdomdMember = member
                                            SetUserData(lvlChild.Index, iCol, cMem)
                                            oResultRange.EndRow = lvlChild.Index
                                        Next lvlChild
                                        oResultRange.Data = member
                                        oResultRange.Value = member.Name
                                        ' Both the top-level and the intermediate branches add
                                        ' ranges here. A range added during the walk therefore
                                        ' means some member sat on a visible level that has a
                                        ' child level.
                                        Me.HeaderPivotRanges.Add(oResultRange)
                                    End If

                                ElseIf lvl.Parent Is Nothing AndAlso lvl.Child Is Nothing AndAlso Not member.LevelName = "[Measures].[MeasuresLevel]" AndAlso member.ChildCount > 0 Then
                                    'A single level heading
                                    SetData(lvl.Index, iCol, member.Name)
                                    ' Only members with children get a caption and the collapsed
                                    ' style in this branch. A leaf on such a lone level gets no
                                    ' caption here, so the later block writes its plain name into
                                    ' the still-empty cell.
                                    ApplyPivotStyle(lvl.Index, iCol, Me.Report.PivotStyles(cPivotStyleType.CollapsedMember))
                                End If

                                ' Set for every member of a visible hierarchy, even when no
                                ' branch above matched. The branch below therefore only
                                ' handles members with no pivot level or on a hidden
                                ' hierarchy.
                                bFormattingDone = True
                            End If
                        Else
                            ' On the column axis levels are laid out in rows, so this lookup
                            ' yields the header row for the level.
                            iRow = Me.Pivot.GetPivotHeaderColumn(member.LevelName)
                        End If

                        If Not bFormattingDone Then
                            ' Drilled-down members are checked first. A member that is both
                            ' drilled down and has children takes the expanded path, and the
                            ' ChildCount test is never reached for it.
                            If member.DrilledDown Then
                                ' Only the drilled-down case needs the cube, because it resolves
                                ' the parent level there.
                                oCube = CType(Me.Cube, Conn.Cube)
                                ' lvl may be Nothing here, so the parent level is looked up in
                                ' the cube rather than taken from the pivot level as on the
                                ' row axis.
                                SetExpandedMember(iRow, iCol, PivotAxisIndex.Column, member, AdomdHelper.GetParentLevel(oCube, member), rowHeadStyle)
                                SetData(iRow, iCol, member.Name)
                                ApplyPivotStyle(iRow, iCol, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                            ElseIf member.ChildCount > 0 Then
                                SetData(iRow, iCol, member.Name)
                                ApplyPivotStyle(iRow, iCol, Me.Report.PivotStyles(cPivotStyleType.CollapsedMember))
                                ' The raw member is stored as user data. The restyle passes later
                                ' use that type to decide whether the cell is a member or a
                                ' repeated parent.
                                SetUserData(iRow, iCol, member)
                                ' Calculated styling only happens when some with-member of
                                ' Measure type exists. Otherwise this lookup is skipped for
                                ' every member.
                                If bIsMeasureExists AndAlso Me.Pivot.PivotWithMembers(member.UniqueName) IsNot Nothing Then
                                    cMember = CType(Me.Pivot.PivotWithMembers(member.UniqueName), PivotWithMember)
                                    ' The shared PivotWithMember is pointed at this member.
                                    ' When the same unique name appears in several positions,
                                    ' the last one processed is kept.
                                    cMember.Member = member
                                    ' The caption is rewritten with the same name. Only the style
                                    ' and user data differ from the collapsed case: the calculated
                                    ' style is applied after the collapsed one.
                                    SetData(iRow, iCol, member.Name)
                                    ApplyPivotStyle(iRow, iCol, Me.Report.PivotStyles(cPivotStyleType.CalculatedMember))
                                    SetUserData(iRow, iCol, cMember)
                                End If
                                ' Every member reaching this point, calculated or not, ends with
                                ' rowHeadStyle set on its cell after its pivot styles are applied.
                                SetCellStyle(iRow, iCol, rowHeadStyle)
                            Else
                                ' Leaf captions get a two-space prefix. A calculated member's
                                ' caption is rewritten below without it.
                                SetData(iRow, iCol, "  " & member.Name)
                                ' A leaf keeps the raw member as user data unless it is a
                                ' calculated member, in which case the PivotWithMember replaces
                                ' it.
                                SetUserData(iRow, iCol, member)
                                If bIsMeasureExists AndAlso Me.Pivot.PivotWithMembers(member.UniqueName) IsNot Nothing Then
                                    cMember = CType(Me.Pivot.PivotWithMembers(member.UniqueName), PivotWithMember)
                                    cMember.Member = member
                                    SetData(iRow, iCol, member.Name)
                                    ApplyPivotStyle(iRow, iCol, Me.Report.PivotStyles(cPivotStyleType.CalculatedMember))
                                    SetUserData(iRow, iCol, cMember)
                                End If
                                SetCellStyle(iRow, iCol, rowHeadStyle)
                            End If
                        Else
                            ' Keeps a caption already written at this cell, such as by the
                            ' single-level case above.
                            If GetData(iRow, iCol) Is Nothing Then
                                SetData(iRow, iCol, member.Name)
                            End If
                            SetCellStyle(iRow, iCol, rowHeadStyle)
                            ' The member's own cell at its level row gets the raw member as user
                            ' data. The top-level and intermediate branches only wrote
                            ' PivotMembers into other rows of this column, so this cell stays a
                            ' real member for the restyle passes.
                            SetUserData(iRow, iCol, member)
                            ' As with the other branches, the calculated lookup runs only when a
                            ' Measure with-member exists. A match swaps the user data for the
                            ' shared PivotWithMember.
                            If bIsMeasureExists AndAlso Me.Pivot.PivotWithMembers(member.UniqueName) IsNot Nothing Then
                                cMember = CType(Me.Pivot.PivotWithMembers(member.UniqueName), PivotWithMember)
                                cMember.Member = member
                                ApplyPivotStyle(iRow, iCol, Me.Report.PivotStyles(cPivotStyleType.CalculatedMember))
                                SetUserData(iRow, iCol, cMember)
                            End If
                        End If

                        ' Applied to every measure member, whichever branch handled it, after
                        ' that branch's own styling.
                        If member.LevelName = "[Measures].[MeasuresLevel]" Then
                            ApplyPivotStyle(iRow, iCol, Me.Report.PivotStyles(cPivotStyleType.MeasuresHeader))
                        End If
                    Next member
                    ' iCol advances once per position, after all of its members, which is what
                    ' makes iCol - 1 the previous position for the parent copies. The scans below
                    ' do not read this value, because they rebind iCol from startCol.
                    iCol += 1
                Next pos

                ' The ranges added during the walk only decide whether merging runs at all.
                ' They are cleared below and replaced by the merged ranges.
                If Me.HeaderPivotRanges.Count > 0 Then
                    'finding merged caption ranges in the column header area
                    oResultRanges = New PivotRanges()
                    ' Merging walks the pivot's axis 0 hierarchies. Only visible, non-measure
                    ' hierarchies with two or more levels can produce merged ranges.
                    For Each hh As PivotHierarchy In Me.Pivot.Axes(0).Hierarchies
                        If Not hh.Hierarchy.IsMeasureHierarchy AndAlso hh.IsVisible AndAlso hh.PivotLevels.Count > 1 Then
                            ' iLastLevel is the row of the hierarchy's deepest level, taken from
                            ' the last PivotLevels entry. A smaller Index means a level higher in
                            ' the header.
                            iLastLevel = hh.PivotLevels(hh.PivotLevels.Count - 1).Index
                            For Each lvl In hh.PivotLevels
                                ' iSpanEnd is reset for each level, so every level scans its
                                ' columns from the first result column.
                                iSpanEnd = 0
                                For iCol = startCol To startCol + Me.Pivot.ColumnCount - 1
                                    ' Columns inside a span already handled are skipped.
                                    ' Example: a span of 3 found at column 5 sets iSpanEnd to
                                    ' 8, so columns 6 and 7 are skipped and column 8 is
                                    ' checked next.
                                    If iCol >= iSpanEnd Then
                                        ' The value from GetColumnSpan is used as the width of the
                                        ' run starting at iCol on this level's row. A value below
                                        ' 1 matches neither branch and leaves iSpanEnd unchanged,
                                        ' so the next column is examined the same way.
                                        iSpan = GetColumnSpan(lvl.Index, iCol)
                                        If iSpan > 1 Then
                                            ' Captions are compared as GetDataDisplay returns
                                            ' them, so any prefix written into a cell, such as the
                                            ' two-space leaf prefix, takes part in the match.
                                            sCaption = GetDataDisplay(lvl.Index, iCol)
                                            iSpanEnd = iCol + iSpan
                                            ' A merged range only starts above the hierarchy's
                                            ' last level; the last level itself never starts
                                            ' one.
                                            If iLastLevel > lvl.Index Then
                                                bAllMatch = False
                                                ' bAllMatch is reset for each deeper level and the
                                                ' loop stops at the first mismatch. It ends True
                                                ' only when every level down to iLastLevel has the
                                                ' same span and the same caption.
                                                For iNext = lvl.Index + 1 To iLastLevel
                                                    bAllMatch = False
                                                    ' Each deeper span is measured from the same column,
                                                    ' iCol. A deeper run that starts elsewhere or has
                                                    ' another width counts as a mismatch and stops the
                                                    ' check.
                                                    iNextSpan = GetColumnSpan(iNext, iCol)
                                                    If iNextSpan = iSpan Then
                                                        If sCaption = GetDataDisplay(iNext, iCol) Then
                                                            bAllMatch = True
                                                        Else
                                                            Exit For
                                                        End If
                                                    Else
                                                        Exit For
                                                    End If
                                                Next iNext
                                                If bAllMatch Then
                                                    ' The range runs from this level down to the last
                                                    ' level, across the whole span. Example: level row
                                                    ' 1, last level row 3 and a span of 2 at column 4
                                                    ' give rows 1 to 3, columns 4 to 5.
                                                    oResultRange = New PivotRange(lvl.Index, iLastLevel, iCol, iCol + iSpan - 1)
                                                    ' The range's Value is the caption shared by every
                                                    ' level it covers, which the comparison loop has
                                                    ' just verified.
                                                    oResultRange.Value = sCaption
                                                    ' Data is the user data of the range's top-left
                                                    ' cell. A range starting on a repeated parent
                                                    ' caption therefore carries a PivotMember, and one
                                                    ' starting on a member's own cell carries an
                                                    ' Ado.Member. Every later pass branches on that
                                                    ' type.
                                                    oResultRange.Data = GetUserData(lvl.Index, iCol)
                                                    ' A range that intersects one already kept is
                                                    ' dropped, so ranges found earlier in the scan take
                                                    ' precedence.
                                                    If Not oResultRanges.DoesRangeIntersect(oResultRange, False, PivotAxisIndex.Column) Then
                                                        ' For multi-column spans the second argument is
                                                        ' False, while single columns use True. The two
                                                        ' kinds of candidate are tested with different
                                                        ' settings of the same intersection check.
                                                        oResultRanges.Add(oResultRange)
                                                    End If
                                                End If
                                            End If
                                        ElseIf iSpan = 1 Then
                                            ' A single column still moves iSpanEnd, so the very
                                            ' next column is examined.
                                            iSpanEnd = iCol
                                            ' On a single column, iSpanEnd equals iCol, so the
                                            ' condition iCol >= iSpanEnd also holds for the next
                                            ' column and no column is skipped.
                                            sCaption = GetDataDisplay(lvl.Index, iCol)
                                            If iLastLevel > lvl.Index Then
                                                bAllMatch = False
                                                ' For a single column only the captions of the
                                                ' deeper levels are compared; their spans are not
                                                ' checked.
                                                For iNext = lvl.Index + 1 To iLastLevel
                                                    bAllMatch = False
                                                    If sCaption = GetDataDisplay(iNext, iCol) Then
                                                        bAllMatch = True
                                                    Else
                                                        Exit For
                                                    End If
                                                Next iNext
                                                If bAllMatch Then
                                                    ' Example: at column 7, a level row 1 and a last
                                                    ' level row 3 whose three captions all read the same
                                                    ' yield a range over rows 1 to 3 at column 7.
                                                    oResultRange = New PivotRange(lvl.Index, iLastLevel, iCol, iCol)
                                                    oResultRange.Value = sCaption
                                                    oResultRange.Data = GetUserData(lvl.Index, iCol)
                                                    If Not oResultRanges.DoesRangeIntersect(oResultRange, True, PivotAxisIndex.Column) Then
                                                        oResultRanges.Add(oResultRange)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Next iCol
                            Next lvl
                        End If
                    Next hh

                    ' From here HeaderPivotRanges holds only merged ranges, and the FindItem and
                    ' FindRange lookups below consult them. The walk's ranges are dropped.
                    Me.HeaderPivotRanges.Clear()
                    If oResultRanges.Count > 0 Then
                        For Each oRange As PivotRange In oResultRanges
                            ' The type test is exact. A range whose Data is a PivotMember keeps
                            ' the caption and style it got in the scan, and a range with no Data
                            ' is copied back as it is.
                            If oRange.Data IsNot Nothing AndAlso oRange.Data.GetType() Is GetType(Ado.Member) Then
                                hMember = CType(oRange.Data, Ado.Member)
                                ' Measure members and members without children keep the
                                ' caption and style captured in the range.
                                If Not hMember.LevelName = "[Measures].[MeasuresLevel]" AndAlso hMember.ChildCount > 0 Then
                                    oRange.Value = hMember.Name
                                    oRange.Style = Me.Report.PivotStyles(cPivotStyleType.CollapsedMember)
                                End If
                            End If
                            ' Ranges are copied back in scan order, and Contains keeps the same
                            ' range from being added twice.
                            If Not Me.HeaderPivotRanges.Contains(oRange) Then
                                Me.HeaderPivotRanges.Add(oRange)
                            End If
                        Next oRange
                    End If

                    ' When merged ranges exist, cells covered by one keep the merged layout.
                    ' The Else branch restyles every cell.
                    If Me.HeaderPivotRanges.Count > 0 Then
                        ' Restyling covers the same hierarchies as the merge scan: visible,
                        ' non-measure, with more than one level.
                        For Each hh As PivotHierarchy In Me.Pivot.Axes(0).Hierarchies
                            If Not hh.Hierarchy.IsMeasureHierarchy AndAlso hh.IsVisible AndAlso hh.PivotLevels.Count > 1 Then
                                iLastLevel = hh.PivotLevels(hh.PivotLevels.Count - 1).Index
                                For Each lvl In hh.PivotLevels
                                    For iCol = startCol To startCol + Me.Pivot.ColumnCount - 1
                                        oUserData = GetUserData(lvl.Index, iCol)
                                        oFoundRange = CType(Me.HeaderPivotRanges.FindItem(lvl.Index, iCol), PivotRange)
                                        ' A raw member cell is restyled only when no merged range
                                        ' covers it. PivotMember cells go to the ElseIf and are
                                        ' restyled whether or not a range covers them, while a raw
                                        ' member inside a range matches neither test and is left
                                        ' as it is.
                                        If oUserData IsNot Nothing AndAlso oUserData.GetType() Is GetType(Ado.Member) AndAlso oFoundRange Is Nothing Then
                                            ' On the last level, only a member whose level name
                                            ' matches this level's unique name is restyled as
                                            ' collapsed.
                                            If lvl.Index = iLastLevel Then
                                                hMember = CType(oUserData, Ado.Member)
                                                If Not hMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                    ' A member shown on the last level's row but
                                                    ' belonging to another level fails this test and
                                                    ' keeps the styling it got in the walk.
                                                    If hMember.LevelName = CType(lvl.Level, Conn.Level).UniqueName Then
                                                        If hMember.ChildCount > 0 Then
                                                            SetData(lvl.Index, iCol, hMember.Name)
                                                            ApplyPivotStyle(lvl.Index, iCol, Me.Report.PivotStyles(cPivotStyleType.CollapsedMember))
                                                        End If
                                                    End If
                                                End If
                                            ElseIf lvl.Index < iLastLevel Then
                                                hMember = CType(oUserData, Ado.Member)
                                                If Not hMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                    If hMember.ChildCount > 0 Then
                                                        ' The new PivotMember keeps the original ADOMD
                                                        ' member in AdomdMember, so the member stays
                                                        ' reachable after the cell's user data is replaced.
                                                        oPivotMember = New PivotMember(hMember.UniqueName, hMember.Name, PivotAxisIndex.Column, CType(lvl.Level, Conn.Level))
                                                        oPivotMember.AdomdMember = hMember
                                                        SetUserData(lvl.Index, iCol, oPivotMember)
                                                        SetData(lvl.Index, iCol, hMember.Name)
                                                        ApplyPivotStyle(lvl.Index, iCol, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                                    End If
                                                End If
                                            End If
                                        ElseIf oUserData IsNot Nothing AndAlso oUserData.GetType() Is GetType(PivotMember) Then
                                            oPivotMember = CType(oUserData, PivotMember)
                                            If Not oPivotMember.Member.IsEmpty Then
                                                ' The caption is restored only when the unique name
                                                ' of the PivotMember's Member equals the level's
                                                ' unique name. Other PivotMember cells keep what the
                                                ' walk wrote.
                                                If oPivotMember.Member.UniqueName = CType(lvl.Level, Conn.Level).UniqueName Then
                                                    SetData(lvl.Index, iCol, oPivotMember.Caption)
                                                    ApplyPivotStyle(lvl.Index, iCol, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                                End If
                                            End If
                                        End If
                                    Next iCol
                                Next lvl
                            End If
                        Next hh
                    Else
                        ' Without merged ranges, every qualifying cell is examined with no range
                        ' lookup.
                        For Each hh As PivotHierarchy In Me.Pivot.Axes(0).Hierarchies
                            If Not hh.Hierarchy.IsMeasureHierarchy AndAlso hh.IsVisible AndAlso hh.PivotLevels.Count > 1 Then
                                iLastLevel = hh.PivotLevels(hh.PivotLevels.Count - 1).Index
                                For Each lvl In hh.PivotLevels
                                    For iCol = startCol To startCol + Me.Pivot.ColumnCount - 1
                                        oUserData = GetUserData(lvl.Index, iCol)
                                        If oUserData IsNot Nothing AndAlso oUserData.GetType() Is GetType(Ado.Member) Then
                                            If lvl.Index = iLastLevel Then
                                                hMember = CType(oUserData, Ado.Member)
                                                If Not hMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                    If hMember.LevelName = CType(lvl.Level, Conn.Level).UniqueName Then
                                                        If hMember.ChildCount > 0 Then
                                                            SetData(lvl.Index, iCol, hMember.Name)
                                                            ApplyPivotStyle(lvl.Index, iCol, Me.Report.PivotStyles(cPivotStyleType.CollapsedMember))
                                                        End If
                                                    End If
                                                End If
                                            ElseIf lvl.Index < iLastLevel Then
                                                hMember = CType(oUserData, Ado.Member)
                                                If Not hMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                    If hMember.ChildCount > 0 Then
                                                        ' Here DrilledDown chooses between the expanded and
                                                        ' collapsed styles. With merged ranges present,
                                                        ' every such member above the last level is styled
                                                        ' expanded.
                                                        If hMember.DrilledDown Then
                                                            ' Both outcomes replace the raw member with a
                                                            ' PivotMember, so the hiding pass treats these cells
                                                            ' as parent captions in either case.
                                                            oPivotMember = New PivotMember(hMember.UniqueName, hMember.Name, PivotAxisIndex.Column, CType(lvl.Level, Conn.Level))
                                                            oPivotMember.AdomdMember = hMember
                                                            SetUserData(lvl.Index, iCol, oPivotMember)
                                                            SetData(lvl.Index, iCol, hMember.Name)
                                                            ApplyPivotStyle(lvl.Index, iCol, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                                        Else
                                                            oPivotMember = New PivotMember(hMember.UniqueName, hMember.Name, PivotAxisIndex.Column, CType(lvl.Level, Conn.Level))
                                                            oPivotMember.AdomdMember = hMember
                                                            SetUserData(lvl.Index, iCol, oPivotMember)
                                                            SetData(lvl.Index, iCol, hMember.Name)
                                                            ApplyPivotStyle(lvl.Index, iCol, Me.Report.PivotStyles(cPivotStyleType.CollapsedMember))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        ElseIf oUserData IsNot Nothing AndAlso oUserData.GetType() Is GetType(PivotMember) Then
                                            oPivotMember = CType(oUserData, PivotMember)
                                            If Not oPivotMember.Member.IsEmpty Then
                                                If oPivotMember.Member.UniqueName = CType(lvl.Level, Conn.Level).UniqueName Then
                                                    SetData(lvl.Index, iCol, oPivotMember.Caption)
                                                    ApplyPivotStyle(lvl.Index, iCol, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                                End If
                                            End If
                                        End If
                                    Next iCol
                                Next lvl
                            End If
                        Next hh
                    End If
                Else
                    ' No ranges came from the walk. PivotMember captions are restored as
                    ' expanded, and raw members with children are also styled expanded on this
                    ' axis, whereas the row axis styles them collapsed.
                    For Each hh As PivotHierarchy In Me.Pivot.Axes(0).Hierarchies
                        If Not hh.Hierarchy.IsMeasureHierarchy AndAlso hh.IsVisible AndAlso hh.PivotLevels.Count > 1 Then
                            For Each lvl In hh.PivotLevels
                                For iCol = startCol To startCol + Me.Pivot.ColumnCount - 1
                                    oUserData = GetUserData(lvl.Index, iCol)
                                    ' In this path every PivotMember cell is restored from its
                                    ' Caption, without the unique-name check the branches above
                                    ' apply.
                                    If oUserData IsNot Nothing AndAlso oUserData.GetType() Is GetType(PivotMember) Then
                                        SetData(lvl.Index, iCol, CType(oUserData, PivotMember).Caption)
                                        ApplyPivotStyle(lvl.Index, iCol, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                    ElseIf oUserData IsNot Nothing AndAlso oUserData.GetType() Is GetType(Ado.Member) Then
                                        hMember = CType(oUserData, Ado.Member)
                                        ' Leaf members are left untouched here, so they keep the
                                        ' caption and style from the walk, including any two-space
                                        ' prefix.
                                        If hMember.ChildCount > 0 Then
                                            SetData(lvl.Index, iCol, hMember.Name)
                                            ApplyPivotStyle(lvl.Index, iCol, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                        End If
                                    End If
                                Next iCol
                            Next lvl
                        End If
                    Next hh
                End If

                ' Only merged ranges whose data is a PivotMember, which are parent captions,
                ' get the parent style over their whole extent.
                If Me.HeaderPivotRanges.Count > 0 Then
                    For Each oRange As PivotRange In Me.HeaderPivotRanges
                        If oRange.Data IsNot Nothing AndAlso oRange.Data.GetType() Is GetType(PivotMember) Then
                            ' GetCellRange spans the range's corners, and assigning Style to it
                            ' applies rowHeadStyleParent across the whole block.
                            oCellRange = Me.GetCellRange(oRange.BeginRow, oRange.BeginColumn, oRange.EndRow, oRange.EndColumn)
                            oCellRange.Style = rowHeadStyleParent
                        End If
                    Next oRange
                End If

                'hiding columns whose last level carries no member of its own
                For Each hh As PivotHierarchy In Me.Pivot.Axes(0).Hierarchies
                    ' The count check here is > 0, so single-level hierarchies are checked
                    ' too, unlike the merging passes, which need more than one level.
                    If Not hh.Hierarchy.IsMeasureHierarchy AndAlso hh.IsVisible AndAlso hh.PivotLevels.Count > 0 Then
                        iLastLevel = hh.PivotLevels(hh.PivotLevels.Count - 1).Index
                        For Each lvl In hh.PivotLevels
                            For iCol = startCol To startCol + Me.Pivot.ColumnCount - 1
                                oUserData = GetUserData(lvl.Index, iCol)
                                ' Only PivotMember cells without an explicit cell style are styled
                                ' as parents and considered for hiding. Cells that already carry a
                                ' style are skipped.
                                If oUserData IsNot Nothing AndAlso oUserData.GetType() Is GetType(PivotMember) AndAlso GetCellStyle(lvl.Index, iCol) Is Nothing Then
                                    SetCellStyle(lvl.Index, iCol, rowHeadStyleParent)
                                    ' A last-level cell holding a PivotMember repeats a parent
                                    ' caption rather than showing a member of its own. Its
                                    ' column is hidden unless a range whose data is not a
                                    ' PivotMember covers it.
                                    If lvl.Index = iLastLevel Then
                                        ' The range lookup is made at the last level's row for
                                        ' this column. A range with raw-member data that covers
                                        ' the cell keeps the column visible.
                                        oFoundRange = CType(Me.HeaderPivotRanges.FindRange(iLastLevel, iCol), PivotRange)
                                        If oFoundRange Is Nothing Then
                                            HideColumn(iCol)
                                        ElseIf oFoundRange.Data Is Nothing Then
                                            ' Leaves the column loop for this level; the
                                            ' remaining columns of the level are not checked.
                                            Exit For
                                        ElseIf oFoundRange.Data.GetType() Is GetType(PivotMember) Then
                                            HideColumn(iCol)
                                        End If
                                    End If
                                End If
                            Next iCol
                        Next lvl
                    End If
                Next hh
            Else
                ' DisplayColumnAxisSimple receives the axis, the first result column and the
                ' measure flag. None of the merging, restyling or hiding passes above run in this
                ' case.
                DisplayColumnAxisSimple(ColumnsAxis, startCol, bIsMeasureExists)
            End If

            ' A cell set with a single axis skips the row headers and the corner captions and goes
            ' straight to the post-processing calls.
            If mvarCellSet.Axes.Count > 1 Then
                RowsAxis = CType(mvarCellSet.Axes(1), Ado.Axis)

                ' iRow starts at the first result row and advances by one for each row position,
                ' mirroring iCol on the column axis.
                iRow = Me.Pivot.ResultStartsAtRow(True)

                ' Only pivots with row members get the nested row layout. Otherwise
                ' DisplayRowAxisSimple lays out axis 1.
                If Me.Pivot.HasPivotRowMembers Then
                    ' Row-axis headers use colHeadStyle, so its image moves to the left here.
                    ' The RightCenter set above only remains when there is no second axis or
                    ' no pivot row members.
                    colHeadStyle.ImageAlign = ImageAlignEnum.LeftCenter
                    colHeadStyleParent.ImageAlign = ImageAlignEnum.LeftCenter

                    lvl = Nothing
                    For Each pos As Ado.Position In RowsAxis.Positions
                        For Each member As Ado.Member In pos.Members
                            ' GetRowLevel plays the same role as GetColumnLevel: a Nothing result
                            ' sends the member to the GetPivotRow lookup and the raw-member block.
                            lvl = CType(Me.Pivot.GetRowLevel(member.LevelName), PivotLevel)
                            bFormattingDone = False

                            If lvl IsNot Nothing Then
                                ' On this axis a level's Index is a grid column, so lvl.Index
                                ' addresses the header column of the member's level.
                                iCol = lvl.Index
                                ' The level is stored on the grid column so the corner caption
                                ' row can show the level caption later.
                                Me.Cols(iCol).UserData = lvl.Level
                                If lvl.PivotHierarchy.IsVisible Then
                                    ' The row-axis branches mirror the column axis with rows and
                                    ' columns swapped. Member cells use colHeadStyle, and
                                    ' PivotMembers are built with PivotAxisIndex.Row.
                                    If lvl.Parent Is Nothing AndAlso lvl.Child IsNot Nothing Then
                                        oResultRange = New PivotRange(iRow, iRow, iCol, iCol)
                                        lvlChildren = lvl.Children
                                        If lvlChildren.Count > 0 Then
                                            For Each lvlChild As PivotLevel In lvlChildren
                                                SetData(iRow, lvlChild.Index, member.Name)
                                                SetCellStyle(iRow, lvlChild.Index, colHeadStyle)
                                                cMem = New PivotMember(member.UniqueName, member.Name, PivotAxisIndex.Row, CType(lvl.Level, Conn.Level))
                                                cMem.AdomdMember = member
                                                SetUserData(iRow, lvlChild.Index, cMem)
                                                ' EndColumn follows the last child. Example: a top
                                                ' level at column 0 with children at columns 1 and 2
                                                ' gives a range over columns 0 to 2 in row iRow.
                                                oResultRange.EndColumn = lvlChild.Index
                                            Next lvlChild
                                        End If
                                        oResultRange.Data = member
                                        oResultRange.Value = member.Name
                                        ' As on the column axis, these walk ranges only decide
                                        ' whether the merge scan for rows runs at all.
                                        Me.RowPivotRanges.Add(oResultRange)

                                    ElseIf lvl.Child Is Nothing AndAlso lvl.Parent IsNot Nothing Then
                                        lvlParents = lvl.Parents
                                        If lvlParents.Count > 0 Then
                                            ' Relies on the previous position having been
                                            ' written to row iRow - 1; iRow advances by exactly
                                            ' one per position.
                                            If member.ParentSameAsPrevious Then
                                                'parent captions are repeated from the previous row
                                                iPrevRow = iRow - 1
                                                For Each lvlPrnt As PivotLevel In lvlParents
                                                    SetData(iRow, lvlPrnt.Index, GetData(iPrevRow, lvlPrnt.Index))
                                                    SetCellStyle(iRow, lvlPrnt.Index, GetCellStyleDisplay(iPrevRow, lvlPrnt.Index))
                                                    SetUserData(iRow, lvlPrnt.Index, GetUserData(iPrevRow, lvlPrnt.Index))
                                                Next lvlPrnt
                                            Else
                                                ' The walk follows the same climbing rules as the
                                                ' column axis. The difference lies in the case of a
                                                ' root parent that sits off the expected level,
                                                ' handled below.
                                                pMember = Nothing
                                                For Each cpLvl As PivotLevel In lvlParents
                                                    If pMember Is Nothing Then
                                                        pMember = member.Parent
                                                        If pMember IsNot Nothing Then
                                                            If Not pMember.LevelName = CType(cpLvl.Level, Conn.Level).UniqueName Then
                                                                pMember = pMember.Parent
                                                                If pMember IsNot Nothing Then
                                                                    For iIndex = 0 To lvlParents.Count - 1
                                                                        If CType(lvlParents(iIndex).Level, Conn.Level).Depth > pMember.LevelDepth Then
                                                                            SetData(iRow, lvlParents(iIndex).Index, member.Parent.Name)
                                                                            SetCellStyle(iRow, lvlParents(iIndex).Index, colHeadStyle)
                                                                            cMem = New PivotMember(member.Parent.UniqueName, member.Parent.Name, PivotAxisIndex.Row, CType(lvlParents(iIndex).Level, Conn.Level))
                                                                            cMem.AdomdMember = member
                                                                            SetUserData(iRow, lvlParents(iIndex).Index, cMem)
                                                                        End If
                                                                    Next iIndex
                                                                Else
                                                                    ' The parent is a root that is not on the expected
                                                                    ' level. The full ancestor chain is read from the
                                                                    ' cube instead, and each caption goes to the parent
                                                                    ' level of equal depth.
                                                                    oCube = CType(Me.Cube, Conn.Cube)
                                                                    ' GetMember resolves the position's member in the
                                                                    ' cube, and GetParents returns its ancestors as
                                                                    ' connector members. Captions here come from
                                                                    ' Conn.Member.Caption rather than from the ADOMD
                                                                    ' name.
                                                                    parentMembers = Me.GetParents(AdomdHelper.GetMember(oCube, member))
                                                                    If parentMembers IsNot Nothing AndAlso parentMembers.Count > 0 Then
                                                                        For Each parentMember As Conn.Member In parentMembers
                                                                            For iIndex = 0 To lvlParents.Count - 1
                                                                                ' Equal depth pairs each ancestor with a parent
                                                                                ' level. Example: ancestors at depths 1 and 2 and
                                                                                ' parent levels at depths 1, 2 and 3 fill levels 1
                                                                                ' and 2 and leave level 3 untouched.
                                                                                If parentMember.LevelDepth = CType(lvlParents(iIndex).Level, Conn.Level).Depth Then
                                                                                    SetData(iRow, lvlParents(iIndex).Index, parentMember.Caption)
                                                                                    SetCellStyle(iRow, lvlParents(iIndex).Index, colHeadStyle)
                                                                                    cMem = New PivotMember(parentMember.UniqueName, parentMember.Caption, PivotAxisIndex.Row, CType(lvlParents(iIndex).Level, Conn.Level))
                                                                                    cMem.AdomdMember = member
                                                                                    SetUserData(iRow, lvlParents(iIndex).Index, cMem)
                                                                                End If
                                                                            Next iIndex
                                                                        Next parentMember
                                                                        ' Leaves the parent-level loop. The remaining parent
                                                                        ' levels are not walked, because the chain above
                                                                        ' already placed every ancestor whose depth matches
                                                                        ' one of them.
                                                                        Exit For
                                                                    End If
                                                                End If
                                                                ' When GetParents yields nothing, the walk carries
                                                                ' on as on the column axis: pMember is cleared and
                                                                ' the next parent level starts again from
                                                                ' member.Parent.
                                                                pMember = Nothing
                                                            End If
                                                        End If
                                                    Else
                                                        pMember = pMember.Parent
                                                        If pMember IsNot Nothing AndAlso Not pMember.LevelName = CType(cpLvl.Level, Conn.Level).UniqueName Then
                                                            pMember = pMember.Parent
                                                        End If
                                                    End If

                                                    ' Each written cell gets colHeadStyle and a
                                                    ' PivotMember bound to cpLvl's Level, with the
                                                    ' position's own member as its AdomdMember.
                                                    If pMember IsNot Nothing Then
                                                        SetData(iRow, cpLvl.Index, pMember.Name)
                                                        SetCellStyle(iRow, cpLvl.Index, colHeadStyle)
                                                        cMem = New PivotMember(pMember.UniqueName, pMember.Name, PivotAxisIndex.Row, CType(cpLvl.Level, Conn.Level))
                                                        cMem.AdomdMember = member
                                                        SetUserData(iRow, cpLvl.Index, cMem)
                                                    End If
                                                Next cpLvl
                                            End If
                                        End If

                                    ElseIf lvl.Parent IsNot Nothing AndAlso lvl.Child IsNot Nothing Then
                                        lvlParents = lvl.Parents
                                        If lvlParents.Count > 0 Then
                                            ' Same copy from row iRow - 1 as for the leaf level,
                                            ' so repeated parents stay identical for merging.
                                            If member.ParentSameAsPrevious Then
                                                ' The copy reads row iRow - 1 at each parent column.
                                                ' This holds because row positions fill consecutive
                                                ' rows, one per position.
                                                iPrevRow = iRow - 1
                                                For Each lvlPrnt As PivotLevel In lvlParents
                                                    SetData(iRow, lvlPrnt.Index, GetData(iPrevRow, lvlPrnt.Index))
                                                    SetCellStyle(iRow, lvlPrnt.Index, GetCellStyleDisplay(iPrevRow, lvlPrnt.Index))
                                                    SetUserData(iRow, lvlPrnt.Index, GetUserData(iPrevRow, lvlPrnt.Index))
                                                Next lvlPrnt
                                            Else
                                                'For intermediate levels insert the grand parent captions
                                                pMember = Nothing
                                                ' As on the column axis, an intermediate level
                                                ' climbs at most two generations per parent level
                                                ' and has no cube fallback.
                                                For Each cpLvl As PivotLevel In lvlParents
                                                    If pMember Is Nothing Then
                                                        pMember = member.Parent
                                                        If pMember IsNot Nothing AndAlso Not pMember.LevelName = CType(cpLvl.Level, Conn.Level).UniqueName Then
                                                            pMember = pMember.Parent
                                                        End If
                                                    Else
                                                        pMember = pMember.Parent
                                                        If pMember IsNot Nothing AndAlso Not pMember.LevelName = CType(cpLvl.Level, Conn.Level).UniqueName Then
                                                            pMember = pMember.Parent
                                                        End If
                                                    End If

                                                    If pMember IsNot Nothing Then
                                                        SetData(iRow, cpLvl.Index, pMember.Name)
                                                        SetCellStyle(iRow, cpLvl.Index, colHeadStyle)
                                                        cMem = New PivotMember(pMember.UniqueName, pMember.Name, PivotAxisIndex.Row, CType(cpLvl.Level, Conn.Level))
                                                        cMem.AdomdMember = member
                                                        SetUserData(iRow, cpLvl.Index, cMem)
                                                    End If
                                                Next cpLvl
                                            End If
                                        End If

                                        lvlChildren = lvl.Children
                                        If lvlChildren.Count > 0 Then
                                            ' The range starts at the intermediate level's own
                                            ' column in this row and extends to its deepest child
                                            ' column.
                                            oResultRange = New PivotRange(iRow, iRow, iCol, iCol)
                                            For Each lvlChild As PivotLevel In lvlChildren
                                                SetData(iRow, lvlChild.Index, member.Name)
                                                SetCellStyle(iRow, lvlChild.Index, colHeadStyle)
                                                cMem = New PivotMember(member.UniqueName, member.Name, PivotAxisIndex.Row, CType(lvl.Level, Conn.Level))
                                                cMem.AdomdMember = member
                                                SetUserData(iRow, lvlChild.Index, cMem)
                                                oResultRange.EndColumn = lvlChild.Index
                                            Next lvlChild
                                            oResultRange.Data = member
                                            oResultRange.Value = member.Name
                                            Me.RowPivotRanges.Add(oResultRange)
                                        End If

                                    ElseIf lvl.Parent Is Nothing AndAlso lvl.Child Is Nothing AndAlso Not member.LevelName = "[Measures].[MeasuresLevel]" AndAlso member.ChildCount > 0 Then
                                        ' Only a lone level's non-measure members with children
                                        ' reach this branch. Leaves on such a level get their
                                        ' plain name later, when the cell is found empty.
                                        SetData(iRow, lvl.Index, member.Name)
                                        ApplyPivotStyle(iRow, lvl.Index, Me.Report.PivotStyles(cPivotStyleType.CollapsedMember))
                                    End If

                                    ' bFormattingDone is set for every member of a visible
                                    ' hierarchy, so those members use the Else block below rather
                                    ' than the indentation block.
                                    bFormattingDone = True
                                End If
                            Else
                                ' On the row axis levels are laid out in columns, so this
                                ' lookup yields the header column for the level.
                                iCol = Me.Pivot.GetPivotRow(member.LevelName)
                            End If

                            ' Members with no row level fall into the Else branch below. On
                            ' the column axis, by contrast, such members get the full member
                            ' formatting at the position GetPivotHeaderColumn returns.
                            If Not bFormattingDone AndAlso lvl IsNot Nothing Then
                                ' Members on a top level get no indentation. Members on deeper
                                ' levels get an indent from GetIndent, unless the parent level is
                                ' hidden.
                                If lvl.Parent Is Nothing Then
                                    If member.DrilledDown Then
                                        ' On this axis the member's own pivot level is passed to
                                        ' SetExpandedMember. Only the column axis looks up a
                                        ' parent level in the cube.
                                        SetExpandedMember(iRow, iCol, PivotAxisIndex.Row, member, lvl.Level, colHeadStyle)
                                        SetData(iRow, iCol, member.Name)
                                        ApplyPivotStyle(iRow, iCol, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                        ' Continue For skips the user data and style set at
                                        ' the end of this block; SetExpandedMember receives
                                        ' the style instead.
                                        Continue For
                                    End If
                                    ' A top-level member with children gets the collapsed style.
                                    ' If it is also a calculated member, the calculated style is
                                    ' applied afterwards.
                                    If member.ChildCount > 0 Then
                                        SetData(iRow, iCol, member.Name)
                                        ApplyPivotStyle(iRow, iCol, Me.Report.PivotStyles(cPivotStyleType.CollapsedMember))
                                        ' On the row axis a calculated member only gets the
                                        ' style, and its user data stays the raw member. The
                                        ' column axis stores the PivotWithMember instead.
                                        If bIsMeasureExists Then
                                            If Me.Pivot.PivotWithMembers(member.UniqueName) IsNot Nothing Then
                                                SetData(iRow, iCol, member.Name)
                                                ApplyPivotStyle(iRow, iCol, Me.Report.PivotStyles(cPivotStyleType.CalculatedMember))
                                            End If
                                        End If
                                    Else
                                        ' A top-level leaf shows its plain name, with no prefix,
                                        ' whereas column-axis leaves get a two-space prefix.
                                        SetData(iRow, iCol, member.Name)
                                    End If
                                Else
                                    If member.DrilledDown Then
                                        SetExpandedMember(iRow, iCol, PivotAxisIndex.Row, member, lvl.Level, colHeadStyle)
                                        ' Indentation only applies when the parent level is
                                        ' visible; with a hidden parent the plain name is
                                        ' shown.
                                        If Not lvl.Parent.IsVisible Then
                                            SetData(iRow, iCol, member.Name)
                                            ApplyPivotStyle(iRow, iCol, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                            Continue For
                                        End If
                                        ' GetIndent builds the prefix from the member's level and
                                        ' the two-space unit, so deeper levels can indent further.
                                        SetData(iRow, iCol, AdomdHelper.GetIndent(lvl.Level, "  ") & member.Name)
                                        ApplyPivotStyle(iRow, iCol, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                        Continue For
                                    End If
                                    If member.ChildCount > 0 Then
                                        If lvl.Parent.IsVisible Then
                                            ' A member with children on a deeper level is styled
                                            ' expanded here, whether or not it is drilled down.
                                            SetData(iRow, iCol, AdomdHelper.GetIndent(lvl.Level, "  ") & member.Name)
                                            ApplyPivotStyle(iRow, iCol, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                        Else
                                            SetData(iRow, iCol, member.Name)
                                            ApplyPivotStyle(iRow, iCol, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                        End If
                                        If bIsMeasureExists Then
                                            If Me.Pivot.PivotWithMembers(member.UniqueName) IsNot Nothing Then
                                                ' The calculated caption replaces the indented one
                                                ' with the plain name.
                                                SetData(iRow, iCol, member.Name)
                                                ApplyPivotStyle(iRow, iCol, Me.Report.PivotStyles(cPivotStyleType.CalculatedMember))
                                            End If
                                        End If
                                    ElseIf Not lvl.Parent.IsVisible Then
                                        ' With a hidden parent level, a leaf shows its plain name
                                        ' with no indent or prefix.
                                        SetData(iRow, iCol, member.Name)
                                    Else
                                        ' Leaves get the level indent plus two more spaces
                                        ' than members with children on the same level.
                                        SetData(iRow, iCol, AdomdHelper.GetIndent(lvl.Level, "  ") & "  " & member.Name)
                                    End If
                                End If

                                ' Every member reaching this point, calculated or not, keeps the
                                ' raw member as user data and gets colHeadStyle, so the restyle
                                ' passes treat these cells as members.
                                SetUserData(iRow, iCol, member)
                                SetCellStyle(iRow, iCol, colHeadStyle)
                            Else
                                ' This block handles members of visible hierarchies and members
                                ' with no row level. For the latter, iCol is the column returned
                                ' by GetPivotRow.
                                If GetData(iRow, iCol) Is Nothing Then
                                    SetData(iRow, iCol, member.Name)
                                End If
                                SetCellStyle(iRow, iCol, colHeadStyle)
                                SetUserData(iRow, iCol, member)
                                If bIsMeasureExists AndAlso Me.Pivot.PivotWithMembers(member.UniqueName) IsNot Nothing Then
                                    cMember = CType(Me.Pivot.PivotWithMembers(member.UniqueName), PivotWithMember)
                                    cMember.Member = member
                                    ApplyPivotStyle(iRow, iCol, Me.Report.PivotStyles(cPivotStyleType.CalculatedMember))
                                    SetUserData(iRow, iCol, cMember)
                                End If
                            End If
                        Next member
                        ' iRow moves down by one per position, so row iRow - 1 always holds the
                        ' previous position for the parent copies.
                        iRow += 1
                    Next pos

                    If Me.RowPivotRanges.Count > 0 Then
                        'finding merged caption ranges in the row header area
                        oResultRanges = New PivotRanges()
                        For Each rh As PivotHierarchy In Me.Pivot.Axes(1).Hierarchies
                            ' Unlike the column axis, every row hierarchy with more than one
                            ' level is merged, including measures and hidden ones.
                            If rh.PivotLevels.Count > 1 Then
                                iLastLevel = rh.PivotLevels(rh.PivotLevels.Count - 1).Index
                                For Each lvl In rh.PivotLevels
                                    ' Levels not met in any position still get their level
                                    ' stored on the column, for the corner captions.
                                    If Me.Cols(lvl.Index).UserData Is Nothing Then
                                        Me.Cols(lvl.Index).UserData = lvl.Level
                                    End If
                                    iSpanEnd = 0
                                    ' The scan covers RowCount rows from startRow, and iSpanEnd
                                    ' skips rows already inside a handled span.
                                    For iRow = startRow To startRow + Me.Pivot.RowCount - 1
                                        If iRow >= iSpanEnd Then
                                            ' GetRowSpan gives the height of the run starting at
                                            ' this row in the level's column. The branches then
                                            ' mirror the column-axis scan with rows and columns
                                            ' swapped.
                                            iSpan = GetRowSpan(iRow, lvl.Index)
                                            If iSpan > 1 Then
                                                sCaption = GetDataDisplay(iRow, lvl.Index)
                                                iSpanEnd = iRow + iSpan
                                                If iLastLevel > lvl.Index Then
                                                    bAllMatch = False
                                                    For iNext = lvl.Index + 1 To iLastLevel
                                                        bAllMatch = False
                                                        iNextSpan = GetRowSpan(iRow, iNext)
                                                        If iNextSpan = iSpan Then
                                                            If sCaption = GetDataDisplay(iRow, iNext) Then
                                                                bAllMatch = True
                                                            Else
                                                                Exit For
                                                            End If
                                                        Else
                                                            Exit For
                                                        End If
                                                    Next iNext
                                                    If bAllMatch Then
                                                        ' Example: a run of 3 at row 4, with the level at
                                                        ' column 0 and the last level at column 2, gives
                                                        ' rows 4 to 6 and columns 0 to 2.
                                                        oResultRange = New PivotRange(iRow, iRow + iSpan - 1, lvl.Index, iLastLevel)
                                                        oResultRange.Value = sCaption
                                                        oResultRange.Data = GetUserData(iRow, lvl.Index)
                                                        If Not oResultRanges.DoesRangeIntersect(oResultRange, False, PivotAxisIndex.Row) Then
                                                            oResultRanges.Add(oResultRange)
                                                        End If
                                                    End If
                                                End If
                                            ElseIf iSpan = 1 Then
                                                ' A single row leaves iSpanEnd equal to iRow, so the
                                                ' next row is still examined.
                                                iSpanEnd = iRow
                                                sCaption = GetDataDisplay(iRow, lvl.Index)
                                                If iLastLevel > lvl.Index Then
                                                    bAllMatch = False
                                                    For iNext = lvl.Index + 1 To iLastLevel
                                                        bAllMatch = False
                                                        If sCaption = GetDataDisplay(iRow, iNext) Then
                                                            bAllMatch = True
                                                        Else
                                                            Exit For
                                                        End If
                                                    Next iNext
                                                    If bAllMatch Then
                                                        oResultRange = New PivotRange(iRow, iRow, lvl.Index, iLastLevel)
                                                        oResultRange.Value = sCaption
                                                        oResultRange.Data = GetUserData(iRow, lvl.Index)
                                                        If Not oResultRanges.DoesRangeIntersect(oResultRange, True, PivotAxisIndex.Row) Then
                                                            oResultRanges.Add(oResultRange)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next iRow
                                Next lvl
                            End If
                        Next rh

                        ' After this clear, RowPivotRanges holds only merged ranges, used by the
                        ' restyle, parent-style and hiding passes that follow.
                        Me.RowPivotRanges.Clear()
                        If oResultRanges.Count > 0 Then
                            ' Either value of bIsMeasureExists leads to the same steps in the two
                            ' branches below, so a change meant for both must be made in both.
                            If bIsMeasureExists Then
                                For Each oRange As PivotRange In oResultRanges
                                    If oRange.Data IsNot Nothing AndAlso oRange.Data.GetType() Is GetType(Ado.Member) Then
                                        hMember = CType(oRange.Data, Ado.Member)
                                        ' Ranges on members with children take the member's name
                                        ' and the collapsed style. Measure ranges and leaf ranges
                                        ' keep what the scan captured.
                                        If Not hMember.LevelName = "[Measures].[MeasuresLevel]" AndAlso hMember.ChildCount > 0 Then
                                            oRange.Value = hMember.Name
                                            oRange.Style = Me.Report.PivotStyles(cPivotStyleType.CollapsedMember)
                                        End If
                                    End If
                                    ' Ranges are kept by top-left cell, so a later range
                                    ' starting at the same cell is dropped.
                                    oFoundRange = CType(Me.RowPivotRanges.FindItemAt(oRange.BeginRow, oRange.BeginColumn), PivotRange)
                                    If oFoundRange Is Nothing Then
                                        Me.RowPivotRanges.Add(oRange)
                                    End If
                                Next oRange
                            Else
                                For Each oRange As PivotRange In oResultRanges
                                    If oRange.Data IsNot Nothing AndAlso oRange.Data.GetType() Is GetType(Ado.Member) Then
                                        hMember = CType(oRange.Data, Ado.Member)
                                        If Not hMember.LevelName = "[Measures].[MeasuresLevel]" AndAlso hMember.ChildCount > 0 Then
                                            oRange.Value = hMember.Name
                                            oRange.Style = Me.Report.PivotStyles(cPivotStyleType.CollapsedMember)
                                        End If
                                    End If
                                    oFoundRange = CType(Me.RowPivotRanges.FindItemAt(oRange.BeginRow, oRange.BeginColumn), PivotRange)
                                    If oFoundRange Is Nothing Then
                                        Me.RowPivotRanges.Add(oRange)
                                    End If
                                Next oRange
                            End If
                        End If

                        ' The row restyle skips only measure hierarchies and those with a single
                        ' level. Unlike the column axis, it does not test IsVisible.
                        If Me.RowPivotRanges.Count > 0 Then
                            For Each rh As PivotHierarchy In Me.Pivot.Axes(1).Hierarchies
                                If Not rh.Hierarchy.IsMeasureHierarchy AndAlso rh.PivotLevels.Count > 1 Then
                                    iLastLevel = rh.PivotLevels(rh.PivotLevels.Count - 1).Index
                                    For Each lvl In rh.PivotLevels
                                        For iRow = startRow To startRow + Me.Pivot.RowCount - 1
                                            oUserData = GetUserData(iRow, lvl.Index)
                                            ' Here the covering range is found with
                                            ' FindItemContaining. A raw member inside any merged
                                            ' range is left as it is.
                                            oFoundRange = CType(Me.RowPivotRanges.FindItemContaining(iRow, lvl.Index), PivotRange)
                                            If oUserData IsNot Nothing AndAlso oUserData.GetType() Is GetType(Ado.Member) AndAlso oFoundRange Is Nothing Then
                                                If lvl.Index = iLastLevel Then
                                                    hMember = CType(oUserData, Ado.Member)
                                                    If Not hMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                        If hMember.LevelName = CType(lvl.Level, Conn.Level).UniqueName Then
                                                            If hMember.ChildCount > 0 Then
                                                                SetData(iRow, lvl.Index, hMember.Name)
                                                                ApplyPivotStyle(iRow, lvl.Index, Me.Report.PivotStyles(cPivotStyleType.CollapsedMember))
                                                            End If
                                                        End If
                                                    End If
                                                ElseIf lvl.Index < iLastLevel Then
                                                    hMember = CType(oUserData, Ado.Member)
                                                    If Not hMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                        ' Above the last level, a raw member with children
                                                        ' becomes a PivotMember with its AdomdMember set and
                                                        ' is styled expanded, so the hiding pass treats it
                                                        ' as a parent caption.
                                                        If hMember.ChildCount > 0 Then
                                                            oPivotMember = New PivotMember(hMember.UniqueName, hMember.Name, PivotAxisIndex.Row, CType(lvl.Level, Conn.Level))
                                                            oPivotMember.AdomdMember = hMember
                                                            SetUserData(iRow, lvl.Index, oPivotMember)
                                                            SetData(iRow, lvl.Index, hMember.Name)
                                                            ApplyPivotStyle(iRow, lvl.Index, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                                        End If
                                                    End If
                                                End If
                                            ElseIf oUserData IsNot Nothing AndAlso oUserData.GetType() Is GetType(PivotMember) Then
                                                oPivotMember = CType(oUserData, PivotMember)
                                                If Not oPivotMember.Member.IsEmpty Then
                                                    ' As on the column axis, a PivotMember's caption is
                                                    ' restored only when its Member's unique name equals
                                                    ' this level's unique name.
                                                    If oPivotMember.Member.UniqueName = CType(lvl.Level, Conn.Level).UniqueName Then
                                                        SetData(iRow, lvl.Index, oPivotMember.Caption)
                                                        ApplyPivotStyle(iRow, lvl.Index, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                                    End If
                                                End If
                                            End If
                                        Next iRow
                                    Next lvl
                                End If
                            Next rh
                        Else
                            For Each rh As PivotHierarchy In Me.Pivot.Axes(1).Hierarchies
                                If Not rh.Hierarchy.IsMeasureHierarchy AndAlso rh.PivotLevels.Count > 1 Then
                                    iLastLevel = rh.PivotLevels(rh.PivotLevels.Count - 1).Index
                                    For Each lvl In rh.PivotLevels
                                        For iRow = startRow To startRow + Me.Pivot.RowCount - 1
                                            oUserData = GetUserData(iRow, lvl.Index)
                                            ' Without merged ranges, last-level members are
                                            ' handled as in the branch above, but higher levels
                                            ' split on DrilledDown.
                                            If oUserData IsNot Nothing AndAlso oUserData.GetType() Is GetType(Ado.Member) Then
                                                If lvl.Index = iLastLevel Then
                                                    hMember = CType(oUserData, Ado.Member)
                                                    If Not hMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                        If hMember.LevelName = CType(lvl.Level, Conn.Level).UniqueName Then
                                                            If hMember.ChildCount > 0 Then
                                                                SetData(iRow, lvl.Index, hMember.Name)
                                                                ApplyPivotStyle(iRow, lvl.Index, Me.Report.PivotStyles(cPivotStyleType.CollapsedMember))
                                                            End If
                                                        End If
                                                    End If
                                                ElseIf lvl.Index < iLastLevel Then
                                                    hMember = CType(oUserData, Ado.Member)
                                                    If Not hMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                                        If hMember.ChildCount > 0 Then
                                                            If hMember.DrilledDown Then
                                                                ' These PivotMembers carry no AdomdMember, unlike
                                                                ' those made in the merged-range branch above.
                                                                SetUserData(iRow, lvl.Index, New PivotMember(hMember.UniqueName, hMember.Name, PivotAxisIndex.Row, CType(lvl.Level, Conn.Level)))
                                                                SetData(iRow, lvl.Index, hMember.Name)
                                                                ApplyPivotStyle(iRow, lvl.Index, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                                            Else
                                                                SetUserData(iRow, lvl.Index, New PivotMember(hMember.UniqueName, hMember.Name, PivotAxisIndex.Row, CType(lvl.Level, Conn.Level)))
                                                                SetData(iRow, lvl.Index, hMember.Name)
                                                                ApplyPivotStyle(iRow, lvl.Index, Me.Report.PivotStyles(cPivotStyleType.CollapsedMember))
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            ElseIf oUserData IsNot Nothing AndAlso oUserData.GetType() Is GetType(PivotMember) Then
                                                oPivotMember = CType(oUserData, PivotMember)
                                                If Not oPivotMember.Member.IsEmpty Then
                                                    If oPivotMember.Member.UniqueName = CType(lvl.Level, Conn.Level).UniqueName Then
                                                        SetData(iRow, lvl.Index, oPivotMember.Caption)
                                                        ApplyPivotStyle(iRow, lvl.Index, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                                    End If
                                                End If
                                            End If
                                        Next iRow
                                    Next lvl
                                End If
                            Next rh
                        End If
                    Else
                        For Each rh As PivotHierarchy In Me.Pivot.Axes(1).Hierarchies
                            If Not rh.Hierarchy.IsMeasureHierarchy AndAlso rh.PivotLevels.Count > 1 Then
                                For Each lvl In rh.PivotLevels
                                    For iRow = startRow To startRow + Me.Pivot.RowCount - 1
                                        oUserData = GetUserData(iRow, lvl.Index)
                                        If oUserData IsNot Nothing AndAlso oUserData.GetType() Is GetType(PivotMember) Then
                                            SetData(iRow, lvl.Index, CType(oUserData, PivotMember).Caption)
                                            ApplyPivotStyle(iRow, lvl.Index, Me.Report.PivotStyles(cPivotStyleType.ExpandedMember))
                                        ElseIf oUserData IsNot Nothing AndAlso oUserData.GetType() Is GetType(Ado.Member) Then
                                            hMember = CType(oUserData, Ado.Member)
                                            ' Raw members with children are styled collapsed here,
                                            ' while the matching column-axis path styles them
                                            ' expanded.
                                            If hMember.ChildCount > 0 Then
                                                SetData(iRow, lvl.Index, hMember.Name)
                                                ApplyPivotStyle(iRow, lvl.Index, Me.Report.PivotStyles(cPivotStyleType.CollapsedMember))
                                            End If
                                        End If
                                    Next iRow
                                Next lvl
                            End If
                        Next rh
                    End If
                Else
                    'new code for simple row axis
                    DisplayRowAxisSimple(RowsAxis, startRow, bIsMeasureExists)
                End If

                'level and hierarchy captions in the row header area
                If startCol > 0 AndAlso startRow > 0 AndAlso Me.Rows IsNot Nothing AndAlso startRow >= 1 AndAlso Me.Cols IsNot Nothing Then
                    ' This block runs only when a corner area exists. It first styles parent
                    ' ranges, then hides rows, then fills the corner captions.
                    If Me.RowPivotRanges.Count > 0 Then
                        For Each oRange As PivotRange In Me.RowPivotRanges
                            If oRange.Data IsNot Nothing AndAlso oRange.Data.GetType() Is GetType(PivotMember) Then
                                ' Only merged ranges whose Data is a PivotMember get
                                ' colHeadStyleParent across their block. Ranges on raw members
                                ' keep their cells' own styles.
                                oCellRange = Me.GetCellRange(oRange.BeginRow, oRange.BeginColumn, oRange.EndRow, oRange.EndColumn)
                                oCellRange.Style = colHeadStyleParent
                            End If
                        Next oRange
                    End If

                    ' The hiding pass reads the pivot definition's second axis, so it runs only
                    ' when that definition has one.
                    If Me.Pivot.Axes.Count > 1 Then
                        'hiding rows whose last level carries no member of its own
                        For Each rh As PivotHierarchy In Me.Pivot.Axes(1).Hierarchies
                            ' Single-level hierarchies are included here, as on the column axis.
                            ' Visibility then chooses between the range-aware path and the
                            ' unconditional one.
                            If Not rh.Hierarchy.IsMeasureHierarchy AndAlso rh.PivotLevels.Count > 0 Then
                                iLastLevel = rh.PivotLevels(rh.PivotLevels.Count - 1).Index
                                ' For a hidden hierarchy, every row with a PivotMember at any
                                ' of its levels is hidden, without checking ranges.
                                If rh.IsVisible Then
                                    For Each lvl In rh.PivotLevels
                                        For iRow = startRow To startRow + Me.Pivot.RowCount - 1
                                            oUserData = GetUserData(iRow, lvl.Index)
                                            ' As with columns, only PivotMember cells without an
                                            ' explicit cell style are styled as parents. On the
                                            ' last level, their rows are hidden unless a range
                                            ' with raw-member data covers them.
                                            If oUserData IsNot Nothing AndAlso oUserData.GetType() Is GetType(PivotMember) AndAlso GetCellStyle(iRow, lvl.Index) Is Nothing Then
                                                SetCellStyle(iRow, lvl.Index, colHeadStyleParent)
                                                If lvl.Index = iLastLevel Then
                                                    oFoundRange = CType(Me.RowPivotRanges.FindItemContaining(iRow, iLastLevel), PivotRange)
                                                    If oFoundRange Is Nothing Then
                                                        HideRow(iRow)
                                                    ElseIf oFoundRange.Data Is Nothing Then
                                                        ' Leaves the row loop for this level; the remaining
                                                        ' rows of the level are not checked.
                                                        Exit For
                                                    ElseIf oFoundRange.Data.GetType() Is GetType(PivotMember) Then
                                                        HideRow(iRow)
                                                    End If
                                                End If
                                            End If
                                        Next iRow
                                    Next lvl
                                Else
                                    For Each lvl In rh.PivotLevels
                                        For iRow = startRow To startRow + Me.Pivot.RowCount - 1
                                            oUserData = GetUserData(iRow, lvl.Index)
                                            If oUserData IsNot Nothing AndAlso oUserData.GetType() Is GetType(PivotMember) Then
                                                SetCellStyle(iRow, lvl.Index, colHeadStyleParent)
                                                ' A row can be hidden from any level's cell. A
                                                ' PivotMember found at a higher level hides the row
                                                ' just as one on the last level does.
                                                HideRow(iRow)
                                            End If
                                        Next iRow
                                    Next lvl
                                End If
                            End If
                        Next rh
                    End If

                    ' The caption source for each corner column is the first match in this
                    ' order: a level stored on the column, a PivotLevel on the column, the
                    ' hierarchy of the first row's raw member, or the first row's PivotMember.
                    For iCounter = 0 To startCol - 1
                        ' The column's UserData is normally the Conn.Level stored during the row
                        ' walk or the merge scan, so levels met there get their caption and a
                        ' style chosen by depth.
                        If Me.Cols(iCounter).UserData IsNot Nothing AndAlso Me.Cols(iCounter).UserData.GetType() Is GetType(Conn.Level) Then
                            level = CType(Me.Cols(iCounter).UserData, Conn.Level)
                            SetCellStyle(startRow - 1, iCounter, rowHeadStyle)
                            SetData(startRow - 1, iCounter, level.Caption)
                            SetUserData(startRow - 1, iCounter, level)
                            ' GetLevelStyleType maps the level's depth to a pivot style type, so
                            ' levels at different depths can appear differently in the corner.
                            ApplyPivotStyle(startRow - 1, iCounter, Me.Report.PivotStyles(GetLevelStyleType(level.Depth)))
                        ElseIf Me.Cols(iCounter).UserData IsNot Nothing AndAlso Me.Cols(iCounter).UserData.GetType() Is GetType(PivotLevel) Then
                            level = CType(CType(Me.Cols(iCounter).UserData, PivotLevel).Level, Conn.Level)
                            SetCellStyle(startRow - 1, iCounter, rowHeadStyle)
                            SetData(startRow - 1, iCounter, level.Caption)
                            SetUserData(startRow - 1, iCounter, level)
                            ApplyPivotStyle(startRow - 1, iCounter, Me.Report.PivotStyles(GetLevelStyleType(level.Depth)))
                        ElseIf GetUserData(startRow, iCounter) IsNot Nothing AndAlso GetUserData(startRow, iCounter).GetType() Is GetType(Ado.Member) Then
                            sMember = ""
                            hierarchyMember = CType(GetUserData(startRow, iCounter), Ado.Member)
                            oCube = CType(Me.Cube, Conn.Cube)
                            ' The hierarchy is resolved from the cube for this member. Its flags
                            ' then choose one of four header styles.
                            sHierarchy = AdomdHelper.GetParentHeirarchy(oCube, hierarchyMember)
                            If sHierarchy IsNot Nothing Then
                                ' The hierarchy caption is padded with a space on each side.
                                ' When no hierarchy is found, the cell is still styled and
                                ' written blank.
                                sMember = " " & sHierarchy.Caption & " "
                                SetUserData(startRow - 1, iCounter, sHierarchy)
                                ' The first true case wins, so a time hierarchy that is also
                                ' parent-child gets the time style.
                                Select Case True
                                    Case sHierarchy.IsTimeHierarchy
                                        ApplyPivotStyle(startRow - 1, iCounter, Me.Report.PivotStyles(cPivotStyleType.TimeHierarchyHeader))
                                    Case sHierarchy.IsMeasureHierarchy
                                        ApplyPivotStyle(startRow - 1, iCounter, Me.Report.PivotStyles(cPivotStyleType.MeasuresHierarchyHeader))
                                    Case sHierarchy.IsParentChildHierarchy
                                        ApplyPivotStyle(startRow - 1, iCounter, Me.Report.PivotStyles(cPivotStyleType.ParentChildHierarchyHeader))
                                    Case Else
                                        ApplyPivotStyle(startRow - 1, iCounter, Me.Report.PivotStyles(cPivotStyleType.HierarchyHeader))
                                End Select
                            End If
                            SetCellStyle(startRow - 1, iCounter, rowHeadStyle)
                            SetData(startRow - 1, iCounter, sMember)
                        ElseIf GetUserData(startRow, iCounter) IsNot Nothing AndAlso GetUserData(startRow, iCounter).GetType() Is GetType(PivotMember) Then
                            oPivotMember = CType(GetUserData(startRow, iCounter), PivotMember)
                            SetCellStyle(startRow - 1, iCounter, rowHeadStyle)
                            ' The caption and user data come from the PivotMember's Member. The
                            ' column's UserData is also set to that member, replacing whatever it
                            ' held.
                            SetData(startRow - 1, iCounter, oPivotMember.Member.Caption)
                            SetUserData(startRow - 1, iCounter, oPivotMember.Member)
                            Me.Cols(iCounter).UserData = oPivotMember.Member
                        End If
                    Next iCounter

                    ' Rows above the caption row in the corner get the header style. Example:
                    ' startRow 3 styles rows 0 and 1 across columns 0 to startCol - 1.
                    If startRow > 1 Then
                        For iCounter = 0 To startRow - 2
                            For iCounter1 = 0 To startCol - 1
                                ' The rows above the caption row are only styled; no data or user
                                ' data is written to them.
                                SetCellStyle(iCounter, iCounter1, rowHeadStyle)
                            Next iCounter1
                        Next iCounter
                    End If
                End If
            End If

            ' These steps run only when the layout completed; after an exception only
            ' FinishDisplay is called.
            Me.AddCrossJoinAxis()
            ' These steps run in a fixed order after both axes and the corner are complete: widths
            ' are set first, empty rows and columns are removed, and then cell attributes,
            ' calculated columns and totals follow.
            Me.SetColumnWidth()
            Me.RemoveEmptyRows()
            Me.RemoveEmptyColumns()
            Me.SetCellAttributes()
            Me.SetCalculatedColumns()
            Me.SetAutoTotal()
            ' FinishDisplay closes the BeginDisplay made before the walks. On this path it is the
            ' last call of a completed layout.
            Me.Query.FinishDisplay()
        Catch ex As Exception
            ' Exceptions are shown to the user and not rethrown, so callers never see the
            ' failure.
            MessageBox.Show(ex.Message)
            ' This call runs whether or not BeginDisplay was reached, because the Try also covers
            ' the style setup that comes before it.
            Me.Query.FinishDisplay()
        End Try
    End Sub
#End Region

End Class
