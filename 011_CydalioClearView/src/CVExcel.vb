' Copies an on-screen pivot table or C1FlexGrid into new worksheets of this C1Excel workbook,
' keeping row heights, column widths, visibility, cell text, formatting and merged header cells.
' Each SaveSheet call adds one sheet and fills it in passes: rows and columns first, then header
' columns, header rows, data cells and finally the top-left corner block; where blocks overlap, as
' the pivot's corner does with its header columns, the later pass wins. Cell styles come from
' GetStyleFromFlexCell, which caches built XLStyle objects in mvarStyles; every SaveSheet call
' starts a new cache, so styles are shared only between cells of one sheet. For the grid export,
' runs of equal header text are found with CountSameRows and CountSameCols and turned into merged
' ranges, while SetCellValue and GetFormatFromValue turn display text into Excel values and number
' formats.
Imports Cydalio.Olap
Imports Cydalio.Win.OLAP
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Public Class CVExcel
    Inherits C1XLBook

    ''' <summary>
    ''' Cache of XLStyle objects built by GetStyleFromFlexCell, keyed by the grid style's hash code
    ''' followed by the format string, e.g. hash 4711 and format "0.00" give the key "47110.00".
    ''' Both SaveSheet overloads replace it with an empty table before any style lookup, and the
    ''' lookups need it to be set.
    ''' </summary>
    Private mvarStyles As Hashtable

    Public Sub New()
        MyBase.New()

        ' Clear resets the book and Sheets.Clear then removes any sheet left in it, so every sheet
        ' in the book comes from a SaveSheet call.
        Clear()

        Sheets.Clear()
    End Sub

    ''' <summary>
    ''' Writes a pivot table from its StartRow and StartColumn onward into a new sheet. Header text
    ''' gets a leading space, the pivot's own merge information in FixedColPivotRanges and
    ''' FixedRowPivotRanges is used before counting equal neighbours, and data cells take the
    ''' pivot's cell values and format strings.
    ''' </summary>
    Public Sub SaveSheet(ByVal MyPivotTable As Cydalio.Win.OLAP.PivotTable)
        Dim aFlexCellRange As C1.Win.C1FlexGrid.CellRange
        Dim aFlexCellStyle As C1.Win.C1FlexGrid.CellStyle
        Dim aSheetName As String
        Dim iCount As Integer
        Dim aCell As XLCell
        Dim aCellRange As XLCellRange
        Dim aColumn As XLColumn
        Dim aRow As XLRow
        Dim aSheet As XLSheet
        Dim aStyle As XLStyle
        Dim iFixedCols As Integer
        Dim iFixedRows As Integer
        Dim i As Integer
        Dim j As Integer
        Dim aColPivotRange As Cydalio.Olap.Data.PivotRange
        Dim aRowPivotRange As Cydalio.Olap.Data.PivotRange
        Dim aPivotTable As Cydalio.Win.OLAP.PivotTable

        aSheetName = "Sheet"
        ' Any exception raised while looking up an existing sheet is swallowed and the name stays
        ' Sheet.
        Try
            If Not Me.Sheets Is Nothing AndAlso Me.Sheets.Count > 0 Then
                If Not Me.Sheets("Sheet") Is Nothing Then
                    ' An existing sheet named Sheet makes the new name carry the current sheet
                    ' count, e.g. two sheets present gives "Sheet 2".
                    aSheetName = "Sheet " & Me.Sheets.Count.ToString
                End If
            End If
        Catch ex As Exception
        End Try

        aSheet = Me.Sheets.Add(aSheetName)
        ' If the sheet can't be added, nothing is written and the method returns quietly.
        If aSheet Is Nothing Then Exit Sub

        With aSheet
            ' DefaultFont belongs to the whole book, so each SaveSheet call replaces it and the
            ' last saved grid's font is the one the book keeps.
            .Book.DefaultFont = MyPivotTable.Font
            ' Grid sizes are in pixels and sheet sizes in twips, hence the conversion on every
            ' height and width.
            .DefaultRowHeight = PixelsToTwips(MyPivotTable.Rows.DefaultSize)
            .DefaultColumnWidth = PixelsToTwips(MyPivotTable.Cols.DefaultSize)
        End With

        ' Fresh cache per sheet; styles built for an earlier sheet are not reused here.
        mvarStyles = New Hashtable

        aPivotTable = MyPivotTable

        'First add the rows
        For i = aPivotTable.StartRow To aPivotTable.Rows.Count - 1
            ' One XLRow is appended for each pivot row from StartRow to the last row.
            aRow = New XLRow
            If Not aPivotTable.Rows(i) Is Nothing AndAlso Not aPivotTable.Rows(i).StyleDisplay Is Nothing Then
                ' A row without its own height gets the display font's height plus 5 pixels, e.g.
                ' a 13-pixel font gives 18 pixels before conversion; rows with no display style
                ' keep the sheet's default height.
                If aPivotTable.Rows(i).Height > 0 Then
                    aRow.Height = PixelsToTwips(aPivotTable.Rows(i).Height)
                Else
                    aRow.Height = PixelsToTwips(aPivotTable.Rows(i).StyleDisplay.Font.Height + 5)
                End If
            End If
            aRow.Visible = aPivotTable.Rows(i).Visible
            aSheet.Rows.Add(aRow)
        Next

        For i = aPivotTable.StartColumn To aPivotTable.Cols.Count - 1
            ' Each column copies the pivot column's visibility and width and gets its own empty
            ' XLStyle.
            aColumn = New XLColumn
            aColumn.Visible = aPivotTable.Cols(i).Visible
            aSheet.Columns.Add(aColumn)
            aSheet.Columns(i).Width = PixelsToTwips(aPivotTable.Cols(i).Width)
            aStyle = New XLStyle(Me)
            aColumn.Style = aStyle
        Next

        ' Rows below iFixedRows are header rows and columns below iFixedCols header columns; the
        ' blocks below follow that split.
        iFixedCols = aPivotTable.FixedColCount
        iFixedRows = aPivotTable.FixedRowCount

        'Fixed columns
        If iFixedCols > 0 Then
            ' Header column block: every row from StartRow down, columns StartColumn to iFixedCols
            ' - 1. Values go in at pivot coordinates, while merged ranges have StartRow and
            ' StartColumn subtracted, matching the leading rows and columns removed at the end.
            For i = aPivotTable.StartColumn To iFixedCols - 1
                For j = aPivotTable.StartRow To aPivotTable.Rows.Count - 1
                    aFlexCellStyle = aPivotTable.GetCellStyle(j, i)
                    aFlexCellRange = aPivotTable.GetCellRange(j, i)
                    aCell = aSheet(j, i)
                    ' Text is stored as a string with a leading space after " + " and " -- " are
                    ' removed, e.g. " + Europe" is written as " Europe", and the "@" format goes
                    ' with it.
                    aCell.Value = " " & Replace(Replace(aFlexCellRange.DataDisplay, " + ", ""), " -- ", "")
                    If Not aFlexCellStyle Is Nothing Then
                        ' Cells whose grid style is named FixedColumnHeaderStyleParent get the CP
                        ' prefix and all others C; the cache key holds only the grid style and the
                        ' format, so cells with the same display style share one XLStyle whatever
                        ' their prefix.
                        If aFlexCellStyle.Name.Equals("FixedColumnHeaderStyleParent") Then
                            aStyle = GetStyleFromFlexCell(aFlexCellRange.StyleDisplay, "CP", "@")
                        Else
                            aStyle = GetStyleFromFlexCell(aFlexCellRange.StyleDisplay, "C", "@")
                        End If
                    Else
                        aStyle = GetStyleFromFlexCell(aFlexCellRange.StyleDisplay, "C", "@")
                    End If
                    ' A Nothing style, from a cell with no display style, leaves the sheet's
                    ' default style in place.
                    If Not aStyle Is Nothing Then aCell.Style = aStyle

                    ' iCount stays 0 when the pivot supplies a merge range, which skips the
                    ' vertical merge below.
                    iCount = 0
                    If aPivotTable.FixedColPivotRanges.Count > 0 Then
                        ' A pivot range covering this cell is merged as a whole, shifted by
                        ' StartRow and StartColumn; the Contains check keeps an equal range from
                        ' being added twice.
                        aColPivotRange = aPivotTable.FixedColPivotRanges.ItemByRow(j, i)
                        If Not aColPivotRange Is Nothing Then
                            aCellRange = New XLCellRange(aColPivotRange.RowFrom - aPivotTable.StartRow, aColPivotRange.RowTo - aPivotTable.StartRow, aColPivotRange.ColumnFrom - aPivotTable.StartColumn, aColPivotRange.ColumnTo - aPivotTable.StartColumn)
                            If Not aSheet.MergedCells Is Nothing Then
                                If Not aSheet.MergedCells.Contains(aCellRange) Then aSheet.MergedCells.Add(aCellRange)
                            End If
                        Else
                            ' Without a pivot range, the pivot's own CountSameRows gives how many
                            ' rows from j down share this cell's text.
                            iCount = aPivotTable.CountSameRows(j, i)
                        End If
                    Else
                        iCount = aPivotTable.CountSameRows(j, i)
                    End If
                    'vertical merge
                    If iCount > 1 Then
                        ' Spans iCount rows in one column, e.g. j = 5, iCount = 3 and StartRow = 2
                        ' merge sheet rows 3 to 5.
                        aCellRange = New XLCellRange(j - aPivotTable.StartRow, j + iCount - 1 - aPivotTable.StartRow, i - aPivotTable.StartColumn, i - aPivotTable.StartColumn)
                        If Not aSheet.MergedCells.Contains(aCellRange) Then aSheet.MergedCells.Add(aCellRange)
                    End If
                Next j
            Next i
        End If

        'Fixed rows
        If iFixedRows > 0 Then
            ' Header row block: rows StartRow to iFixedRows - 1 across the columns from iFixedCols
            ' on. It mirrors the column block with R and RP prefixes, FixedRowPivotRanges and
            ' horizontal runs from CountSameCols.
            For j = aPivotTable.StartRow To iFixedRows - 1
                For i = iFixedCols To aPivotTable.Cols.Count - 1
                    aFlexCellStyle = aPivotTable.GetCellStyle(j, i)
                    aFlexCellRange = aPivotTable.GetCellRange(j, i)
                    aCell = aSheet(j, i)
                    aCell.Value = " " & Replace(Replace(aFlexCellRange.DataDisplay, " + ", ""), " -- ", "")
                    If Not aFlexCellStyle Is Nothing Then
                        If aFlexCellStyle.Name.Equals("FixedRowHeaderStyleParent") Then
                            aStyle = GetStyleFromFlexCell(aFlexCellRange.StyleDisplay, "RP", "@")
                        Else
                            aStyle = GetStyleFromFlexCell(aFlexCellRange.StyleDisplay, "R", "@")
                        End If
                    Else
                        aStyle = GetStyleFromFlexCell(aFlexCellRange.StyleDisplay, "R", "@")
                    End If
                    If Not aStyle Is Nothing Then aCell.Style = aStyle

                    iCount = 0
                    If aPivotTable.FixedRowPivotRanges.Count > 0 Then
                        aRowPivotRange = aPivotTable.FixedRowPivotRanges.GetFixedRowItem(j, i)
                        If Not aRowPivotRange Is Nothing Then
                            aCellRange = New XLCellRange(aRowPivotRange.RowFrom - aPivotTable.StartRow, aRowPivotRange.RowTo - aPivotTable.StartRow, aRowPivotRange.ColumnFrom - aPivotTable.StartColumn, aRowPivotRange.ColumnTo - aPivotTable.StartColumn)
                            If Not aSheet.MergedCells Is Nothing Then
                                If Not aSheet.MergedCells.Contains(aCellRange) Then aSheet.MergedCells.Add(aCellRange)
                            End If
                        Else
                            iCount = aPivotTable.CountSameCols(j, i)
                        End If
                    Else
                        iCount = aPivotTable.CountSameCols(j, i)
                    End If
                    'horizontal merge
                    If iCount > 1 Then
                        ' Spans iCount columns in one row, e.g. i = 4, iCount = 2 and StartColumn
                        ' = 0 merge sheet columns 4 to 5.
                        aCellRange = New XLCellRange(j - aPivotTable.StartRow, j - aPivotTable.StartRow, i - aPivotTable.StartColumn, i + iCount - 1 - aPivotTable.StartColumn)
                        If Not aSheet.MergedCells.Contains(aCellRange) Then aSheet.MergedCells.Add(aCellRange)
                    End If
                Next i
            Next j
        End If

        'Data cells
        If aPivotTable.Rows.Count > 0 AndAlso aPivotTable.Cols.Count > 0 Then
            ' Data block: rows from iFixedRows and columns from iFixedCols, written with the
            ' pivot's cell value rather than its display text and styled with the pivot's format
            ' string for that cell.
            For j = iFixedRows To aPivotTable.Rows.Count - 1
                For i = iFixedCols To aPivotTable.Cols.Count - 1
                    aFlexCellRange = aPivotTable.GetCellRange(j, i)
                    aCell = aSheet(j, i)
                    aCell.Value = aPivotTable.GetCellValue(j, i)
                    aFlexCellStyle = aPivotTable.GetCellStyle(j, i)
                    If Not aFlexCellStyle Is Nothing Then
                        ' Parent rows and parent columns get their own prefixes; any other style
                        ' name, and a missing style, use D.
                        Select Case aFlexCellStyle.Name
                            Case "DataStyleParentRow"
                                aStyle = GetStyleFromFlexCell(aFlexCellRange.StyleDisplay, "DPR", aPivotTable.GetFormatString(j, i))
                            Case "DataStyleParentColumn"
                                aStyle = GetStyleFromFlexCell(aFlexCellRange.StyleDisplay, "DPC", aPivotTable.GetFormatString(j, i))
                            Case Else
                                aStyle = GetStyleFromFlexCell(aFlexCellRange.StyleDisplay, "D", aPivotTable.GetFormatString(j, i))
                        End Select
                    Else
                        aStyle = GetStyleFromFlexCell(aFlexCellRange.StyleDisplay, "D", aPivotTable.GetFormatString(j, i))
                    End If
                    If Not aStyle Is Nothing Then
                        ' The XLStyle here is the cached instance, so switching WordWrap on also
                        ' turns it on for every other cell sharing that style.
                        aStyle.WordWrap = True
                        aCell.Style = aStyle
                        If aPivotTable.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.Report Then
                            aCell.Style.WordWrap = True
                        End If
                    End If
                Next i
            Next j
        End If

        'Top left corner
        If iFixedCols > 0 Then
            ' Corner block above the header columns. The header column pass already wrote these
            ' cells, so this pass replaces their value with the display text without the leading
            ' space and their style with a D style, passing the display text as the format
            ' argument; it runs only when iFixedCols > 0 and merges equal text to the right.
            For j = aPivotTable.StartRow To iFixedRows - 1
                For i = aPivotTable.StartColumn To iFixedCols - 1
                    aFlexCellRange = aPivotTable.GetCellRange(j, i)
                    aCell = aSheet(j, i)
                    aCell.Value = aFlexCellRange.DataDisplay
                    aStyle = GetStyleFromFlexCell(aFlexCellRange.StyleDisplay, "D", aFlexCellRange.DataDisplay)
                    If Not aStyle Is Nothing Then aCell.Style = aStyle
                    iCount = aPivotTable.CountSameCols(j, i)
                    If iCount > 1 Then
                        aCellRange = New XLCellRange(j - aPivotTable.StartRow, j - aPivotTable.StartRow, i - aPivotTable.StartColumn, i + iCount - 1 - aPivotTable.StartColumn)
                        If Not aSheet.MergedCells.Contains(aCellRange) Then aSheet.MergedCells.Add(aCellRange)
                    End If
                Next i
            Next j
        End If

        ' Each RemoveAt(0) takes the current first row, so the loop drops StartRow rows from the
        ' front; the column loop below does the same with StartColumn columns.
        If aPivotTable.StartRow > 0 AndAlso aSheet.Rows.Count > 0 Then
            For i = 0 To aPivotTable.StartRow - 1
                aSheet.Rows.RemoveAt(0)
            Next i
        End If

        If aPivotTable.StartColumn > 0 AndAlso aSheet.Columns.Count > 0 Then
            For i = 0 To aPivotTable.StartColumn - 1
                aSheet.Columns.RemoveAt(0)
            Next i
        End If

        aPivotTable = Nothing
    End Sub

    ''' <summary>
    ''' Writes a whole C1FlexGrid, fixed rows and columns included, into a new sheet named after
    ''' MySheetName. Cells and merged ranges use grid coordinates as they are, cell text goes
    ''' through SetCellValue, and any exception is caught and shown in a message box instead of
    ''' reaching the caller, which can leave a partly filled sheet.
    ''' </summary>
    Public Sub SaveSheet(ByRef MyGridControl As C1FlexGrid, ByVal MySheetName As String)
        Dim aFlexCellRange As C1.Win.C1FlexGrid.CellRange
        Dim aCell As XLCell
        Dim aCellRange As XLCellRange
        Dim aSheet As XLSheet
        Dim aStyle As XLStyle
        Dim iColSpan As Integer
        Dim iRowSpan As Integer
        Dim j As Integer
        Dim i As Integer

        Try
            ' Names longer than 30 characters keep their first 30.
            If MySheetName.Length > 30 Then MySheetName = MySheetName.Substring(0, Math.Min(30, MySheetName.Length))
            'See by default if the sheetname is already in use
            If Me.Sheets.Count > 0 Then
                ' This clash test ignores case, so an existing SALES blocks Sales.
                Dim bNameClash As Boolean = False
                For Each aSheet In Me.Sheets
                    If aSheet.Name.ToUpper.Equals(MySheetName.ToUpper) Then
                        bNameClash = True
                        Exit For
                    End If
                Next
                If bNameClash Then
                    'If it is in use -> we need to find a new number for this sheetname
                    MySheetName = MySheetName.Substring(0, Math.Min(25, MySheetName.Length))
                    Dim m As Integer
                    Dim sBaseName As String = MySheetName
                    For m = 1 To 100000
                        ' Each attempt appends m to the base name, so with a base name of Sales
                        ' the tries run Sales1, Sales2, Sales3 and so on.
                        MySheetName = sBaseName & m.ToString
                        'See if the name is free...
                        bNameClash = False
                        For i = 0 To Me.Sheets.Count - 1
                            If Me.Sheets(i).Name.Equals(MySheetName) Then
                                bNameClash = True
                                Exit For
                            End If
                        Next i
                        If Not bNameClash Then Exit For
                    Next
                End If
            End If
            ' A failed add returns without writing anything.
            aSheet = Me.Sheets.Add(MySheetName)
            If aSheet Is Nothing Then Exit Sub

            With aSheet
                ' As in the pivot overload, the book-wide default font and the sheet's default
                ' sizes come from the grid.
                .Book.DefaultFont = MyGridControl.Font
                .DefaultRowHeight = PixelsToTwips(MyGridControl.Rows.DefaultSize)
                .DefaultColumnWidth = PixelsToTwips(MyGridControl.Cols.DefaultSize)
            End With

            'Fill the sheet
            Dim Row As XLRow

            ' Fresh style cache for this sheet.
            mvarStyles = New Hashtable
            'First add the empty rows
            For j = 0 To MyGridControl.Rows.Count - 1
                ' Every grid row becomes a sheet row at the same index, fixed rows included, with
                ' its height converted to twips; a row with no display style keeps the default
                ' height.
                Row = New XLRow
                If Not MyGridControl.Rows(j) Is Nothing Then
                    If Not MyGridControl.Rows(j).StyleDisplay Is Nothing Then
                        Row.Height = PixelsToTwips(MyGridControl.Rows(j).Height)
                    End If
                End If
                Row.Visible = MyGridControl.Rows(j).Visible

                aSheet.Rows.Add(Row)
            Next
            ' Columns map one to one as well, each with its own empty XLStyle.
            For i = 0 To MyGridControl.Cols.Count - 1
                Dim Column As XLColumn = New XLColumn
                Column.Visible = MyGridControl.Cols(i).Visible
                aSheet.Columns.Add(Column)
                aSheet.Columns(i).Width = PixelsToTwips(MyGridControl.Cols(i).Width)
                Dim CellStyle As XLStyle = New XLStyle(Me)
                Column.Style = CellStyle
            Next

            'Fixed columns
            If MyGridControl.Cols.Fixed > 0 Then
                ' Header column block: fixed columns for every non-fixed row. These cells are not
                ' written earlier in this method, so SetCellValue stores numeric text as a number
                ' and other text as it is, and equal texts running down the column are merged.
                For i = 0 To MyGridControl.Cols.Fixed - 1
                    For j = MyGridControl.Rows.Fixed To MyGridControl.Rows.Count - 1
                        aFlexCellRange = MyGridControl.GetCellRange(j, i)
                        aCell = aSheet(j, i)
                        SetCellValue(aFlexCellRange, aCell)
                        ' The format comes from the grid cell's own display style and is
                        ' translated to Excel notation inside GetStyleFromFlexCell.
                        aStyle = GetStyleFromFlexCell(aFlexCellRange.StyleDisplay, "C", aFlexCellRange.StyleDisplay.Format)

                        If Not aStyle Is Nothing Then aCell.Style = aStyle
                        iRowSpan = CountSameRows(MyGridControl, j, i)
                        If iRowSpan > 1 Then
                            ' Grid coordinates are used unchanged, e.g. j = 2 with iRowSpan = 3
                            ' merges rows 2 to 4 of column i.
                            aCellRange = New XLCellRange(j, j + iRowSpan - 1, i, i)
                            If Not aSheet.MergedCells.Contains(aCellRange) Then aSheet.MergedCells.Add(aCellRange)
                        End If
                    Next
                Next
            End If

            'Fixed rows
            If MyGridControl.Rows.Fixed > 0 Then
                ' Header row block: fixed rows across the non-fixed columns, merged to the right
                ' over equal texts.
                For j = 0 To MyGridControl.Rows.Fixed - 1
                    For i = MyGridControl.Cols.Fixed To MyGridControl.Cols.Count - 1
                        aFlexCellRange = MyGridControl.GetCellRange(j, i)
                        aCell = aSheet(j, i)
                        SetCellValue(aFlexCellRange, aCell)
                        aStyle = GetStyleFromFlexCell(aFlexCellRange.StyleDisplay, "R", aFlexCellRange.StyleDisplay.Format)

                        If Not aStyle Is Nothing Then aCell.Style = aStyle
                        iColSpan = CountSameCols(MyGridControl, j, i)
                        If iColSpan > 1 Then
                            aCellRange = New XLCellRange(j, j, i, i + iColSpan - 1)
                            If Not aSheet.MergedCells.Contains(aCellRange) Then aSheet.MergedCells.Add(aCellRange)
                        End If
                    Next
                Next
            End If

            'Data cells
            If MyGridControl.Rows.Count > 0 AndAlso MyGridControl.Cols.Count > 0 Then
                ' Data block: the non-fixed rows and columns.
                For j = MyGridControl.Rows.Fixed To MyGridControl.Rows.Count - 1
                    For i = MyGridControl.Cols.Fixed To MyGridControl.Cols.Count - 1
                        aFlexCellRange = MyGridControl.GetCellRange(j, i)
                        aCell = aSheet(j, i)
                        ' The raw grid value goes in first, and SetCellValue then keeps it for
                        ' plain numeric text, replaces it with a fraction for a percentage and
                        ' with the display text otherwise; e.g. "12.5%" stores 0.125, while
                        ' "1,234" keeps the raw value unless that was Nothing.
                        aCell.Value = MyGridControl(j, i)
                        SetCellValue(aFlexCellRange, aCell)
                        ' The number format is rebuilt from the display text, so each distinct
                        ' pattern of digits and separators gets its own cached style.
                        aStyle = GetStyleFromFlexCell(aFlexCellRange.StyleDisplay, "D", GetFormatFromValue(aFlexCellRange.DataDisplay))

                        If Not aStyle Is Nothing Then aCell.Style = aStyle
                    Next
                Next

            End If

            'Top left corner
            If MyGridControl.Rows.Fixed > 0 Then
                ' Corner block: fixed rows by fixed columns, styled with the RC prefix and merged
                ' to the right over equal texts; it runs only when there are fixed rows.
                For j = 0 To MyGridControl.Rows.Fixed - 1
                    For i = 0 To MyGridControl.Cols.Fixed - 1
                        aFlexCellRange = MyGridControl.GetCellRange(j, i)
                        aCell = aSheet(j, i)
                        SetCellValue(aFlexCellRange, aCell)
                        aStyle = GetStyleFromFlexCell(aFlexCellRange.StyleDisplay, "RC", GetFormatFromValue(aFlexCellRange.DataDisplay))

                        If Not aStyle Is Nothing Then aCell.Style = aStyle
                        iColSpan = CountSameCols(MyGridControl, j, i)
                        If iColSpan > 1 Then
                            aCellRange = New XLCellRange(j, j, i, i + iColSpan - 1)
                            If Not aSheet.MergedCells.Contains(aCellRange) Then
                                aSheet.MergedCells.Add(aCellRange)
                            End If
                        End If
                    Next
                Next

            End If

        Catch ex As Exception
            ' A failure anywhere in naming, filling or merging ends the export here, and the user
            ' sees only the exception message.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Counts how many rows from MyRow downward show the same display text in column MyCol, MyRow
    ''' itself included, stopping at the first different row; e.g. texts A, A, A, B from MyRow give
    ''' 3, and the last row always gives 1.
    ''' </summary>
    Public Function CountSameRows(ByVal MyGridControl As C1FlexGrid, ByVal MyRow As Integer, ByVal MyCol As Integer) As Integer
        Dim iCount As Integer
        Dim i As Integer

        iCount = 1
        If MyRow + 1 > MyGridControl.Rows.Count - 1 Then
            Return iCount
        End If

        For i = MyRow + 1 To MyGridControl.Rows.Count - 1
            If MyGridControl.GetDataDisplay(MyRow, MyCol).Equals(MyGridControl.GetDataDisplay(i, MyCol)) Then
                iCount += 1
            Else
                Exit For
            End If
        Next
        Return iCount
    End Function

    ''' <summary>
    ''' The same count along a row: cells from MyCol rightward whose text equals the one at MyCol,
    ''' e.g. X, X, Y gives 2; the last column always gives 1.
    ''' </summary>
    Public Function CountSameCols(ByVal MyGridControl As C1FlexGrid, ByVal MyRow As Integer, ByVal MyCol As Integer) As Integer
        Dim iCount As Integer
        Dim i As Integer

        iCount = 1
        If MyCol + 1 > MyGridControl.Cols.Count - 1 Then
            Return iCount
        End If

        For i = MyCol + 1 To MyGridControl.Cols.Count - 1
            If MyGridControl.GetDataDisplay(MyRow, MyCol).Equals(MyGridControl.GetDataDisplay(MyRow, i)) Then
                iCount += 1
            Else
                Exit For
            End If
        Next
        Return iCount
    End Function

    ''' <summary>
    ''' Turns a grid cell style plus a .NET format into an XLStyle, returning the cached one when
    ''' the same hash code and format were seen before on this sheet.
    ''' </summary>
    Private Function GetStyleFromFlexCell(ByRef MyStyle As C1.Win.C1FlexGrid.CellStyle, ByVal MyPrefix As String, ByVal MyFormat As String) As C1.C1Excel.XLStyle
        Dim aComputedStyle As C1.C1Excel.XLStyle

        ' A cell with no display style gets Nothing, and the callers then keep the sheet default.
        If MyStyle Is Nothing Then
            Return Nothing
        End If

        If mvarStyles.Contains(MyStyle.GetHashCode.ToString & MyFormat) Then
            Return CType(mvarStyles(MyStyle.GetHashCode.ToString & MyFormat), C1.C1Excel.XLStyle)
        End If

        'No style yet added, build one from the attributes of the flex cell style
        aComputedStyle = New C1.C1Excel.XLStyle(Me)
        With aComputedStyle
            .Font = MyStyle.Font

            ' Colours equal to the system window background and window text are left unset, so
            ' cells in default colours keep Excel's own defaults.
            If Not MyStyle.BackColor.ToArgb = SystemColors.Window.ToArgb Then
                .BackColor = MyStyle.BackColor
            End If
            If Not MyStyle.ForeColor.ToArgb = SystemColors.WindowText.ToArgb Then
                .ForeColor = MyStyle.ForeColor
            End If

            ' Every cell gets a thin light grey border on all four sides, whatever the grid style
            ' says.
            .BorderColorLeft = Drawing.Color.LightGray
            .BorderLeft = C1.C1Excel.XLLineStyleEnum.Thin
            .BorderColorRight = Drawing.Color.LightGray
            .BorderRight = C1.C1Excel.XLLineStyleEnum.Thin
            .BorderColorTop = Drawing.Color.LightGray
            .BorderTop = C1.C1Excel.XLLineStyleEnum.Thin
            .BorderColorBottom = Drawing.Color.LightGray
            .BorderBottom = C1.C1Excel.XLLineStyleEnum.Thin

            .WordWrap = MyStyle.WordWrap

            ' MyFormat is in .NET notation and is translated to Excel notation by
            ' FormatDotNetToXL.
            .Format = XLStyle.FormatDotNetToXL(MyFormat)

            ' Up maps to 90 degrees and Down to 180; any other direction leaves the rotation
            ' unset.
            Select Case MyStyle.TextDirection
                Case C1.Win.C1FlexGrid.TextDirectionEnum.Up
                    .Rotation = 90
                Case C1.Win.C1FlexGrid.TextDirectionEnum.Down
                    .Rotation = 180
            End Select

            ' Each of the twelve grid alignments maps to one horizontal and one vertical Excel
            ' alignment; a value not listed leaves both at their defaults.
            Select Case MyStyle.TextAlign
                Case C1.Win.C1FlexGrid.TextAlignEnum.LeftTop
                    .AlignHorz = XLAlignHorzEnum.Left
                    .AlignVert = XLAlignVertEnum.Top
                Case C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    .AlignHorz = XLAlignHorzEnum.Left
                    .AlignVert = XLAlignVertEnum.Center
                Case C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom
                    .AlignHorz = XLAlignHorzEnum.Left
                    .AlignVert = XLAlignVertEnum.Bottom
                Case C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
                    .AlignHorz = XLAlignHorzEnum.Center
                    .AlignVert = XLAlignVertEnum.Top
                Case C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    .AlignHorz = XLAlignHorzEnum.Center
                    .AlignVert = XLAlignVertEnum.Center
                Case C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom
                    .AlignHorz = XLAlignHorzEnum.Center
                    .AlignVert = XLAlignVertEnum.Bottom
                Case C1.Win.C1FlexGrid.TextAlignEnum.RightTop
                    .AlignHorz = XLAlignHorzEnum.Right
                    .AlignVert = XLAlignVertEnum.Top
                Case C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    .AlignHorz = XLAlignHorzEnum.Right
                    .AlignVert = XLAlignVertEnum.Center
                Case C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
                    .AlignHorz = XLAlignHorzEnum.Right
                    .AlignVert = XLAlignVertEnum.Bottom
                Case C1.Win.C1FlexGrid.TextAlignEnum.GeneralTop
                    .AlignHorz = XLAlignHorzEnum.General
                    .AlignVert = XLAlignVertEnum.Top
                Case C1.Win.C1FlexGrid.TextAlignEnum.GeneralCenter
                    .AlignHorz = XLAlignHorzEnum.General
                    .AlignVert = XLAlignVertEnum.Center
                Case C1.Win.C1FlexGrid.TextAlignEnum.GeneralBottom
                    .AlignHorz = XLAlignHorzEnum.General
                    .AlignVert = XLAlignVertEnum.Bottom
            End Select
        End With

        ' Stored under the same key as the lookup above, so the next cell with this style and
        ' format reuses the object, and the early return means a key is never added twice.
        mvarStyles.Add(MyStyle.GetHashCode.ToString & MyFormat, aComputedStyle)

        Return aComputedStyle
    End Function

    ''' <summary>
    ''' Builds styles as GetStyleFromFlexCell does, with three differences: the font is a new Font
    ''' built from the grid font's family, size in points, style and unit, the fore colour is always
    ''' copied, and MyFormat is used as the Excel format without translation.
    ''' </summary>
    Private Function GetStyleFromFlexCell2(ByRef MyStyle As C1.Win.C1FlexGrid.CellStyle, ByVal MyPrefix As String, ByVal MyFormat As String) As C1.C1Excel.XLStyle
        Dim aComputedStyle As C1.C1Excel.XLStyle

        If MyStyle Is Nothing Then
            Return Nothing
        End If

        ' The cache is shared with GetStyleFromFlexCell, so for one key whichever method builds
        ' the style first decides what both return.
        If mvarStyles.Contains(MyStyle.GetHashCode.ToString & MyFormat) Then
            Return CType(mvarStyles(MyStyle.GetHashCode.ToString & MyFormat), C1.C1Excel.XLStyle)
        End If

        'No style yet added, build one from the attributes of the flex cell style
        aComputedStyle = New C1.C1Excel.XLStyle(Me)
        With aComputedStyle
            .Font = New System.Drawing.Font(MyStyle.Font.FontFamily, MyStyle.Font.SizeInPoints, MyStyle.Font.Style, MyStyle.Font.Unit)

            If Not MyStyle.BackColor.ToArgb = SystemColors.Window.ToArgb Then
                .BackColor = MyStyle.BackColor
            End If
            .ForeColor = MyStyle.ForeColor

            .BorderColorLeft = Drawing.Color.LightGray
            .BorderLeft = C1.C1Excel.XLLineStyleEnum.Thin
            .BorderColorRight = Drawing.Color.LightGray
            .BorderRight = C1.C1Excel.XLLineStyleEnum.Thin
            .BorderColorTop = Drawing.Color.LightGray
            .BorderTop = C1.C1Excel.XLLineStyleEnum.Thin
            .BorderColorBottom = Drawing.Color.LightGray
            .BorderBottom = C1.C1Excel.XLLineStyleEnum.Thin

            .WordWrap = MyStyle.WordWrap

            .Format = MyFormat

            Select Case MyStyle.TextDirection
                Case C1.Win.C1FlexGrid.TextDirectionEnum.Up
                    .Rotation = 90
                Case C1.Win.C1FlexGrid.TextDirectionEnum.Down
                    .Rotation = 180
            End Select

            Select Case MyStyle.TextAlign
                Case C1.Win.C1FlexGrid.TextAlignEnum.LeftTop
                    .AlignHorz = XLAlignHorzEnum.Left
                    .AlignVert = XLAlignVertEnum.Top
                Case C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    .AlignHorz = XLAlignHorzEnum.Left
                    .AlignVert = XLAlignVertEnum.Center
                Case C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom
                    .AlignHorz = XLAlignHorzEnum.Left
                    .AlignVert = XLAlignVertEnum.Bottom
                Case C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
                    .AlignHorz = XLAlignHorzEnum.Center
                    .AlignVert = XLAlignVertEnum.Top
                Case C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    .AlignHorz = XLAlignHorzEnum.Center
                    .AlignVert = XLAlignVertEnum.Center
                Case C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom
                    .AlignHorz = XLAlignHorzEnum.Center
                    .AlignVert = XLAlignVertEnum.Bottom
                Case C1.Win.C1FlexGrid.TextAlignEnum.RightTop
                    .AlignHorz = XLAlignHorzEnum.Right
                    .AlignVert = XLAlignVertEnum.Top
                Case C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    .AlignHorz = XLAlignHorzEnum.Right
                    .AlignVert = XLAlignVertEnum.Center
                Case C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
                    .AlignHorz = XLAlignHorzEnum.Right
                    .AlignVert = XLAlignVertEnum.Bottom
                Case C1.Win.C1FlexGrid.TextAlignEnum.GeneralTop
                    .AlignHorz = XLAlignHorzEnum.General
                    .AlignVert = XLAlignVertEnum.Top
                Case C1.Win.C1FlexGrid.TextAlignEnum.GeneralCenter
                    .AlignHorz = XLAlignHorzEnum.General
                    .AlignVert = XLAlignVertEnum.Center
                Case C1.Win.C1FlexGrid.TextAlignEnum.GeneralBottom
                    .AlignHorz = XLAlignHorzEnum.General
                    .AlignVert = XLAlignVertEnum.Bottom
            End Select
        End With

        mvarStyles.Add(MyStyle.GetHashCode.ToString & MyFormat, aComputedStyle)

        Return aComputedStyle
    End Function

    ''' <summary>
    ''' Writes a flex cell's display text into an Excel cell. "12.5%" is stored as 0.125. A numeric
    ''' text without "%" leaves the cell's existing value untouched, and an empty cell gets the
    ''' number. Anything else is stored as the display text.
    ''' </summary>
    Private Sub SetCellValue(ByVal MyRange As C1.Win.C1FlexGrid.CellRange, ByVal MyCell As XLCell, Optional ByVal MyCheckNumeric As Boolean = True, Optional ByVal MyCheckImage As Boolean = False)
        Dim bIsPercentage As Boolean
        Dim sValue As String
        Dim aCell As XLCell

        ' Concatenating with "" turns a Nothing display text into an empty string, so the checks
        ' below never see Nothing.
        sValue = "" & MyRange.DataDisplay

        If Not String.IsNullOrEmpty(sValue) Then
            bIsPercentage = sValue.EndsWith("%")
        End If

        ' Every call in this class uses the default of True.
        If MyCheckNumeric Then
            aCell = MyCell
            If bIsPercentage Then
                sValue = Replace(sValue, "%", "")
            End If
            ' IsNumeric and CDbl read the text in the current culture.
            If IsNumeric(sValue) Then
                ' A zero percentage such as "0%" writes nothing, leaving whatever the cell already
                ' held.
                If bIsPercentage AndAlso CDbl(sValue) <> 0 Then
                    MyCell.Value = CDbl(sValue) / 100
                ElseIf Not bIsPercentage AndAlso MyCell.Value Is Nothing Then
                    MyCell.Value = CDbl(sValue)
                End If
            Else
                ' Non-numeric text, and a percentage whose rest isn't numeric, is stored as the
                ' original display text, % sign included.
                MyCell.Value = MyRange.DataDisplay
            End If
            aCell = Nothing
        Else
            ' With numeric checks off, only percentages are converted and numeric text stays a
            ' string.
            If bIsPercentage Then
                sValue = Replace(sValue, "%", "")
                If IsNumeric(sValue) Then
                    If bIsPercentage AndAlso CDbl(sValue) <> 0 Then
                        MyCell.Value = CDbl(sValue) / 100
                    End If
                Else
                    MyCell.Value = MyRange.DataDisplay
                End If
            Else
                MyCell.Value = MyRange.DataDisplay
            End If
        End If
    End Sub

    ''' <summary>
    ''' Derives a .NET number format from a display text by turning each digit 1 to 9 into 0,
    ''' dropping minus signs and writing the culture's separators in invariant form, grouping as a
    ''' comma and decimal as a point. E.g. "-1.234,50" under a culture with comma decimals gives
    ''' "0,000.00", "12.5%" gives "00.0%", and empty or non-numeric text gives an empty format.
    ''' </summary>
    Private Function GetFormatFromValue(ByVal sValue As String) As String
        Dim iDecimals As Integer
        Dim sDots As String
        Dim sFormat As String
        Dim sDecs As String

        If String.IsNullOrEmpty(sValue) Then
            Return String.Empty
        End If

        'First make a format out of the reading...
        sFormat = sValue
        ' The % stays in the format and is stripped only from the copy that IsNumeric tests.
        If sValue.EndsWith("%") Then
            sValue = Replace(sValue, "%", "")
        End If

        If IsNumeric(sValue) Then
            sFormat = Replace(sFormat, "1", "0")
            sFormat = Replace(sFormat, "2", "0")
            sFormat = Replace(sFormat, "3", "0")
            sFormat = Replace(sFormat, "4", "0")
            sFormat = Replace(sFormat, "5", "0")
            sFormat = Replace(sFormat, "6", "0")
            sFormat = Replace(sFormat, "7", "0")
            sFormat = Replace(sFormat, "8", "0")
            sFormat = Replace(sFormat, "9", "0")
            sFormat = Replace(sFormat, "-", "")

            ' InStr is 1-based, so a decimal separator at position 6 leaves five characters for
            ' the integer part.
            iDecimals = InStr(sFormat, Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
            If iDecimals > 0 Then
                sDots = Left(sFormat, iDecimals - 1)
                sDecs = Mid(sFormat, iDecimals)
                ' Grouping separators are changed only left of the decimal separator and the
                ' decimal separator only right of it, which keeps cultures that use a point for
                ' grouping and a comma for decimals apart.
                sDots = Replace(sDots, Windows.Forms.Application.CurrentCulture.NumberFormat.NumberGroupSeparator, ",")
                sDecs = Replace(sDecs, Windows.Forms.Application.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".")
                sFormat = sDots & sDecs
            Else
                ' Without a decimal separator only the grouping separator is replaced.
                sFormat = Replace(sFormat, Windows.Forms.Application.CurrentCulture.NumberFormat.NumberGroupSeparator, ",")
            End If
        Else
            sFormat = ""
        End If

        Return sFormat

    End Function
End Class
