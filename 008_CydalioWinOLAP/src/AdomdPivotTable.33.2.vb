' Fills one summary column of the pivot grid with a per-row total of a single measure across a
' range of columns. Each total is written as formatted text, or "N/A" when the measure is missing
' or not additive. The two cell styles are looked up by name and created only on first use, so
' later calls reuse them.
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid

Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' For every row from the first data row to the last, sums the cells in MyRange whose measure
    ''' has the same name as MyPivotMeasure, and writes the result into MySpanCol.
    ''' </summary>
    Private Sub CreateColSumStyle(ByVal MyRange As PivotRange, ByVal MySpanCol As Integer, ByVal MyPivotMeasure As PivotMeasure)

        Dim SpanStyle As CellStyle
        Dim FixedSpanStyle As CellStyle

        Dim firstCol As Integer
        Dim firstRow As Integer
        Dim dataCell As Cell
        Dim hasValue As Boolean
        Dim row As Integer
        Dim colSum As Double
        Dim col As Integer
        Dim currentMeasure As PivotMeasure

        ' Create the FixedSpan Style
        If Me.Styles("FixedRowHeaderStyle") IsNot Nothing Then
            ' An existing style is reused, so repeated calls never add a second style with the
            ' same name.
            FixedSpanStyle = CType(Me.Styles("FixedRowHeaderStyle"), CellStyle)
        Else
            FixedSpanStyle = CType(Me.Styles.Add("FixedRowHeaderStyle"), CellStyle)
            FixedSpanStyle.Font = New Font(Me.Font, FontStyle.Regular)
            FixedSpanStyle.BackColor = SystemColors.Control
            FixedSpanStyle.ForeColor = SystemColors.ControlText
            FixedSpanStyle.TextAlign = TextAlignEnum.CenterCenter
        End If

        ' Create the Span Style
        If Me.Styles("DataSumStyle") Is Nothing Then
            SpanStyle = CType(Me.Styles.Add("DataSumStyle"), CellStyle)
            SpanStyle.Font = New Font(Me.Font, FontStyle.Regular)
            SpanStyle.BackColor = Color.White
            SpanStyle.ForeColor = Color.Black
            SpanStyle.TextAlign = TextAlignEnum.RightCenter
        Else
            SpanStyle = CType(Me.Styles("DataSumStyle"), CellStyle)
        End If

        firstCol = Me.PivotLayout.FirstColDataMeasure(True)
        ' Rows above firstRow are treated as header rows and are left untouched.
        firstRow = Me.PivotLayout.FirstRowDataMeasure(True)

        If MyPivotMeasure IsNot Nothing AndAlso MyPivotMeasure.IsAdditive Then
            ' Sum values start
            For row = firstRow To Me.Rows.Count - 1
                colSum = 0
                dataCell = Nothing
                hasValue = False
                ' The style is applied before summing, so a row with no matching values still gets
                ' it, but its data is left unchanged.
                Me.SetCellStyle(row, MySpanCol, SpanStyle)

                For col = MyRange.FirstCol To MyRange.LastCol
                    currentMeasure = CType(Me.GetPivotMeasure(row, col), PivotMeasure)
                    If currentMeasure Is Nothing Then Continue For
                    ' The name match is case-sensitive; with columns Sales, Qty, Sales, only the
                    ' two Sales columns count toward a Sales total.
                    If Not String.Equals(currentMeasure.Name, MyPivotMeasure.Name) Then Continue For

                    dataCell = Nothing
                    If Me.GetData(row, col) IsNot Nothing Then
                        ' The type check is exact, so data of any type derived from Cell is
                        ' skipped.
                        If Me.GetData(row, col).GetType Is GetType(Cell) Then
                            dataCell = CType(Me.GetData(row, col), Cell)
                        End If
                    End If

                    If dataCell Is Nothing Then Continue For
                    If dataCell.Value Is Nothing Then Continue For

                    ' CDbl throws InvalidCastException if a value cannot be converted.
                    colSum = colSum + CDbl(dataCell.Value)
                    hasValue = True
                Next col

                ' A row with no values stays blank rather than showing a sum of 0.
                If hasValue Then
                    If MyPivotMeasure Is Nothing OrElse String.IsNullOrEmpty(MyPivotMeasure.FormatString) Then
                        ' The fallback format is two decimals with digit grouping, so 1234.5
                        ' becomes "1,234.50" in an en-US culture.
                        Me.SetData(row, MySpanCol, FormatNumber(colSum, 2, TriState.True, TriState.False, TriState.True))
                    Else
                        Me.SetData(row, MySpanCol, Format(colSum, MyPivotMeasure.FormatString))
                    End If
                End If
            Next row
            ' Sum values end
        Else
            For row = firstRow To Me.Rows.Count - 1
                Me.SetCellStyle(row, MySpanCol, SpanStyle)
                Me.SetData(row, MySpanCol, "N/A")
            Next row
        End If
    End Sub


End Class
