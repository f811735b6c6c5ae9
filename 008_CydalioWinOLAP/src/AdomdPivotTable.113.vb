' Adds one sparkline row or column to the pivot grid and fills its cells with value series taken
' from the grid's existing data cells. OnShowSparkLines reads where measures lie (MeasureAxis) and
' the requested placement (MyMode), then inserts or appends a header-styled row or column. It tags
' that row or column with a CalculatedRowCol, both in its UserData and in CalculatedRowCols, and
' records a merged PivotRange when the header spans several rows or columns. It then walks the
' data cells and passes each gathered series to SetCellSparkLines with a placement-specific style,
' leaving out any row or column whose UserData is set. FirstDataRow, FirstDataCol, HeaderStartRow
' and HeaderStartCol must describe the grid before the call, because every index here is derived
' from them.
Imports Cydalio.Solutions.Olap.Adomd
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Utility
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions.Common
Imports Cydalio.Solutions.Olap
Imports Cydalio.Win.Common
Imports Cydalio.Win.Controls
Partial Public Class AdomdPivotTable
    Inherits PivotTable
#Region "Sparklines"
    ''' <summary>
    ''' Builds sparklines for the current layout and returns at once when SparkLineMeasureCount is
    ''' zero or less. MeasureAxis and MyMode together decide which cells form a series. With
    ''' measures on columns (or on no axis or the filter axis), the default, right and left modes
    ''' draw one series per flagged measure across each data row, and top and bottom draw one series
    ''' per data column down the rows. With measures on rows, the default, bottom and top modes
    ''' chart each column per measure, while left and right chart whole rows.
    ''' </summary>
    Private Sub OnShowSparkLines(ByVal MyMode As Cydalio.Olap.Data.PivotShowMode)
        Dim I As Integer, J As Integer, k As Integer, s1 As String, z1 As CellStyle, z As CellStyle, c As Column
        Dim MyMeasure As PivotMeasure, CalcR As CalculatedRowCol, Que As Integer, Range As PivotRange

        k = Me.SparkLineMeasureCount
        If k <= 0 Then Return
        J = Me.FirstDataRow
        I = Me.FirstDataCol

        ' MeasureAxis tells in which direction cells of the same measure line up. None and
        ' AxisIndexFilter are handled exactly like Columns.
        Select Case Me.MeasureAxis
            Case PivotAxisIndex.None, PivotAxisIndex.AxisIndexFilter, PivotAxisIndex.Columns
                ' With measures on columns, the default SparkLines mode uses the right-hand
                ' placement: one appended column with one series per measure for each data row.
                If MyMode = PivotShowMode.SparkLines OrElse MyMode = PivotShowMode.SparkLinesRight Then
                    z1 = Me.GetFlexGridStyle(PivotTableStyles.SparkLineRight)
                    z = Me.GetFlexGridStyle(PivotTableStyles.ColumnHeader)
                    c = Nothing
                    s1 = String.Empty
                    ' Only measures with ShowSparkLine set take part. The first of them appends
                    ' the column, and their captions are joined by commas, so measures captioned
                    ' Sales and Cost give "Sales,Cost".
                    For Each MyMeasure In Me.PivotMeasures
                        If Not MyMeasure.ShowSparkLine Then Continue For
                        If c Is Nothing Then c = Me.Cols.Add()
                        If Not String.IsNullOrEmpty(s1) Then s1 = s1 & ","
                        s1 = s1 & MyMeasure.Caption
                    Next
                    ' No flagged measure means no column was appended, so the method ends here
                    ' with the grid unchanged.
                    If c Is Nothing Then Return
                    If Not c Is Nothing Then
                        ' The CalculatedRowCol holds the new column's index and its placement
                        ' mode. It is stored as the column's UserData, which the data loops below
                        ' use to tell calculated columns from data columns.
                        CalcR = New CalculatedRowCol(c.Index, PivotShowMode.SparkLinesRight)
                        ' Every header row from HeaderStartRow to the row just above the first
                        ' data row gets the same two-line caption, styled as a column header.
                        For Que = Me.HeaderStartRow To J - 1
                            Me.SetData(Que, c.Index, "SparkLines " & vbCrLf & s1)
                            Me.SetCellStyle(Que, c.Index, z)
                        Next
                        ' A merged range is needed only when the header spans more than one row.
                        ' With HeaderStartRow 0 and J 3, the range covers rows 0 to 2 of the new
                        ' column; with J 1 the single header cell needs none.
                        If J - Me.HeaderStartRow > 1 Then
                            Range = New PivotRange(Me.HeaderStartRow, J - 1, c.Index, c.Index)
                            Range.Caption = "SparkLines " & vbCrLf & s1
                            Me.ColumnRanges.Add(Range)
                            CalcR.PivotRange = Range
                        End If
                        Me.Cols(CalcR.Index).UserData = CalcR
                        Me.CalculatedRowCols.Add(CalcR)
                    End If
                    ' Rows whose UserData is set only get the sparkline style in the new column.
                    ' Each other row from J down gets one series per flagged measure, built from
                    ' that row's own data cells.
                    For rowIndex As Integer = J To Me.Rows.Count - 1
                        If Not Me.Rows(rowIndex).UserData Is Nothing Then
                            Me.SetCellStyle(rowIndex, c.Index, z1)
                        Else
                            ' datas collects one series per flagged measure that has at least one
                            ' value in this row. It can stay empty and is still passed to
                            ' SetCellSparkLines.
                            Dim datas As New SparkLineDatas()
                            For Each measure As PivotMeasure In Me.PivotMeasures
                                If Not measure.ShowSparkLine Then Continue For
                                ' The first pass only counts, so the series array can be sized
                                ' exactly. Its filter (untagged column, same measure name,
                                ' non-null value) must stay identical to the fill pass below, so
                                ' that index ends exactly at count.
                                Dim count As Integer = 0
                                For colIndex As Integer = I To Me.Cols.Count - 1
                                    If Me.Cols(colIndex).UserData Is Nothing Then
                                        Dim cellMeasure As PivotMeasure = Me.GetCellMeasure(rowIndex, colIndex)
                                        ' GetCellMeasure tells which measure a cell belongs to,
                                        ' and the match is by Name. With columns alternating A, B,
                                        ' A, B, the series for A takes only the first and third of
                                        ' them.
                                        If Not cellMeasure Is Nothing AndAlso String.Equals(measure.Name, cellMeasure.Name) Then
                                            Dim value As Object = Me.GetData(rowIndex, colIndex)
                                            If Not value Is Nothing Then
                                                count += 1
                                            End If
                                        End If
                                    End If
                                Next
                                ' A measure with no values in this row adds no series to datas.
                                If count <= 0 Then Continue For
                                Dim spd As New SparkLineData()
                                spd.UniqueName = measure.Name
                                ' Resize(count) gives the series its length. values then refers to
                                ' the array taken from spd.Data and is filled by position through
                                ' index.
                                spd.Resize(count)
                                Dim values As Array = spd.Data
                                Dim index As Integer = 0
                                For colIndex As Integer = I To Me.Cols.Count - 1
                                    If Not Me.Cols(colIndex).UserData Is Nothing Then Continue For
                                    Dim cellMeasure As PivotMeasure = Me.GetCellMeasure(rowIndex, colIndex)
                                    If Not cellMeasure Is Nothing AndAlso String.Equals(measure.Name, cellMeasure.Name) Then
                                        Dim value As Object = Me.GetData(rowIndex, colIndex)
                                        If Not value Is Nothing Then
                                            ' Each value is bounded before it is stored. Anything
                                            ' below -1.0E+308, such as negative infinity, is
                                            ' stored as 0; anything above 1.0E+308 is stored as
                                            ' 1.0E+308; everything else is stored as given, so
                                            ' 12.5 stays 12.5. The cell value has to be something
                                            ' CDbl can convert.
                                            values.SetValue(0, index)
                                            If CDbl(value) < -1.0E+308 Then
                                                values.SetValue(0, index)
                                            ElseIf CDbl(value) > 1.0E+308 Then
                                                values.SetValue(1.0E+308, index)
                                            Else
                                                values.SetValue(CDbl(value), index)
                                            End If
                                            ' index only moves on for cells that passed the same
                                            ' filter as the counting pass, so it ends at count.
                                            index += 1
                                        End If
                                    End If
                                Next
                                datas.Add(spd)
                            Next
                            ' The series go into this row's own cell of the sparkline column, so
                            ' each row's chart sums up only that row's values.
                            Me.SetCellSparkLines(rowIndex, c.Index, datas)
                            Me.SetCellStyle(rowIndex, c.Index, z1)
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.SparkLinesLeft Then
                    ' Left placement inserts the sparkline column at I. It becomes the first
                    ' data-area column, and all data columns move one step to the right.
                    Dim leftStyle As CellStyle, headerStyle As CellStyle, leftColumn As Column, captions As String
                    leftStyle = Me.GetFlexGridStyle(PivotTableStyles.SparkLineLeft)
                    headerStyle = Me.GetFlexGridStyle(PivotTableStyles.ColumnHeader)
                    leftColumn = Nothing
                    captions = String.Empty
                    For Each measure As PivotMeasure In Me.PivotMeasures
                        If Not measure.ShowSparkLine Then Continue For
                        ' Cols.Insert(I) runs only for the first flagged measure; the later ones
                        ' only add their captions.
                        If leftColumn Is Nothing Then leftColumn = Me.Cols.Insert(I)
                        If Not String.IsNullOrEmpty(captions) Then captions = captions & ","
                        captions = captions & measure.Caption
                    Next
                    If Not leftColumn Is Nothing Then
                        Dim calc As New CalculatedRowCol(leftColumn.Index, PivotShowMode.SparkLinesLeft)
                        For headerRow As Integer = Me.HeaderStartRow To J - 1
                            Me.SetData(headerRow, leftColumn.Index, "SparkLines " & vbCrLf & captions)
                            Me.SetCellStyle(headerRow, leftColumn.Index, headerStyle)
                        Next
                        If J - Me.HeaderStartRow > 1 Then
                            ' Existing merged header ranges that FindByColumn reports at the
                            ' inserted column's index are moved one column right, so they keep
                            ' covering the header cells the insert pushed aside. This happens only
                            ' when the header spans several rows, which is the same condition
                            ' under which a range is added.
                            If Me.ColumnRanges.Count > 0 Then
                                Dim ranges As PivotRanges = Me.ColumnRanges.FindByColumn(leftColumn.Index)
                                If ranges.Count > 0 Then
                                    For Each shifted As PivotRange In ranges
                                        shifted.RightCol += 1
                                        shifted.LeftCol += 1
                                    Next
                                End If
                            End If
                            ' The new range is added after the shift so that it is not moved along
                            ' with the existing ones.
                            Dim newRange As New PivotRange(Me.HeaderStartRow, J - 1, leftColumn.Index, leftColumn.Index)
                            newRange.Caption = "SparkLines " & vbCrLf & captions
                            Me.ColumnRanges.Add(newRange)
                            calc.PivotRange = newRange
                        End If
                        ' As in the right-hand case, the tag must be set before the scans below,
                        ' which start at I, the inserted column itself.
                        Me.Cols(calc.Index).UserData = calc
                        Me.CalculatedRowCols.Add(calc)
                    End If
                    For rowIndex As Integer = J To Me.Rows.Count - 1
                        If Not Me.Rows(rowIndex).UserData Is Nothing Then
                            Me.SetCellStyle(rowIndex, leftColumn.Index, leftStyle)
                        Else
                            Dim datas As New SparkLineDatas()
                            For Each measure As PivotMeasure In Me.PivotMeasures
                                If Not measure.ShowSparkLine Then Continue For
                                Dim count As Integer = 0
                                ' Counting pass; its filter must match the fill pass so the array
                                ' is filled exactly.
                                For colIndex As Integer = I To Me.Cols.Count - 1
                                    If Me.Cols(colIndex).UserData Is Nothing Then
                                        Dim cellMeasure As PivotMeasure = Me.GetCellMeasure(rowIndex, colIndex)
                                        If Not cellMeasure Is Nothing AndAlso String.Equals(measure.Name, cellMeasure.Name) Then
                                            Dim value As Object = Me.GetData(rowIndex, colIndex)
                                            If Not value Is Nothing Then
                                                count += 1
                                            End If
                                        End If
                                    End If
                                Next
                                If count <= 0 Then Continue For
                                Dim spd As New SparkLineData()
                                spd.UniqueName = measure.Name
                                spd.Resize(count)
                                Dim values As Array = spd.Data
                                Dim index As Integer = 0
                                ' Fill pass, reading columns left to right, so the series order
                                ' follows the grid order of the matching cells.
                                For colIndex As Integer = I To Me.Cols.Count - 1
                                    If Not Me.Cols(colIndex).UserData Is Nothing Then Continue For
                                    Dim cellMeasure As PivotMeasure = Me.GetCellMeasure(rowIndex, colIndex)
                                    If Not cellMeasure Is Nothing AndAlso String.Equals(measure.Name, cellMeasure.Name) Then
                                        Dim value As Object = Me.GetData(rowIndex, colIndex)
                                        If Not value Is Nothing Then
                                            values.SetValue(0, index)
                                            If CDbl(value) < -1.0E+308 Then
                                                values.SetValue(0, index)
                                            ElseIf CDbl(value) > 1.0E+308 Then
                                                values.SetValue(1.0E+308, index)
                                            Else
                                                values.SetValue(CDbl(value), index)
                                            End If
                                            index += 1
                                        End If
                                    End If
                                Next
                                datas.Add(spd)
                            Next
                            ' Series and style go to the inserted column in this row; tagged rows
                            ' got only the style above.
                            Me.SetCellSparkLines(rowIndex, leftColumn.Index, datas)
                            Me.SetCellStyle(rowIndex, leftColumn.Index, leftStyle)
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.SparkLinesTop Then
                    ' Top placement with measures on columns makes one series per data column,
                    ' read down the data rows, instead of one per measure. It is named "Top" and
                    ' does not look at ShowSparkLine.
                    Dim topStyle As CellStyle, headerStyle As CellStyle, topRow As Row, calc As CalculatedRowCol
                    topStyle = Me.GetFlexGridStyle(PivotTableStyles.SparkLineTop)
                    headerStyle = Me.GetFlexGridStyle(PivotTableStyles.RowHeader)
                    ' Rows.Insert(J) puts the sparkline row where the first data row was, and the
                    ' data rows move down by one. The scans below therefore start at topRow.Index
                    ' and pass over it through its tag.
                    topRow = Me.Rows.Insert(J)
                    calc = New CalculatedRowCol(topRow.Index, PivotShowMode.SparkLinesTop)
                    ' Row-header cells, from HeaderStartCol to the column before the first data
                    ' column, get the plain caption "SparkLines".
                    For headerCol As Integer = Me.HeaderStartCol To I - 1
                        Me.SetData(topRow.Index, headerCol, "SparkLines")
                        Me.SetCellStyle(topRow.Index, headerCol, headerStyle)
                    Next
                    ' A merged range is made only when the row header spans more than one column;
                    ' HeaderStartCol 0 and I 2 give a range over columns 0 and 1. Row ranges that
                    ' FindByRow reports at the inserted row are moved down one row first, since
                    ' the insert pushed their cells down.
                    If I - Me.HeaderStartCol > 1 Then
                        If Me.RowRanges.Count > 0 Then
                            Dim ranges As PivotRanges = Me.RowRanges.FindByRow(topRow.Index)
                            If ranges.Count > 0 Then
                                For Each shifted As PivotRange In ranges
                                    shifted.BottomRow += 1
                                    shifted.TopRow += 1
                                Next
                            End If
                        End If
                        Dim newRange As New PivotRange(topRow.Index, topRow.Index, Me.HeaderStartCol, I - 1)
                        newRange.Caption = "SparkLines"
                        Me.RowRanges.Add(newRange)
                        calc.PivotRange = newRange
                    End If
                    ' The tag is set before the scan so that the scan can find this row and leave
                    ' it out of every series.
                    Me.Rows(calc.Index).UserData = calc
                    Me.CalculatedRowCols.Add(calc)
                    ' Only rows tagged with a CalculatedRowCol whose mode is SparkLinesTop are
                    ' worked on. GetType() Is compares the exact runtime type, so a type derived
                    ' from CalculatedRowCol would not match.
                    For rowIndex As Integer = topRow.Index To Me.Rows.Count - 1
                        If Not Me.Rows(rowIndex).UserData Is Nothing AndAlso Me.Rows(rowIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim rowCalc As CalculatedRowCol = CType(Me.Rows(rowIndex).UserData, CalculatedRowCol)
                            If rowCalc.PivotShowMode = PivotShowMode.SparkLinesTop Then
                                For colIndex As Integer = I To Me.Cols.Count - 1
                                    If Me.Cols(colIndex).UserData Is Nothing Then
                                        ' A column is charted when GetCellMeasure reports a
                                        ' measure for the sparkline row's cell. The series is then
                                        ' every non-null value in that column over the untagged
                                        ' rows from topRow.Index down.
                                        Dim cellMeasure As PivotMeasure = Me.GetCellMeasure(rowIndex, colIndex)
                                        If Not cellMeasure Is Nothing Then
                                            Dim count As Integer = 0
                                            For dataRowIndex As Integer = topRow.Index To Me.Rows.Count - 1
                                                If Not Me.Rows(dataRowIndex).UserData Is Nothing Then Continue For
                                                Dim value As Object = Me.GetData(dataRowIndex, colIndex)
                                                If Not value Is Nothing Then count += 1
                                            Next
                                            ' Continue For moves on to the next column here and
                                            ' skips the SetCellStyle below, so a column with no
                                            ' values keeps its current style.
                                            If count <= 0 Then Continue For
                                            Dim spd As New SparkLineData()
                                            spd.UniqueName = "Top"
                                            spd.Resize(count)
                                            Dim values As Array = spd.Data
                                            Dim index As Integer = 0
                                            ' The fill pass repeats the counting filter exactly,
                                            ' so index ends at count.
                                            For dataRowIndex As Integer = topRow.Index To Me.Rows.Count - 1
                                                If Not Me.Rows(dataRowIndex).UserData Is Nothing Then Continue For
                                                Dim value As Object = Me.GetData(dataRowIndex, colIndex)
                                                If Not value Is Nothing Then
                                                    values.SetValue(0, index)
                                                    If CDbl(value) < -1.0E+308 Then
                                                        values.SetValue(0, index)
                                                    ElseIf CDbl(value) > 1.0E+308 Then
                                                        values.SetValue(1.0E+308, index)
                                                    Else
                                                        values.SetValue(CDbl(value), index)
                                                    End If
                                                    index += 1
                                                End If
                                            Next
                                            Dim datas As New SparkLineDatas()
                                            datas.Add(spd)
                                            ' The series is stored in the inserted top row, in the
                                            ' column it was read from.
                                            Me.SetCellSparkLines(topRow.Index, colIndex, datas)
                                        End If
                                    End If
                                    Me.SetCellStyle(rowIndex, colIndex, topStyle)
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.SparkLinesBottom Then
                    ' Bottom placement appends a row after all others. No existing row moves, so
                    ' no merged ranges need shifting.
                    Dim bottomStyle As CellStyle, headerStyle As CellStyle, bottomRow As Row, calc As CalculatedRowCol
                    bottomStyle = Me.GetFlexGridStyle(PivotTableStyles.SparkLineBottom)
                    headerStyle = Me.GetFlexGridStyle(PivotTableStyles.RowHeader)
                    bottomRow = Me.Rows.Add()
                    calc = New CalculatedRowCol(bottomRow.Index, PivotShowMode.SparkLinesBottom)
                    For headerCol As Integer = Me.HeaderStartCol To I - 1
                        Me.SetData(bottomRow.Index, headerCol, "SparkLines")
                        Me.SetCellStyle(bottomRow.Index, headerCol, headerStyle)
                    Next
                    ' A merged range is made only when the row header spans more than one column,
                    ' as in the top case.
                    If I - Me.HeaderStartCol > 1 Then
                        Dim newRange As New PivotRange(bottomRow.Index, bottomRow.Index, Me.HeaderStartCol, I - 1)
                        newRange.Caption = "SparkLines"
                        Me.RowRanges.Add(newRange)
                        calc.PivotRange = newRange
                    End If
                    Me.Rows(calc.Index).UserData = calc
                    Me.CalculatedRowCols.Add(calc)
                    ' The scan starts at J and finds the appended row through its tag and
                    ' SparkLinesBottom mode; other tagged rows are passed over.
                    For rowIndex As Integer = J To Me.Rows.Count - 1
                        If Not Me.Rows(rowIndex).UserData Is Nothing AndAlso Me.Rows(rowIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim rowCalc As CalculatedRowCol = CType(Me.Rows(rowIndex).UserData, CalculatedRowCol)
                            If rowCalc.PivotShowMode = PivotShowMode.SparkLinesBottom Then
                                For colIndex As Integer = I To Me.Cols.Count - 1
                                    If Me.Cols(colIndex).UserData Is Nothing Then
                                        Dim cellMeasure As PivotMeasure = Me.GetCellMeasure(rowIndex, colIndex)
                                        ' A column is charted only when the measure reported for
                                        ' the sparkline row's cell has a non-zero Value as well.
                                        If Not cellMeasure Is Nothing AndAlso cellMeasure.Value <> 0 Then
                                            Dim count As Integer = 0
                                            ' J to bottomRow.Index covers every data row. The
                                            ' appended row itself is passed over because of its
                                            ' tag.
                                            For dataRowIndex As Integer = J To bottomRow.Index
                                                If Not Me.Rows(dataRowIndex).UserData Is Nothing Then Continue For
                                                Dim value As Object = Me.GetData(dataRowIndex, colIndex)
                                                If Not value Is Nothing Then count += 1
                                            Next
                                            If count <= 0 Then Continue For
                                            Dim spd As New SparkLineData()
                                            spd.UniqueName = "Bottom"
                                            spd.Resize(count)
                                            Dim values As Array = spd.Data
                                            Dim index As Integer = 0
                                            For dataRowIndex As Integer = J To bottomRow.Index
                                                If Not Me.Rows(dataRowIndex).UserData Is Nothing Then Continue For
                                                Dim value As Object = Me.GetData(dataRowIndex, colIndex)
                                                If Not value Is Nothing Then
                                                    values.SetValue(0, index)
                                                    If CDbl(value) < -1.0E+308 Then
                                                        values.SetValue(0, index)
                                                    ElseIf CDbl(value) > 1.0E+308 Then
                                                        values.SetValue(1.0E+308, index)
                                                    Else
                                                        values.SetValue(CDbl(value), index)
                                                    End If
                                                    index += 1
                                                End If
                                            Next
                                            Dim datas As New SparkLineDatas()
                                            datas.Add(spd)
                                            ' The series for each column is stored in the appended
                                            ' bottom row.
                                            Me.SetCellSparkLines(bottomRow.Index, colIndex, datas)
                                        End If
                                    End If
                                    Me.SetCellStyle(rowIndex, colIndex, bottomStyle)
                                Next
                            End If
                        End If
                    Next
                End If

            ' With measures on rows, cells of the same measure stack down each column. Here the
            ' default mode and bottom placement chart each data column down the rows, once per
            ' flagged measure.
            Case PivotAxisIndex.Rows
                If MyMode = PivotShowMode.SparkLines OrElse MyMode = PivotShowMode.SparkLinesBottom Then
                    Dim bottomStyle As CellStyle, headerStyle As CellStyle, bottomRow As Row, captions As String
                    bottomStyle = Me.GetFlexGridStyle(PivotTableStyles.SparkLineBottom)
                    headerStyle = Me.GetFlexGridStyle(PivotTableStyles.RowHeader)
                    bottomRow = Nothing
                    captions = String.Empty
                    For Each measure As PivotMeasure In Me.PivotMeasures
                        If Not measure.ShowSparkLine Then Continue For
                        ' The row is appended only for the first flagged measure; captions are
                        ' joined by commas as in the column-axis case.
                        If bottomRow Is Nothing Then bottomRow = Me.Rows.Add()
                        If Not String.IsNullOrEmpty(captions) Then captions = captions & ","
                        captions = captions & measure.Caption
                    Next
                    ' Without a flagged measure no row exists, and the method ends with the grid
                    ' unchanged.
                    If bottomRow Is Nothing Then Return
                    If Not bottomRow Is Nothing Then
                        Dim calc As New CalculatedRowCol(bottomRow.Index, PivotShowMode.SparkLinesBottom)
                        For headerCol As Integer = Me.HeaderStartCol To I - 1
                            Me.SetData(bottomRow.Index, headerCol, "SparkLines " & vbCrLf & captions)
                            Me.SetCellStyle(bottomRow.Index, headerCol, headerStyle)
                        Next
                        ' The row-header cells are merged into one range only when they span more
                        ' than one column.
                        If I - Me.HeaderStartCol > 1 Then
                            Dim newRange As New PivotRange(bottomRow.Index, bottomRow.Index, Me.HeaderStartCol, I - 1)
                            newRange.Caption = "SparkLines " & vbCrLf & captions
                            Me.RowRanges.Add(newRange)
                            calc.PivotRange = newRange
                        End If
                        ' The row is tagged before the data scans, which run from J to the last
                        ' row and would otherwise read the new row as data.
                        Me.Rows(calc.Index).UserData = calc
                        Me.CalculatedRowCols.Add(calc)
                    End If
                    ' Tagged columns only get the style. Each data column gets one series per
                    ' flagged measure, gathered from the untagged rows whose cell measure name
                    ' matches, counted first and then filled in top-to-bottom order.
                    For colIndex As Integer = I To Me.Cols.Count - 1
                        If Not Me.Cols(colIndex).UserData Is Nothing Then
                            Me.SetCellStyle(bottomRow.Index, colIndex, bottomStyle)
                        Else
                            Dim datas As New SparkLineDatas()
                            For Each measure As PivotMeasure In Me.PivotMeasures
                                If Not measure.ShowSparkLine Then Continue For
                                Dim count As Integer = 0
                                ' Counting pass; the fill pass below must apply the same three
                                ' checks so that index ends at count.
                                For dataRowIndex As Integer = J To Me.Rows.Count - 1
                                    If Me.Rows(dataRowIndex).UserData Is Nothing Then
                                        Dim cellMeasure As PivotMeasure = Me.GetCellMeasure(dataRowIndex, colIndex)
                                        If Not cellMeasure Is Nothing AndAlso String.Equals(measure.Name, cellMeasure.Name) Then
                                            Dim value As Object = Me.GetData(dataRowIndex, colIndex)
                                            If Not value Is Nothing Then
                                                count += 1
                                            End If
                                        End If
                                    End If
                                Next
                                ' A measure with no value in this column adds no series, so datas
                                ' can be empty.
                                If count <= 0 Then Continue For
                                Dim spd As New SparkLineData()
                                spd.UniqueName = measure.Name
                                spd.Resize(count)
                                Dim values As Array = spd.Data
                                Dim index As Integer = 0
                                For dataRowIndex As Integer = J To Me.Rows.Count - 1
                                    If Me.Rows(dataRowIndex).UserData Is Nothing Then
                                        Dim cellMeasure As PivotMeasure = Me.GetCellMeasure(dataRowIndex, colIndex)
                                        If Not cellMeasure Is Nothing AndAlso String.Equals(measure.Name, cellMeasure.Name) Then
                                            Dim value As Object = Me.GetData(dataRowIndex, colIndex)
                                            If Not value Is Nothing Then
                                                values.SetValue(0, index)
                                                If CDbl(value) < -1.0E+308 Then
                                                    values.SetValue(0, index)
                                                ElseIf CDbl(value) > 1.0E+308 Then
                                                    values.SetValue(1.0E+308, index)
                                                Else
                                                    values.SetValue(CDbl(value), index)
                                                End If
                                                index += 1
                                            End If
                                        End If
                                    End If
                                Next
                                datas.Add(spd)
                            Next
                            ' The series for a column sit in that column's cell of the bottom row.
                            Me.SetCellSparkLines(bottomRow.Index, colIndex, datas)
                            Me.SetCellStyle(bottomRow.Index, colIndex, bottomStyle)
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.SparkLinesTop Then
                    ' Top placement with measures on rows inserts the row at J, so the data rows
                    ' move down by one. The scans still start at J, which is now the sparkline
                    ' row, and pass over it through its tag.
                    Dim topStyle As CellStyle, headerStyle As CellStyle, topRow As Row, captions As String
                    topStyle = Me.GetFlexGridStyle(PivotTableStyles.SparkLineTop)
                    headerStyle = Me.GetFlexGridStyle(PivotTableStyles.RowHeader)
                    topRow = Nothing
                    captions = String.Empty
                    For Each measure As PivotMeasure In Me.PivotMeasures
                        If Not measure.ShowSparkLine Then Continue For
                        ' The row is inserted only for the first flagged measure.
                        If topRow Is Nothing Then topRow = Me.Rows.Insert(J)
                        If Not String.IsNullOrEmpty(captions) Then captions = captions & ","
                        captions = captions & measure.Caption
                    Next
                    If topRow Is Nothing Then Return
                    If Not topRow Is Nothing Then
                        Dim calc As New CalculatedRowCol(topRow.Index, PivotShowMode.SparkLinesTop)
                        For headerCol As Integer = Me.HeaderStartCol To I - 1
                            Me.SetData(topRow.Index, headerCol, "SparkLines " & vbCrLf & captions)
                            Me.SetCellStyle(topRow.Index, headerCol, headerStyle)
                        Next
                        If I - Me.HeaderStartCol > 1 Then
                            ' Row ranges that FindByRow reports at the inserted row are moved one
                            ' row down before the new range is added, so the new range itself
                            ' stays put.
                            If Me.RowRanges.Count > 0 Then
                                Dim ranges As PivotRanges = Me.RowRanges.FindByRow(topRow.Index)
                                If ranges.Count > 0 Then
                                    For Each shifted As PivotRange In ranges
                                        shifted.BottomRow += 1
                                        shifted.TopRow += 1
                                    Next
                                End If
                            End If
                            Dim newRange As New PivotRange(topRow.Index, topRow.Index, Me.HeaderStartCol, I - 1)
                            newRange.Caption = "SparkLines " & vbCrLf & captions
                            Me.RowRanges.Add(newRange)
                            calc.PivotRange = newRange
                        End If
                        ' The tag must be in place before the column loop below, whose row scans
                        ' start at the inserted row.
                        Me.Rows(calc.Index).UserData = calc
                        Me.CalculatedRowCols.Add(calc)
                    End If
                    ' Per column and per flagged measure, this builds the same series as the
                    ' bottom case but stores them in the inserted top row.
                    For colIndex As Integer = I To Me.Cols.Count - 1
                        If Not Me.Cols(colIndex).UserData Is Nothing Then
                            Me.SetCellStyle(topRow.Index, colIndex, topStyle)
                        Else
                            Dim datas As New SparkLineDatas()
                            For Each measure As PivotMeasure In Me.PivotMeasures
                                If Not measure.ShowSparkLine Then Continue For
                                Dim count As Integer = 0
                                For dataRowIndex As Integer = J To Me.Rows.Count - 1
                                    If Me.Rows(dataRowIndex).UserData Is Nothing Then
                                        Dim cellMeasure As PivotMeasure = Me.GetCellMeasure(dataRowIndex, colIndex)
                                        If Not cellMeasure Is Nothing AndAlso String.Equals(measure.Name, cellMeasure.Name) Then
                                            Dim value As Object = Me.GetData(dataRowIndex, colIndex)
                                            If Not value Is Nothing Then
                                                count += 1
                                            End If
                                        End If
                                    End If
                                Next
                                If count <= 0 Then Continue For
                                Dim spd As New SparkLineData()
                                spd.UniqueName = measure.Name
                                spd.Resize(count)
                                Dim values As Array = spd.Data
                                Dim index As Integer = 0
                                ' Fill pass in top-to-bottom order, with the same filter as the
                                ' count.
                                For dataRowIndex As Integer = J To Me.Rows.Count - 1
                                    If Me.Rows(dataRowIndex).UserData Is Nothing Then
                                        Dim cellMeasure As PivotMeasure = Me.GetCellMeasure(dataRowIndex, colIndex)
                                        If Not cellMeasure Is Nothing AndAlso String.Equals(measure.Name, cellMeasure.Name) Then
                                            Dim value As Object = Me.GetData(dataRowIndex, colIndex)
                                            If Not value Is Nothing Then
                                                values.SetValue(0, index)
                                                If CDbl(value) < -1.0E+308 Then
                                                    values.SetValue(0, index)
                                                ElseIf CDbl(value) > 1.0E+308 Then
                                                    values.SetValue(1.0E+308, index)
                                                Else
                                                    values.SetValue(CDbl(value), index)
                                                End If
                                                index += 1
                                            End If
                                        End If
                                    End If
                                Next
                                datas.Add(spd)
                            Next
                            ' The series and the top style go to this column's cell in the
                            ' inserted row.
                            Me.SetCellSparkLines(topRow.Index, colIndex, datas)
                            Me.SetCellStyle(topRow.Index, colIndex, topStyle)
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.SparkLinesLeft Then
                    ' Left placement with measures on rows inserts the column whenever this branch
                    ' runs, without checking ShowSparkLine per measure. Each series is named
                    ' "Left" and covers a whole data row.
                    Dim leftStyle As CellStyle, headerStyle As CellStyle, leftColumn As Column, calc As CalculatedRowCol
                    leftStyle = Me.GetFlexGridStyle(PivotTableStyles.SparkLineLeft)
                    headerStyle = Me.GetFlexGridStyle(PivotTableStyles.ColumnHeader)
                    leftColumn = Me.Cols.Insert(I)
                    calc = New CalculatedRowCol(leftColumn.Index, PivotShowMode.SparkLinesLeft)
                    For headerRow As Integer = Me.HeaderStartRow To J - 1
                        Me.SetData(headerRow, leftColumn.Index, "SparkLines")
                        Me.SetCellStyle(headerRow, leftColumn.Index, headerStyle)
                    Next
                    ' Column ranges are shifted and a merged range is added only when the header
                    ' spans more than one row. Shifting comes first so the new range is not moved.
                    If J - Me.HeaderStartRow > 1 Then
                        If Me.ColumnRanges.Count > 0 Then
                            Dim ranges As PivotRanges = Me.ColumnRanges.FindByColumn(leftColumn.Index)
                            If ranges.Count > 0 Then
                                For Each shifted As PivotRange In ranges
                                    shifted.RightCol += 1
                                    shifted.LeftCol += 1
                                Next
                            End If
                        End If
                        Dim newRange As New PivotRange(Me.HeaderStartRow, J - 1, leftColumn.Index, leftColumn.Index)
                        newRange.Caption = "SparkLines"
                        Me.ColumnRanges.Add(newRange)
                        calc.PivotRange = newRange
                    End If
                    ' The column is tagged before the scans so that they leave it out of every
                    ' series.
                    Me.Cols(calc.Index).UserData = calc
                    Me.CalculatedRowCols.Add(calc)
                    ' Only the column tagged with SparkLinesLeft mode is worked on. For each
                    ' untagged row whose sparkline cell has a measure, that row's non-null values
                    ' across the data columns form the series.
                    For colIndex As Integer = leftColumn.Index To Me.Cols.Count - 1
                        If Not Me.Cols(colIndex).UserData Is Nothing AndAlso Me.Cols(colIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim colCalc As CalculatedRowCol = CType(Me.Cols(colIndex).UserData, CalculatedRowCol)
                            If colCalc.PivotShowMode = PivotShowMode.SparkLinesLeft Then
                                For rowIndex As Integer = J To Me.Rows.Count - 1
                                    If Me.Rows(rowIndex).UserData Is Nothing Then
                                        Dim cellMeasure As PivotMeasure = Me.GetCellMeasure(rowIndex, colIndex)
                                        If Not cellMeasure Is Nothing Then
                                            Dim count As Integer = 0
                                            ' The scan starts at the inserted column, which equals
                                            ' I, and passes over every tagged column, so the
                                            ' series takes data columns only, left to right.
                                            For dataColIndex As Integer = leftColumn.Index To Me.Cols.Count - 1
                                                If Not Me.Cols(dataColIndex).UserData Is Nothing Then Continue For
                                                Dim value As Object = Me.GetData(rowIndex, dataColIndex)
                                                If Not value Is Nothing Then count += 1
                                            Next
                                            ' Continue For moves on to the next row here and skips
                                            ' SetCellStyle, so a row with no values keeps its
                                            ' style; tagged rows still get the style.
                                            If count <= 0 Then Continue For
                                            Dim spd As New SparkLineData()
                                            spd.UniqueName = "Left"
                                            spd.Resize(count)
                                            Dim values As Array = spd.Data
                                            Dim index As Integer = 0
                                            For dataColIndex As Integer = leftColumn.Index To Me.Cols.Count - 1
                                                If Not Me.Cols(dataColIndex).UserData Is Nothing Then Continue For
                                                Dim value As Object = Me.GetData(rowIndex, dataColIndex)
                                                If Not value Is Nothing Then
                                                    values.SetValue(0, index)
                                                    If CDbl(value) < -1.0E+308 Then
                                                        values.SetValue(0, index)
                                                    ElseIf CDbl(value) > 1.0E+308 Then
                                                        values.SetValue(1.0E+308, index)
                                                    Else
                                                        values.SetValue(CDbl(value), index)
                                                    End If
                                                    index += 1
                                                End If
                                            Next
                                            Dim datas As New SparkLineDatas()
                                            datas.Add(spd)
                                            ' The series for a row is stored in that row's cell of
                                            ' the inserted left column.
                                            Me.SetCellSparkLines(rowIndex, colIndex, datas)
                                        End If
                                    End If
                                    Me.SetCellStyle(rowIndex, colIndex, leftStyle)
                                Next
                            End If
                        End If
                    Next

                ElseIf MyMode = PivotShowMode.SparkLinesRight Then
                    ' Right placement with measures on rows appends a column, so no merged ranges
                    ' need shifting. Like the left case, it does not check ShowSparkLine, and each
                    ' series is named "Right" and covers a whole data row.
                    Dim rightStyle As CellStyle, headerStyle As CellStyle, rightColumn As Column, calc As CalculatedRowCol
                    rightStyle = Me.GetFlexGridStyle(PivotTableStyles.SparkLineRight)
                    headerStyle = Me.GetFlexGridStyle(PivotTableStyles.ColumnHeader)
                    rightColumn = Me.Cols.Add()
                    calc = New CalculatedRowCol(rightColumn.Index, PivotShowMode.SparkLinesRight)
                    For headerRow As Integer = Me.HeaderStartRow To J - 1
                        Me.SetData(headerRow, rightColumn.Index, "SparkLines")
                        Me.SetCellStyle(headerRow, rightColumn.Index, headerStyle)
                    Next
                    If J - Me.HeaderStartRow > 1 Then
                        Dim newRange As New PivotRange(Me.HeaderStartRow, J - 1, rightColumn.Index, rightColumn.Index)
                        newRange.Caption = "SparkLines"
                        Me.ColumnRanges.Add(newRange)
                        calc.PivotRange = newRange
                    End If
                    Me.Cols(calc.Index).UserData = calc
                    Me.CalculatedRowCols.Add(calc)
                    ' The scan finds the appended column through its tag and SparkLinesRight mode;
                    ' other tagged columns are passed over.
                    For colIndex As Integer = I To Me.Cols.Count - 1
                        If Not Me.Cols(colIndex).UserData Is Nothing AndAlso Me.Cols(colIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
                            Dim colCalc As CalculatedRowCol = CType(Me.Cols(colIndex).UserData, CalculatedRowCol)
                            If colCalc.PivotShowMode = PivotShowMode.SparkLinesRight Then
                                For rowIndex As Integer = J To Me.Rows.Count - 1
                                    If Me.Rows(rowIndex).UserData Is Nothing Then
                                        Dim cellMeasure As PivotMeasure = Me.GetCellMeasure(rowIndex, colIndex)
                                        If Not cellMeasure Is Nothing Then
                                            Dim count As Integer = 0
                                            For dataColIndex As Integer = I To rightColumn.Index
                                                If Not Me.Cols(dataColIndex).UserData Is Nothing Then Continue For
                                                Dim value As Object = Me.GetData(rowIndex, dataColIndex)
                                                If Not value Is Nothing Then count += 1
                                            Next
                                            If count <= 0 Then Continue For
                                            Dim spd As New SparkLineData()
                                            spd.UniqueName = "Right"
                                            spd.Resize(count)
                                            Dim values As Array = spd.Data
                                            Dim index As Integer = 0
                                            For dataColIndex As Integer = I To rightColumn.Index
                                                If Not Me.Cols(dataColIndex).UserData Is Nothing Then Continue For
                                                Dim value As Object = Me.GetData(rowIndex, dataColIndex)
                                                If Not value Is Nothing Then
                                                    values.SetValue(0, index)
                                                    If CDbl(value) < -1.0E+308 Then
                                                        values.SetValue(0, index)
                                                    ElseIf CDbl(value) > 1.0E+308 Then
                                                        values.SetValue(1.0E+308, index)
                                                    Else
                                                        values.SetValue(CDbl(value), index)
                                                    End If
                                                    index += 1
                                                End If
                                            Next
                                            Dim datas As New SparkLineDatas()
                                            datas.Add(spd)
                                            ' The series for a row is stored in that row's cell of
                                            ' the appended right column.
                                            Me.SetCellSparkLines(rowIndex, colIndex, datas)
                                        End If
                                    End If
                                    ' The right style is set on every row from J down in this
                                    ' column, except rows that Continue For skipped because they
                                    ' had no values.
                                    Me.SetCellStyle(rowIndex, colIndex, rightStyle)
                                Next
                            End If
                        End If
                    Next
                End If
        End Select
    End Sub
#End Region

End Class
