' Fills one totals row of a pivot grid from the ADOMD cells stored in the rows it covers. Each
' data column gets a style and a formatted figure. The method reads its column and row bounds from
' PivotLayout and reuses or creates two named grid styles. It then branches on whether the totals
' row sits below the data or above it, and on whether the column axis holds one measure or
' several. Summable measures are added up, and percent measures are averaged over their non-empty
' cells. Only cells of the totals row itself are styled or written.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap
Imports System.Drawing

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "RowSum"

    ''' <summary>
    ''' MyRow is the grid row that receives the totals. With MyBottom True, the rows scanned run
    ''' from the first data row to the last grid row. With False, only the rows below MyRow are
    ''' scanned.
    ''' </summary>
    Private Sub CreateRowSumStyle(ByVal MyRow As Integer, Optional ByVal MyBottom As Boolean = True)
        '
        Dim myStyleLE As CellStyle
        Dim myHeaderStyle As CellStyle
        '
        Dim myColStart, RowLESt As Integer

        'header style of the totals row
        If Me.Styles("FixedRowHeaderStyle") Is Nothing Then
            ' Styles are looked up by name in the grid's Styles collection, so each one is built
            ' on the first call and reused afterwards. The property settings here only apply when
            ' the named style does not exist yet.
            myHeaderStyle = Me.Styles.Add("FixedRowHeaderStyle")
            myHeaderStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)
            myHeaderStyle.BackColor = SystemColors.Control
            myHeaderStyle.ForeColor = SystemColors.ControlText
            myHeaderStyle.TextAlign = TextAlignEnum.CenterCenter
        Else
            myHeaderStyle = Me.Styles("FixedRowHeaderStyle")
        End If

        'style of the totals
        If Me.Styles("DataSumStyle") Is Nothing Then
            myStyleLE = Me.Styles.Add("DataSumStyle")
            ' The font is copied from the grid font when the style is first created, so a later
            ' change of Me.Font does not reach an existing style.
            myStyleLE.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)
            myStyleLE.BackColor = Color.White
            myStyleLE.ForeColor = Color.Black
            myStyleLE.TextAlign = TextAlignEnum.RightCenter
        Else
            myStyleLE = Me.Styles("DataSumStyle")
        End If

        'find start of the data
        myColStart = PivotLayout.FirstDataCol(True)
        ' Columns from myColStart to the last grid column are totalled. In bottom mode the rows
        ' scanned start at RowLESt.
        RowLESt = PivotLayout.FirstDataRow(True)

        If MyBottom Then
            '
            If myColStart > 0 Then
                ' The column just left of the data area gets the header style. When data starts at
                ' column 0 there is no such column, and this step is skipped.
                SetCellStyle(MyRow, myColStart - 1, myHeaderStyle)
            End If
            '
            If PivotLayout.ColDimList.Count = 1 Then
                'one measure - sum all columns with it
                Dim myMeas As Cydalio.Olap.Data.PivotMeasure = Nothing
                If PivotLayout.ColDimList.Count > 0 Then
                    ' With exactly one column dimension, that entry is taken as the measure for
                    ' every data column.
                    myMeas = PivotLayout.ColDimList(0)
                End If
                ' A non-summable measure leaves the whole totals row unwritten, apart from the
                ' header cell styled above.
                If myMeas IsNot Nothing AndAlso myMeas.Summable Then
                    For myColCount As Integer = myColStart To Me.Cols.Count - 1
                        Dim myValue As Double = 0
                        Dim myCell As Microsoft.AnalysisServices.AdomdClient.Cell = Nothing
                        Dim myCount As Integer = 0
                        SetCellStyle(MyRow, myColCount, myStyleLE)
                        'collect totals
                        For myRowCount As Integer = RowLESt To Me.Rows.Count - 1
                            myCell = Nothing
                            If Me.GetData(myRowCount, myColCount) IsNot Nothing Then
                                ' Only objects whose runtime type is exactly AdomdClient.Cell are
                                ' counted. Strings written by SetData, such as an earlier total,
                                ' and other objects are skipped, so a totals row never feeds into
                                ' its own sum.
                                If Me.GetData(myRowCount, myColCount).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then
                                    myCell = CType(Me.GetData(myRowCount, myColCount), Microsoft.AnalysisServices.AdomdClient.Cell)
                                End If
                            End If
                            If myCell IsNot Nothing Then
                                If myCell.Value IsNot Nothing Then
                                    ' An empty cell (Value Nothing) neither adds to the sum nor
                                    ' counts, so it does not lower an average. A value that CDbl
                                    ' cannot convert raises an exception and ends the method.
                                    myValue = myValue + CDbl(myCell.Value)
                                    myCount = myCount + 1
                                End If
                            End If
                        Next
                        'create totals
                        If myMeas IsNot Nothing AndAlso Not String.IsNullOrEmpty(myMeas.FormatString) Then
                            ' The measure's own format string takes precedence over the percent
                            ' and number cases below, and it is applied to the plain sum.
                            SetData(MyRow, myColCount, Format(myValue, myMeas.FormatString))
                        ElseIf myMeas.IsPercent Then
                            ' A percent measure without a format string shows the average of its
                            ' non-empty cells, or 0 when none held a value. For example, 0.2,
                            ' empty, 0.4 gives 0.6 / 2 = 0.3, shown as 30.00% using the current
                            ' culture's symbols.
                            SetData(MyRow, myColCount, FormatPercent(If(myCount > 0, myValue / myCount, 0), 2, TriState.UseDefault, TriState.False, TriState.True))
                        Else
                            ' Otherwise the sum is shown with two decimals, a leading zero, digit
                            ' grouping and a minus sign for negatives. For example, 1234.5 + 10
                            ' gives 1,244.50 in an English culture.
                            SetData(MyRow, myColCount, FormatNumber(myValue, 2, TriState.True, TriState.False, TriState.True))
                        End If
                    Next
                End If
            Else
                'several measures - take the measure of each column
                For myColCount As Integer = myColStart To Me.Cols.Count - 1
                    Dim myMeas As Cydalio.Olap.Data.PivotMeasure = Nothing
                    ' With several column dimensions, each column's measure is read from the user
                    ' data of the totals row itself. That row must already carry a PivotMeasure or
                    ' Nothing in every data column, because any other object makes CType throw.
                    myMeas = CType(Me.GetUserData(MyRow, myColCount), Cydalio.Olap.Data.PivotMeasure)
                    ' Columns without a summable measure are left untouched, including their
                    ' style.
                    If myMeas IsNot Nothing AndAlso myMeas.Summable Then
                        If myMeas.IsPercent Then
                            'average
                            Dim myValue As Double = 0
                            Dim myCell As Microsoft.AnalysisServices.AdomdClient.Cell = Nothing
                            Dim myCount As Integer = 0
                            SetCellStyle(MyRow, myColCount, myStyleLE)
                            For myRowCount As Integer = RowLESt To Me.Rows.Count - 1
                                myCell = Nothing
                                If Me.GetData(myRowCount, myColCount) IsNot Nothing Then
                                    If Me.GetData(myRowCount, myColCount).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then
                                        myCell = CType(Me.GetData(myRowCount, myColCount), Microsoft.AnalysisServices.AdomdClient.Cell)
                                    End If
                                End If
                                If myCell IsNot Nothing Then
                                    If myCell.Value IsNot Nothing Then
                                        myValue = myValue + CDbl(myCell.Value)
                                        myCount = myCount + 1
                                    End If
                                End If
                            Next
                            If myMeas IsNot Nothing AndAlso Not String.IsNullOrEmpty(myMeas.FormatString) Then
                                ' Unlike the single-measure case, the average is written only when
                                ' a value was found and the total is not zero, so a zero average
                                ' leaves the cell as it was. Here the format string is applied to
                                ' the average, not the sum.
                                If myCount > 0 AndAlso myValue <> 0 Then
                                    SetData(MyRow, myColCount, Format(myValue / myCount, myMeas.FormatString))
                                End If
                            Else
                                If myCount > 0 AndAlso myValue <> 0 Then
                                    SetData(MyRow, myColCount, FormatPercent(myValue / myCount, 2, TriState.UseDefault, TriState.False, TriState.True))
                                End If
                            End If
                        Else
                            'sum
                            Dim myValue As Double = 0
                            Dim myCell As Microsoft.AnalysisServices.AdomdClient.Cell = Nothing
                            ' Non-percent measures are plain sums. A column with no Cell values
                            ' still gets a formatted zero.
                            SetCellStyle(MyRow, myColCount, myStyleLE)
                            For myRowCount As Integer = RowLESt To Me.Rows.Count - 1
                                myCell = Nothing
                                If Me.GetData(myRowCount, myColCount) IsNot Nothing Then
                                    If Me.GetData(myRowCount, myColCount).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then
                                        myCell = CType(Me.GetData(myRowCount, myColCount), Microsoft.AnalysisServices.AdomdClient.Cell)
                                    End If
                                End If
                                If myCell IsNot Nothing Then
                                    If myCell.Value IsNot Nothing Then
                                        myValue = myValue + CDbl(myCell.Value)
                                    End If
                                End If
                            Next
                            If myMeas IsNot Nothing AndAlso Not String.IsNullOrEmpty(myMeas.FormatString) Then
                                SetData(MyRow, myColCount, Format(myValue, myMeas.FormatString))
                            ElseIf myMeas.IsPercent Then
                                SetData(MyRow, myColCount, FormatPercent(myValue, 2, TriState.UseDefault, TriState.False, TriState.True))
                            Else
                                SetData(MyRow, myColCount, FormatNumber(myValue, 2, TriState.True, TriState.False, TriState.True))
                            End If
                        End If
                    End If
                Next
            End If
        Else
            'totals row on top - sum the rows below it
            If myColStart > 0 Then
                ' Top mode styles the header the same way; only the range of rows scanned differs
                ' from bottom mode.
                SetCellStyle(MyRow, myColStart - 1, myHeaderStyle)
            End If
            '
            If PivotLayout.ColDimList.Count = 1 Then
                Dim myMeas As Cydalio.Olap.Data.PivotMeasure = Nothing
                If PivotLayout.ColDimList.Count > 0 Then
                    myMeas = PivotLayout.ColDimList(0)
                End If
                If myMeas IsNot Nothing AndAlso myMeas.Summable Then
                    For myColCount As Integer = myColStart To Me.Cols.Count - 1
                        Dim myValue As Double = 0
                        Dim myCell As Microsoft.AnalysisServices.AdomdClient.Cell = Nothing
                        SetCellStyle(MyRow, myColCount, myStyleLE)
                        Dim myCount As Integer = 0
                        ' The rows from MyRow + 1 to the last grid row are scanned, whatever
                        ' FirstDataRow reports. If MyRow is the last row the loop does not run,
                        ' and sum and count stay 0, which gives a formatted zero.
                        For myRowCount As Integer = MyRow + 1 To Me.Rows.Count - 1
                            myCell = Nothing
                            If Me.GetData(myRowCount, myColCount) IsNot Nothing Then
                                If Me.GetData(myRowCount, myColCount).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then
                                    myCell = CType(Me.GetData(myRowCount, myColCount), Microsoft.AnalysisServices.AdomdClient.Cell)
                                End If
                            End If
                            If myCell IsNot Nothing Then
                                If myCell.Value IsNot Nothing Then
                                    myValue = myValue + CDbl(myCell.Value)
                                    myCount = myCount + 1
                                End If
                            End If
                        Next
                        If myMeas IsNot Nothing AndAlso Not String.IsNullOrEmpty(myMeas.FormatString) Then
                            SetData(MyRow, myColCount, Format(myValue, myMeas.FormatString))
                        ElseIf myMeas.IsPercent Then
                            ' Same average rule as in bottom mode, with 0 as the fallback when no
                            ' row below held a value.
                            SetData(MyRow, myColCount, FormatPercent(If(myCount > 0, myValue / myCount, 0), 2, TriState.UseDefault, TriState.False, TriState.True))
                        Else
                            SetData(MyRow, myColCount, FormatNumber(myValue, 2, TriState.True, TriState.False, TriState.True))
                        End If
                    Next
                End If
            Else
                For myColCount As Integer = myColStart To Me.Cols.Count - 1
                    Dim myMeas As Cydalio.Olap.Data.PivotMeasure = Nothing
                    ' The measure again comes from MyRow's own user data, one per column.
                    myMeas = CType(Me.GetUserData(MyRow, myColCount), Cydalio.Olap.Data.PivotMeasure)
                    If myMeas IsNot Nothing AndAlso myMeas.Summable Then
                        If myMeas.IsPercent Then
                            'average
                            Dim myValue As Double = 0
                            Dim myCell As Microsoft.AnalysisServices.AdomdClient.Cell = Nothing
                            Dim myCount As Integer = 0
                            SetCellStyle(MyRow, myColCount, myStyleLE)
                            ' Averages cover only the rows beneath MyRow. With the count and
                            ' non-zero checks below, an empty range writes nothing.
                            For myRowCount As Integer = MyRow + 1 To Me.Rows.Count - 1
                                myCell = Nothing
                                If Me.GetData(myRowCount, myColCount) IsNot Nothing Then
                                    If Me.GetData(myRowCount, myColCount).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then
                                        myCell = CType(Me.GetData(myRowCount, myColCount), Microsoft.AnalysisServices.AdomdClient.Cell)
                                    End If
                                End If
                                If myCell IsNot Nothing Then
                                    If myCell.Value IsNot Nothing Then
                                        myValue = myValue + CDbl(myCell.Value)
                                        myCount = myCount + 1
                                    End If
                                End If
                            Next
                            If myMeas IsNot Nothing AndAlso Not String.IsNullOrEmpty(myMeas.FormatString) Then
                                If myCount > 0 AndAlso myValue <> 0 Then
                                    SetData(MyRow, myColCount, Format(myValue / myCount, myMeas.FormatString))
                                End If
                            Else
                                If myCount > 0 AndAlso myValue <> 0 Then
                                    SetData(MyRow, myColCount, FormatPercent(myValue / myCount, 2, TriState.UseDefault, TriState.False, TriState.True))
                                End If
                            End If
                        Else
                            'sum
                            Dim myValue As Double = 0
                            Dim myCell As Microsoft.AnalysisServices.AdomdClient.Cell = Nothing
                            SetCellStyle(MyRow, myColCount, myStyleLE)
                            ' Sums cover the rows beneath MyRow. Unlike the average, a zero result
                            ' is still written.
                            For myRowCount As Integer = MyRow + 1 To Me.Rows.Count - 1
                                myCell = Nothing
                                If Me.GetData(myRowCount, myColCount) IsNot Nothing Then
                                    If Me.GetData(myRowCount, myColCount).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then
                                        myCell = CType(Me.GetData(myRowCount, myColCount), Microsoft.AnalysisServices.AdomdClient.Cell)
                                    End If
                                End If
                                If myCell IsNot Nothing Then
                                    If myCell.Value IsNot Nothing Then
                                        myValue = myValue + CDbl(myCell.Value)
                                    End If
                                End If
                            Next
                            If myMeas IsNot Nothing AndAlso Not String.IsNullOrEmpty(myMeas.FormatString) Then
                                SetData(MyRow, myColCount, Format(myValue, myMeas.FormatString))
                            ElseIf myMeas.IsPercent Then
                                SetData(MyRow, myColCount, FormatPercent(myValue, 2, TriState.UseDefault, TriState.False, TriState.True))
                            Else
                                ' Same two-decimal, grouped number layout as the other sum
                                ' branches.
                                SetData(MyRow, myColCount, FormatNumber(myValue, 2, TriState.True, TriState.False, TriState.True))
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub
    '


#End Region

End Class
