Imports C1.Win.C1FlexGrid

Imports Cydalio.Common.Strings
Imports Cydalio.Olap.Data

Imports Microsoft.AnalysisServices.AdomdClient

''' <summary>
''' Adds a summary line to the pivot grid and counts dimension members over row or column ranges
''' to size merged header spans.
''' </summary>
Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Object Model Methods"

#Region "Protected Methods"

#Region "Printing Data serving + conditional cell formatting"
    'Calculating Row Sums in Pages
    Private Sub CreateRowSumStyle(ByVal MyRange As PivotRange, ByVal MyRow As Integer)

        Dim MyPivotMeasure As PivotMeasure
        Dim HasMeasures As Boolean

        MyPivotMeasure = Nothing
        HasMeasures = Me.PivotLayout.RowMeasures.Count > 0
        If HasMeasures Then
            MyPivotMeasure = Me.PivotLayout.RowMeasures(0)
        End If
        ' With no row measure the overload receives Nothing, and the whole summary row shows
        ' "N/A".
        CreateRowSumStyle(MyRange, MyRow, MyPivotMeasure)
    End Sub

    'Calculating Row Sums in Pages
    Private Sub CreateRowSumStyle(ByVal MyRange As PivotRange, ByVal MyRow As Integer, ByVal MyPivotMeasure As PivotMeasure)

        'DATA STYLE
        Dim MyDataStyle As CellStyle
        'FIXED ROW HEADER STYLE
        Dim MyHeaderStyle As CellStyle
        'FIRST DATA COLUMN AND ROW INDEXES
        Dim FirstCol As Integer
        Dim FirstRow As Integer
        'CELL OBJECT
        Dim MyCell As Cell
        'COLUMN INDEX
        Dim c As Integer
        'SUM FOR MEASURE PER COLUMN
        Dim RowSubTotalSum As Double
        'ROW INDEX
        Dim r As Integer
        'PIVOT MEASURE OF THE CURRENT CELL
        Dim MyCellMeasure As PivotMeasure
        'COLUMN INDEX WHEN NO SUM IS CALCULATED
        Dim col As Integer
        Dim Test As Boolean

        'DEFINE THE STYLE FOR FIXED ROW HEADERS
        Test = Not (Me.Styles("FixedRowHeaderStyle") Is Nothing)
        If Test Then
            MyHeaderStyle = Me.Styles("FixedRowHeaderStyle")
        Else
            MyHeaderStyle = Me.Styles.Add("FixedRowHeaderStyle")
            MyHeaderStyle.Font = New Font(Me.Font, FontStyle.Regular)
            MyHeaderStyle.BackColor = SystemColors.Control
            MyHeaderStyle.ForeColor = SystemColors.ControlText
            MyHeaderStyle.TextAlign = TextAlignEnum.CenterCenter
        End If

        'DEFINE THE DATA STYLE FOR SUM CELLS
        Test = Not (Me.Styles("DataSumStyle") Is Nothing)
        If Test Then
            MyDataStyle = Me.Styles("DataSumStyle")
        Else
            MyDataStyle = Me.Styles.Add("DataSumStyle")
            MyDataStyle.Font = New Font(Me.Font, FontStyle.Regular)
            MyDataStyle.BackColor = Color.LightYellow
            MyDataStyle.ForeColor = Color.Black
            MyDataStyle.TextAlign = TextAlignEnum.RightCenter
        End If

        'GET FIRST DATA COLUMN AND ROW AFTER THE FIXED ONES
        FirstCol = Me.PivotLayout.FixedColCount(True)
        FirstRow = Me.PivotLayout.FixedRowCount(True)

        ' The measure must be present and Summable. Otherwise no cell is added up.
        Test = Not MyPivotMeasure Is Nothing AndAlso MyPivotMeasure.Summable
        If Test Then
            'LOOP THROUGH ALL DATA COLUMNS
            'SUM VALUES OF THE MEASURE ALONG ROWS OF THE CURRENT RANGE
            For c = FirstCol To Me.Cols.Count - 1
                ' The total restarts for each column. If no cell in the range matches, the
                ' column shows a formatted zero.
                RowSubTotalSum = 0
                MyCell = Nothing
                ' The sum style is applied even when no cell in the column matches the
                ' measure.
                Me.SetCellStyle(MyRow, c, MyDataStyle)

                For r = MyRange.FirstRow To MyRange.LastRow
                    MyCellMeasure = CType(Me.GetCellMeasure(r, c), PivotMeasure)
                    Test = MyCellMeasure Is Nothing
                    If Not Test Then
                        ' Only cells of the chosen measure count. Unique names are compared
                        ' ordinally, so case matters.
                        Test = Not String.Equals(MyCellMeasure.Name, MyPivotMeasure.Name)
                        If Not Test Then
                            MyCell = Nothing
                            ' This is an exact type test, so objects derived from Cell are not
                            ' summed.
                            Test = Not Me.GetData(r, c) Is Nothing AndAlso Me.GetData(r, c).GetType() Is GetType(Cell)
                            If Test Then
                                MyCell = CType(Me.GetData(r, c), Cell)
                            End If
                            Test = Not MyCell Is Nothing AndAlso Not MyCell.Value Is Nothing
                            If Test Then
                                ' CDbl throws if a cell value is not numeric, which aborts the
                                ' whole summary row.
                                RowSubTotalSum += CDbl(MyCell.Value)
                            End If
                        End If
                    End If
                Next

                'DISPLAY SUMMARY CELL
                Test = Not MyPivotMeasure Is Nothing AndAlso Not String.IsNullOrEmpty(MyPivotMeasure.FormatString)
                If Test Then
                    Me.SetData(MyRow, c, Format(RowSubTotalSum, MyPivotMeasure.FormatString))
                Else
                    ' Without a measure format, the total gets two decimals, a leading zero, a
                    ' minus sign rather than parentheses, and digit grouping. For example,
                    ' 1234.5 becomes "1,234.50", with separators from the current culture.
                    Me.SetData(MyRow, c, FormatNumber(RowSubTotalSum, 2, TriState.True, TriState.False, TriState.True))
                End If
            Next
        Else
            'NO MEASURE TO SUM
            For col = FirstCol To Me.Cols.Count - 1
                Me.SetCellStyle(MyRow, col, MyDataStyle)
                Me.SetData(MyRow, col, "N/A")
            Next
        End If
    End Sub

    'Calculate row span for the members in a column
    'Returned value from spanning used to loop through next row index
    Private Function SpanRowCount(ByVal MyRowFrom As Integer, ByVal MyRowTo As Integer, ByVal MyCol As Integer) As Integer

        Dim MyNames As CPStrings
        Dim MemberCount As Integer
        Dim Result As Integer
        Dim r As Integer
        Dim MyCell As Object
        Dim Test As Boolean

        MemberCount = 1
        ' A range of one or two rows, or a reversed range, returns 1 without reading any cell.
        ' For example, rows 3 to 4 give 1.
        Test = MyRowFrom + 1 >= MyRowTo
        If Test Then
            Result = MemberCount
            Return Result
        End If

        MyNames = New CPStrings
        MemberCount = 0

        'LOOP THROUGH EACH ROW AND COUNT MEMBERS
        For r = MyRowFrom To MyRowTo
            MyCell = Me.GetData(r, MyCol)
            Test = MyCell Is Nothing
            If Not Test Then
                ' Only cells holding exactly a Member are counted. Empty cells and other types
                ' are skipped.
                Test = Not (MyCell.GetType() Is GetType(Member))
                If Not Test Then
                    MyNames.Add(CType(MyCell, Member).UniqueName)
                    MemberCount += 1
                End If
            End If
        Next

        Test = MyNames.Count > 0 AndAlso MemberCount > 0
        If Test Then
            ' This is floating division rounded by CInt, which rounds halves to even. For
            ' example, 5 / 2 = 2.5 gives 2, and 7 / 2 = 3.5 gives 4.
            Result = CInt(MemberCount / MyNames.Count)
        Else
            ' A span is never less than 1, even when the range holds no members.
            Result = 1
        End If

        Return Result
    End Function


    'Calculate column span for the members in a row
    'Returned value from spanning used to loop through next column index
    Private Function SpanColCount(ByVal MyColFrom As Integer, ByVal MyColTo As Integer, ByVal MyRow As Integer) As Integer

        Dim MyNames As CPStrings
        Dim MemberCount As Integer
        Dim Result As Integer
        Dim c As Integer
        Dim MyCell As Object
        Dim Test As Boolean

        MemberCount = 1
        ' A range of one or two columns, or a reversed range, returns 1 without reading any
        ' cell.
        Test = MyColFrom + 1 >= MyColTo
        If Test Then
            Result = MemberCount
            Return Result
        End If

        MyNames = New CPStrings
        MemberCount = 0

        'LOOP THROUGH EACH COLUMN AND COUNT MEMBERS
        For c = MyColFrom To MyColTo
            MyCell = Me.GetData(MyRow, c)
            Test = MyCell Is Nothing
            If Not Test Then
                Test = Not (MyCell.GetType() Is GetType(Member))
                If Not Test Then
                    MyNames.Add(CType(MyCell, Member).UniqueName)
                    MemberCount += 1
                End If
            End If
        Next

        Test = MyNames.Count > 0 AndAlso MemberCount > 0
        If Test Then
            ' This is the same rounded ratio as SpanRowCount, here taken across columns.
            Result = CInt(MemberCount / MyNames.Count)
        Else
            Result = 1
        End If

        Return Result
    End Function

#End Region

#End Region

#End Region

End Class
