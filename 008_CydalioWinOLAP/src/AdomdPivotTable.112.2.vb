' Handles mouse-up events on the pivot grid of an ADOMD-backed pivot table. A right click reads
' the object stored as user data in the clicked cell and sends it to the popup-menu builder for
' that exact type. When the clicked cell lies in one of several selection ranges, members are
' first gathered across those ranges. A left click on a multi-cell selection in the value area
' copies the values into a one-based two-dimensional Double array and raises
' onSelectedCellsValuesChanged with a PivotRange holding the array or, above three elements, its
' descriptive statistics; a single cell raises the event with the range itself.
Imports Cydalio.Common.Math.Statistics
Imports C1.Win.C1FlexGrid
Imports Microsoft.AnalysisServices


Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' Builds and shows the context menu for the cell under the mouse, using MouseRow and MouseCol
    ''' rather than the event coordinates to find the cell.
    ''' </summary>
    Protected Overloads Overrides Sub OnGridRightMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim hasValues, hasColumns, hasRows As Boolean
        Dim cc, rc, c, r As Integer
        Dim withMember As Cydalio.Olap.Data.PivotWithMember
        Dim pivMember As Cydalio.Olap.Data.PivotMember
        Dim isSelected As Boolean
        Dim myMembers As AdomdMembers
        Dim aCell As CellRange
        Dim selMember As Cydalio.Olap.Data.PivotMember
        Dim adoMember As AdomdClient.Member
        Dim hierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim parser As Cydalio.OlapParser.ParserMemberProperty

        ' Nothing happens while the table is busy, before any row axis exists, or when the mouse
        ' is outside the grid.
        If IsBusy Then Return
        If PivotRows Is Nothing Then Return
        If MouseRow < 0 Then Return
        If MouseCol < 0 Then Return

        r = MouseRow
        c = MouseCol
        If r < 0 Then Return
        If c < 0 Then Return

        ' Cleared first so each menu builder starts from an empty popup and no items are left from
        ' an earlier click.
        PopupMenu.Items.Clear()

        hasRows = False
        hasColumns = False
        hasValues = False

        ' Rows above HeaderRows count as the column axis, and columns left of HeaderColumns count
        ' as the row axis. For example, with HeaderRows 2 and HeaderColumns 3, a click at (1,5) is
        ' the column axis, (4,1) is the row axis, and (4,5) is a value cell if it is inside the
        ' grid.
        rc = HeaderRows
        cc = HeaderColumns

        'determine if grid has values, columns and rows axes
        If r < rc Then
            hasRows = False
            hasColumns = True
            hasValues = False
        ElseIf c < cc Then
            hasRows = True
            hasColumns = False
            hasValues = False
        Else
            ' The value test checks the column against PivotRows.Count, not HeaderColumns, and
            ' keeps both indices below the GridRows and GridCols counts.
            hasValues = r >= rc
            hasValues = hasValues AndAlso r < GridRows.Count
            hasValues = hasValues AndAlso c >= PivotRows.Count
            hasValues = hasValues AndAlso c < GridCols.Count
        End If

        If hasValues Then
            hasRows = False
            hasColumns = False
        End If

        ' A click in the value area beyond the grid counts or past the pivot rows falls through
        ' here and shows no menu.
        If Not (hasRows OrElse hasColumns OrElse hasValues) Then Return

        ' Cells without user data get no menu.
        If GetCellUserData(r, c) Is Nothing Then Return

        ' GetType is compared with Is, so only exact types match and a subclass of any listed type
        ' selects no branch; the Dimension and Level branches deliberately do nothing.
        Select Case True
            Case GetCellUserData(r, c).GetType() Is GetType(Cydalio.Olap.Data.PivotWithMember)
                withMember = CType(GetCellUserData(r, c), Cydalio.Olap.Data.PivotWithMember)
                OnShowPopupMenuForWithMember(withMember, e, r, c)

            Case GetCellUserData(r, c).GetType() Is GetType(Cydalio.Olap.Data.PivotMember)
                pivMember = CType(GetCellUserData(r, c), Cydalio.Olap.Data.PivotMember)
                OnShowPopupMenuForPivotMember(r, c, pivMember, e)

            Case GetCellUserData(r, c).GetType() Is GetType(AdomdClient.Member)
                isSelected = False
                ' Multi-member handling applies only when there is more than one selection range
                ' and one of them contains the clicked cell. A single selection always falls back
                ' to the clicked member alone.
                If GridSelections.Count > 1 Then
                    For Each selRange As CellRange In GridSelections
                        If selRange.Contains(r, c) Then
                            isSelected = True
                        End If
                    Next
                End If

                If isSelected Then
                    myMembers = New AdomdMembers

                    ' Raw ADOMD members are taken directly. A PivotMember contributes only when it
                    ' wraps an ADOMD member whose UniqueName matches its own.
                    For Each aCell In GridSelections
                        If aCell.UserData IsNot Nothing Then
                            Select Case True
                                Case aCell.UserData.GetType() Is GetType(AdomdClient.Member)
                                    myMembers.Add(CType(aCell.UserData, AdomdClient.Member))
                                Case aCell.UserData.GetType() Is GetType(Cydalio.Olap.Data.PivotMember)
                                    selMember = CType(aCell.UserData, Cydalio.Olap.Data.PivotMember)
                                    If selMember.Member IsNot Nothing Then
                                        If selMember.Member.GetType() Is GetType(AdomdClient.Member) Then
                                            If String.Equals(CType(selMember.Member, AdomdClient.Member).UniqueName, selMember.UniqueName) Then
                                                myMembers.Add(CType(selMember.Member, AdomdClient.Member))
                                            End If
                                        End If
                                    End If
                            End Select
                        End If
                    Next

                    ' If no range yielded a member, the clicked cell's own member is used so a
                    ' menu still appears.
                    If myMembers.Count = 0 Then
                        myMembers.Add(CType(GetCellUserData(r, c), AdomdClient.Member))
                    End If

                    If myMembers.Count = 1 Then
                        ' Measures are recognised by this level name. With several members, only
                        ' the first member's level decides between the measures menu and the
                        ' members menu.
                        If String.Equals(myMembers(0).LevelName, "[Measures].[MeasuresLevel]") Then
                            OnShowPopupMenuForMeasure(r, c, myMembers(0), e)
                        Else
                            OnShowPopupMenuForMember(r, c, myMembers(0), e)
                        End If
                    ElseIf myMembers.Count > 1 Then
                        If String.Equals(myMembers(0).LevelName, "[Measures].[MeasuresLevel]") Then
                            OnShowPopupMenuForMeasures(r, c, myMembers, e)
                        Else
                            OnShowPopupMenuForMembers(r, c, myMembers, e)
                        End If
                    End If
                Else
                    adoMember = CType(GetCellUserData(r, c), AdomdClient.Member)
                    If String.Equals(adoMember.LevelName, "[Measures].[MeasuresLevel]") Then
                        OnShowPopupMenuForMeasure(r, c, adoMember, e)
                    Else
                        OnShowPopupMenuForMember(r, c, adoMember, e)
                    End If
                End If

            Case GetCellUserData(r, c).GetType() Is GetType(AdomdClient.Cell)
                OnShowPopupMenuForCell(r, c, e, PopupMenu, True)

            Case GetCellUserData(r, c).GetType() Is GetType(Cydalio.Connectors.Olap.Dimension)

            Case GetCellUserData(r, c).GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                hierarchy = CType(GetCellUserData(r, c), Cydalio.Connectors.Olap.Hierarchy)
                ' The drill-down submenu carries the hierarchy in its Tag for its item handlers
                ' and is added only when it has entries. The popup is still shown at the click
                ' point, converted to screen coordinates.
                FillMenuDrillDowntoLevel()
                If MenuDrillDowntoLevel IsNot Nothing AndAlso MenuDrillDowntoLevel.DropDownItems.Count > 0 Then
                    MenuDrillDowntoLevel.Tag = hierarchy
                    PopupMenu.Items.Add(MenuDrillDowntoLevel)
                End If
                PopupMenu.Show(Me.PointToScreen(New System.Drawing.Point(e.X, e.Y)))

            Case GetCellUserData(r, c).GetType() Is GetType(Cydalio.Connectors.Olap.Level)

            Case GetCellUserData(r, c).GetType() Is GetType(Cydalio.OlapParser.ParserMemberProperty)
                parser = CType(GetCellUserData(r, c), Cydalio.OlapParser.ParserMemberProperty)
                OnShowPopupMenuForMemberProperty(r, c, parser, e)
        End Select
    End Sub
    ''' <summary>
    ''' Publishes the values of the current selection through OnPropertyChanged so listeners can
    ''' show totals or statistics.
    ''' </summary>
    Protected Overloads Overrides Sub OnGridLeftMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim r As C1.Win.C1FlexGrid.CellRange
        Dim selected As Array
        Dim lowerBounds() As Integer
        Dim col, cellLength As Integer
        Dim ds As DescriptiveStatistics
        Dim lengths() As Integer
        Dim row, valueCount, curCell, counter As Integer
        Dim curCellObj As Object
        Dim stats As Cydalio.Olap.Data.PivotRange

        If Not IsBusy Then
            r = GridSelection
            If r.IsValid Then
                If Not r.IsSingleCell Then

                    ' Multi-cell selections touching the header rows or columns raise no event.
                    If r.TopRow >= HeaderRows Then
                        If r.LeftCol >= HeaderColumns Then
                            ' Array size comes from the selection bounds. For example, rows 5 to 7
                            ' by columns 4 to 5 give a 3 by 2 array indexed 1..3 and 1..2.
                            valueCount = r.r2 - r.r1 + 1
                            cellLength = r.c2 - r.c1 + 1

                            lengths = New Integer() {valueCount, cellLength}
                            lowerBounds = New Integer() {1, 1}
                            row = 0
                            col = 0

                            selected = Array.CreateInstance(GetType(Double), lengths, lowerBounds)
                            ds = New DescriptiveStatistics

                            ' The row index advances with every grid row, but the column index
                            ' advances only for non-null cells. Null cells therefore shift later
                            ' values left and leave the trailing slots at the Double default of 0.
                            ' Non-null, non-numeric cells are stored as 0.
                            For curCell = r.r1 To r.r2
                                row = row + 1
                                col = 0
                                For counter = r.c1 To r.c2
                                    curCellObj = GetCellData(curCell, counter)
                                    If Not curCellObj Is Nothing Then
                                        col = col + 1
                                        selected.SetValue(0, row, col)
                                        If IsNumeric(curCellObj) Then
                                            ' Values below -1E+308 become 0 and values above
                                            ' 1E+308 are capped at 1E+308.
                                            If CDbl(curCellObj) < -1.0E+308 Then
                                                selected.SetValue(0, row, col)
                                            ElseIf CDbl(curCellObj) > 1.0E+308 Then
                                                selected.SetValue(1.0E+308, row, col)
                                            Else
                                                selected.SetValue(CDbl(curCellObj), row, col)
                                            End If
                                        End If
                                    End If
                                Next
                            Next

                            ' Length is the total element count, rows times columns. For example,
                            ' a 2 by 2 selection has 4 elements and gets DescriptiveStatistics via
                            ' SetData, while a 1 by 3 selection passes the raw array as Data.
                            If selected IsNot Nothing Then
                                If selected.Length > 0 Then
                                    If selected.Length > 3 Then
                                        ds.SetData(selected, False)
                                    End If

                                    stats = New Cydalio.Olap.Data.PivotRange(r.TopRow, r.BottomRow, r.LeftCol, r.RightCol)

                                    If selected.Length > 3 Then
                                        stats.Data = ds
                                    Else
                                        stats.Data = selected
                                    End If

                                    OnPropertyChanged(Me, PivotTableEvents.onSelectedCellsValuesChanged, stats)
                                End If
                            End If
                        End If
                    End If
                Else
                    ' A single-cell selection sends the CellRange itself rather than a PivotRange.
                    OnPropertyChanged(Me, PivotTableEvents.onSelectedCellsValuesChanged, r)
                End If
            End If
        End If
    End Sub
End Class
