' Refreshes the pivot grid by comparing a freshly executed result set with the stored snapshot
' table. Both tables first get StaticMembers attached to their data cells. Only if their row and
' column axis sizes match is each snapshot cell matched to a cell of the new table, through
' SetStaticCellFromStaticCell and its fallback. Each grid data cell then shows its own FV above
' the FCV of the cell held in its Tag, and data rows get a minimum height. BeforeExecute and
' AfterExecute bracket the whole run.
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Adomd

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Prepare Pivot Dynamic Grid"

    ''' <summary>
    ''' Needs SnapShotSmartTable to be filled already, because its rows and axes are read with no
    ''' Nothing check.
    ''' </summary>
    Private Sub PreparePivotAndSnapShotGrid()
        ' Variables prefixed Snap, Copy and Grid mirror the unprefixed ones for the snapshot
        ' table, the copy pass and the on-screen grid.
        Dim iCols, iSnapCols, iColAxis, iSnapColAxis, iRowAxis, iSnapRowAxis, iRows, iSnapRows, iFirstCol, iSnapFirstCol, iFirstRow, iSnapFirstRow, iRow, iCol As Integer
        Dim oCell As Object
        Dim sm As StaticMembers
        Dim sc As StaticCell
        Dim iSnapRow As Integer, iSnapCol As Integer
        Dim oSnapCell As Object
        Dim smSnap As StaticMembers
        Dim scSnap As StaticCell
        Dim iCopyRow As Integer, iCopyCol As Integer
        Dim oCopyCell As Object
        Dim scCopy As StaticCell
        Dim iGridRow As Integer
        Dim oGridCell As Object
        Dim iGridCol As Integer
        Dim scGrid As StaticCell
        Dim pm As PivotMeasure
        Dim iHeightRow As Integer

        'perform the cubeObj
        OnPropertyChanged(Me, PivotTableEvents.BeforeExecute, Nothing)
        ' Every exception is swallowed here, so AfterExecute is still raised after a failure;
        ' the Exit Sub lines inside this block also raise it, through the Finally block.
        Try

            'get static data set
            Dim ss As SmartTable = GetSmartTableFromCellset(True)
            ' Nothing from GetSmartTableFromCellset means there is no new data, so the grid is
            ' left as it was.
            If ss Is Nothing Then
                Exit Sub
            End If

            iRows = ss.SmartRows.Count
            iCols = ss.SmartColumns.Count
            iFirstRow = 0
            iFirstCol = 0
            iColAxis = 0
            iRowAxis = 0

            ' Axis 0 sets the row offset and axis 1 the column offset. With 3 positions on axis 0
            ' and HeaderRowCount 1, iFirstRow is 3 and iRowAxis is 4, so the data loop starts at
            ' row 3. With no axes both stay 0 and every cell is visited.
            If ss.StaticAxes.Count > 0 Then
                iRowAxis = ss.StaticAxes(0).Positions.Count + HeaderRowCount
                iFirstRow = ss.StaticAxes(0).Positions.Count
                If ss.StaticAxes.Count > 1 Then
                    iColAxis = ss.StaticAxes(1).Positions.Count + HeaderColCount
                    iFirstCol = ss.StaticAxes(1).Positions.Count
                End If
            End If

            'set the members of the new cells
            For iRow = iFirstRow To iRows - 1
                ' Only cells whose runtime type is exactly StaticCell get members; empty slots and
                ' derived types are skipped.
                For iCol = iFirstCol To iCols - 1
                    oCell = ss.SmartRows(iRow).Item(iCol)
                    If Not oCell Is Nothing AndAlso oCell.GetType Is GetType(StaticCell) Then
                        sc = CType(oCell, StaticCell)
                        sm = CType(GetStaticMembers(iRow, iCol, iFirstRow, iFirstCol, ss), StaticMembers)
                        ' A Nothing result keeps whatever StaticMembers the cell already had.
                        If Not sm Is Nothing Then
                            sc.StaticMembers = sm
                        End If
                    End If
                Next
            Next

            iSnapRows = SnapShotSmartTable.SmartRows.Count
            iSnapCols = SnapShotSmartTable.SmartColumns.Count
            iSnapFirstRow = 0
            iSnapFirstCol = 0
            iSnapColAxis = 0
            iSnapRowAxis = 0

            ' Same offsets as above, but read from the snapshot's Axes rather than StaticAxes.
            If SnapShotSmartTable.Axes.Count > 0 Then
                iSnapRowAxis = SnapShotSmartTable.Axes(0).Positions.Count + HeaderRowCount
                iSnapFirstRow = SnapShotSmartTable.Axes(0).Positions.Count
                If SnapShotSmartTable.Axes.Count > 1 Then
                    iSnapColAxis = SnapShotSmartTable.Axes(1).Positions.Count + HeaderColCount
                    iSnapFirstCol = SnapShotSmartTable.Axes(1).Positions.Count
                End If
            End If

            'set the members of the snapshot cells
            For iSnapRow = iSnapFirstRow To iSnapRows - 1
                For iSnapCol = iSnapFirstCol To iSnapCols - 1
                    oSnapCell = SnapShotSmartTable.SmartRows(iSnapRow).Item(iSnapCol)
                    If Not oSnapCell Is Nothing AndAlso oSnapCell.GetType Is GetType(StaticCell) Then
                        scSnap = CType(oSnapCell, StaticCell)
                        smSnap = CType(GetStaticMembers(iSnapRow, iSnapCol, iSnapFirstRow, iSnapFirstCol, SnapShotSmartTable), StaticMembers)
                        If Not smSnap Is Nothing Then
                            scSnap.StaticMembers = smSnap
                        End If
                    End If
                Next
            Next

            'the layout of both tables must match
            If iRowAxis <> iSnapRowAxis Then
                ' HeaderRowCount is added on both sides, so this in effect compares position
                ' counts. For example, 3 against 4 row positions stops here, before anything is
                ' copied or written to the grid.
                Exit Sub
            End If
            If iColAxis <> iSnapColAxis Then
                Exit Sub
            End If

            'copy the cells of the new data set to the snapshot cells
            For iCopyRow = iSnapFirstRow To iSnapRows - 1
                For iCopyCol = iSnapFirstCol To iSnapCols - 1
                    oCopyCell = SnapShotSmartTable.SmartRows(iCopyRow).Item(iCopyCol)
                    If Not oCopyCell Is Nothing AndAlso oCopyCell.GetType Is GetType(StaticCell) Then
                        scCopy = CType(oCopyCell, StaticCell)
                        ' The first lookup uses the snapshot's extents with the new table's
                        ' offsets. A cell still without a Tag gets a second try with the new
                        ' table's own extents. A Tag left Nothing after both tries is skipped by
                        ' the grid pass below.
                        SetStaticCellFromStaticCell(iSnapRows, iSnapCols, iFirstRow, iFirstCol, scCopy, ss)
                        If scCopy.Tag Is Nothing Then
                            SetStaticCellFromStaticCell2(iRows, iCols, iFirstRow, iFirstCol, scCopy, ss)
                        End If
                    End If
                Next
            Next

            'write the values in the grid
            For iGridRow = HeaderRowCount To Me.Rows.Count - 1
                ' Grid coordinates, not table coordinates, are used here; HeaderRowCount and
                ' HeaderColCount skip the header band.
                For iGridCol = HeaderColCount To Me.Cols.Count - 1
                    oGridCell = GetUserData(iGridRow, iGridCol)
                    If Not oGridCell Is Nothing AndAlso oGridCell.GetType Is GetType(StaticCell) Then
                        scGrid = CType(oGridCell, StaticCell)
                        If Not scGrid.Tag Is Nothing Then
                            ' FCV defaults to the unformatted FV, so a cell with no VA, no measure
                            ' or no format still has text.
                            CType(scGrid.Tag, StaticCell).FCV = CType(scGrid.Tag, StaticCell).FV

                            If Not CType(scGrid.Tag, StaticCell).VA Is Nothing Then
                                pm = CType(GetPivotMeasure(iGridRow, iGridCol), PivotMeasure)
                                If Not pm Is Nothing Then
                                    If Not String.IsNullOrEmpty(pm.FormatString) AndAlso Not CType(scGrid.Tag, StaticCell).VA Is Nothing Then
                                        CType(scGrid.Tag, StaticCell).FCV = Format(CType(scGrid.Tag, StaticCell).VA, pm.FormatString)
                                        SetData(iGridRow, iGridCol, CType(scGrid.Tag, StaticCell).FCV)
                                    End If

                                    ' DisplayFormat is applied after FormatString, so when both
                                    ' are set the DisplayFormat result is the one kept in FCV.
                                    If Not String.IsNullOrEmpty(pm.DisplayFormat) AndAlso Not CType(scGrid.Tag, StaticCell).VA Is Nothing Then
                                        CType(scGrid.Tag, StaticCell).FCV = Format(CType(scGrid.Tag, StaticCell).VA, pm.DisplayFormat)
                                        SetData(iGridRow, iGridCol, CType(scGrid.Tag, StaticCell).FCV)
                                    End If
                                End If
                            End If

                            ' This replaces any text set just above. The cell shows its own FV, a
                            ' line break, then the Tag's FCV, so "10" and "12.00" display as two
                            ' lines.
                            SetData(iGridRow, iGridCol, scGrid.FV & vbCrLf & CType(scGrid.Tag, StaticCell).FCV)
                        End If
                    End If
                Next
            Next

            'minimum height of the data rows
            For iHeightRow = FirstDataRow To Me.Rows.Count - 1
                ' Rows shorter than 42 are raised to 42, taller rows keep their height, and rows
                ' above FirstDataRow are not touched.
                If Me.Rows(iHeightRow).Height <= 42 Then
                    Me.Rows(iHeightRow).Height = 42
                End If
            Next

        Catch ex As Exception
        Finally
            OnPropertyChanged(Me, PivotTableEvents.AfterExecute, Nothing) 'perform the cubeObj
        End Try

    End Sub

#End Region

End Class 'AdomdPivotTable
