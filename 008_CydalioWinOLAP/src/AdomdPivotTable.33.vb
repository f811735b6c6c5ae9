Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports C1.Win.C1FlexGrid
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

#Region "Create Total Column"

    ''' <summary>
    ''' Fills the total column MySpanCol for every data row, summing only cells within MyRange
    ''' whose measure matches MyPivotMeasure by UniqueName.
    ''' </summary>
    Private Sub CreateColSumStyle(ByVal MyRange As PivotRange, ByVal MySpanCol As Integer, ByVal MyPivotMeasure As PivotMeasure)
        Dim MyTotalCellStyle As CellStyle
        Dim MyStyle As CellStyle
        Dim MyStartCol As Integer
        Dim MyStartRow As Integer
        Dim MyCell As Cell
        Dim MySum As Boolean
        Dim I As Integer
        Dim SumValue As Double
        Dim MyCol As Integer
        Dim MyCellMeasure As PivotMeasure
        Dim K As Integer

        If Styles("FixedRowHeaderStyle") IsNot Nothing Then
            MyStyle = Styles("FixedRowHeaderStyle")
        Else
            MyStyle = Styles.Add("FixedRowHeaderStyle")
            MyStyle.Font = New Font(Font, FontStyle.Regular)
            MyStyle.ForeColor = SystemColors.ControlText
            MyStyle.BackColor = SystemColors.Control
            MyStyle.TextAlign = TextAlignEnum.CenterCenter
        End If

        If Styles("DataSumStyle") IsNot Nothing Then
            MyTotalCellStyle = Styles("DataSumStyle")
        Else
            MyTotalCellStyle = Styles.Add("DataSumStyle")
            MyTotalCellStyle.Font = New Font(Font, FontStyle.Regular)
            MyTotalCellStyle.ForeColor = Color.Black
            MyTotalCellStyle.BackColor = Color.LightYellow
            MyTotalCellStyle.TextAlign = TextAlignEnum.RightCenter
        End If

        MyStartCol = PivotInfo.GetRowHeaderCount(True)
        MyStartRow = PivotInfo.GetColumnHeaderCount(True)

        If MyPivotMeasure IsNot Nothing AndAlso MyPivotMeasure.IsAdditive Then
            For I = MyStartRow To Rows.Count - 1
                SumValue = 0
                MyCell = Nothing
                MySum = False
                SetCellStyle(I, MySpanCol, MyTotalCellStyle)
                For MyCol = MyRange.StartColumn To MyRange.EndColumn
                    MyCellMeasure = CType(GetUserData(I, MyCol), PivotMeasure)
                    If MyCellMeasure Is Nothing Then Continue For
                    If Not String.Equals(MyCellMeasure.UniqueName, MyPivotMeasure.UniqueName) Then Continue For
                    MyCell = Nothing
                    ' Only Cell objects are summed; other data in the range is skipped, and a
                    ' value CDbl cannot convert raises an exception.
                    If GetData(I, MyCol) IsNot Nothing AndAlso GetData(I, MyCol).GetType() Is GetType(Cell) Then
                        MyCell = CType(GetData(I, MyCol), Cell)
                    End If
                    If MyCell IsNot Nothing AndAlso MyCell.Value IsNot Nothing Then
                        SumValue += CDbl(MyCell.Value)
                        MySum = True
                    End If
                Next MyCol
                ' A row with no matching non-null value stays blank rather than showing 0,
                ' though it still gets the total style.
                If MySum Then
                    If MyPivotMeasure IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyPivotMeasure.FormatString) Then
                        SetData(I, MySpanCol, Format(SumValue, MyPivotMeasure.FormatString))
                    Else
                        ' Two decimals, leading zero and digit grouping; in an en-US culture
                        ' 1234.5 shows as "1,234.50" and -0.5 as "-0.50".
                        SetData(I, MySpanCol, FormatNumber(SumValue, 2, TriState.True, TriState.False, TriState.True))
                    End If
                End If
            Next I
        Else
            ' A missing or non-additive measure marks every data row "N/A" instead of summing.
            For K = MyStartRow To Rows.Count - 1
                SetCellStyle(K, MySpanCol, MyTotalCellStyle)
                SetData(K, MySpanCol, "N/A")
            Next K
        End If
    End Sub

    Private Sub PrepareMeasureData()
        Select Case UsageMode
            Case QueryUsageMode.Standard
                If mvarCellSet Is Nothing Then
                    Exit Sub
                End If
                If mvarCellSet.Axes Is Nothing Then
                    Exit Sub
                End If
                ' Measures are added only when the cell set has exactly two axes.
                If mvarCellSet.Axes.Count <= 1 Then
                    Exit Sub
                End If
                If mvarCellSet.Axes.Count > 2 Then
                    Exit Sub
                End If
                Dim MyMeasure As PivotMeasure
                For Each MyMeasure In PivotInfo.Measures
                    AddMeasureToPivotTable(MyMeasure)
                Next
            ' Custom mode adds no measure columns.
            Case QueryUsageMode.Custom
        End Select
    End Sub

#End Region
End Class
