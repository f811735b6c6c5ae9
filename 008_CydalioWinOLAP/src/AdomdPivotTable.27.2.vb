' Builds the totals row and header-span counts for the ADOMD-backed pivot grid. The two
' CreateRowSumStyle overloads fill one total row. The short form picks the pivot's first measure
' and passes it to the long form. The long form adds up that measure's ADOMD cells column by
' column over a row range and writes the formatted sums, or "N/A" when no summable measure is
' given. The span helpers scan part of one column or row for member headers and turn what they
' find into a count, returning 1 when that part is too short or holds no members.
#Region "Imports"


Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Win.HPFlex.Customize
Imports Cydalio.Olap.Client
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid, System.Globalization
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Numbers
#End Region


Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Pivot"
    ''' <summary>
    ''' Falls back to Nothing when the pivot has no measures, which makes the overload below mark
    ''' the whole row N/A.
    ''' </summary>
    Private Sub CreateRowSumStyle(ByVal MyRange As PivotRange, ByVal MyRow As Integer)
        Dim PivotMeasure As PivotMeasure
        PivotMeasure = Nothing
        If Me.Pivot.AllMeasures.Count > 0 Then
            PivotMeasure = Me.Pivot.AllMeasures(0)
        End If
        Call CreateRowSumStyle(MyRange, MyRow, PivotMeasure)
    End Sub
    Private Sub CreateRowSumStyle(ByVal MyRange As PivotRange, ByVal MyRow As Integer, ByVal MyPivotMeasure As PivotMeasure)
        Dim TotalStyle As CellStyle
        Dim FixedHeaderStyle As CellStyle
        Dim MyColFrom As Integer
        Dim cell As Microsoft.AnalysisServices.AdomdClient.Cell
        Dim MyCol As Integer
        Dim SummaryValue As Double
        Dim i As Integer
        Dim MyMeasure As PivotMeasure
        Dim MyColNA As Integer
        ' Both named styles are created on first use and fetched by name afterwards, so edits to
        ' these settings only take effect where the style has not been added yet.
        If Me.Styles("FixedRowHeaderStyle") Is Nothing Then
            FixedHeaderStyle = CType(Me.Styles.Add("FixedRowHeaderStyle"), CellStyle)
            FixedHeaderStyle.Font = New Font(Me.Font, FontStyle.Regular)
            FixedHeaderStyle.BackColor = SystemColors.Control
            FixedHeaderStyle.ForeColor = SystemColors.ControlText
            FixedHeaderStyle.TextAlign = TextAlignEnum.CenterCenter
        Else
            FixedHeaderStyle = CType(Me.Styles("FixedRowHeaderStyle"), CellStyle)
        End If
        If Me.Styles("DataSumStyle") Is Nothing Then
            TotalStyle = CType(Me.Styles.Add("DataSumStyle"), CellStyle)
            TotalStyle.Font = New Font(Me.Font, FontStyle.Regular)
            TotalStyle.BackColor = SystemColors.Info
            TotalStyle.ForeColor = SystemColors.InfoText
            TotalStyle.TextAlign = TextAlignEnum.RightCenter
        Else
            TotalStyle = CType(Me.Styles("DataSumStyle"), CellStyle)
        End If
        ' Data columns start right after the row header columns, and every column from there to
        ' the last one receives a total.
        MyColFrom = Me.Pivot.NumOfRowHeader(True)
        Dim NumOfColHeader As Integer = Me.Pivot.NumOfColHeader(True)
        ' Without a summable measure no sum is attempted, and each data cell of the total row
        ' shows N/A in the total style.
        If (MyPivotMeasure Is Nothing) OrElse (Not MyPivotMeasure.IsSummable) Then
            For MyColNA = MyColFrom To Me.Cols.Count - 1
                Call Me.SetCellStyle(MyRow, MyColNA, TotalStyle)
                Call Me.SetData(MyRow, MyColNA, "N/A")
            Next
        Else
            For MyCol = MyColFrom To Me.Cols.Count - 1
                SummaryValue = 0
                cell = Nothing
                Call Me.SetCellStyle(MyRow, MyCol, TotalStyle)
                ' Only rows whose user data is a measure with the same name, compared
                ' case-sensitively, contribute, so rows of other measures inside the range are
                ' skipped.
                For i = MyRange.RowFrom To MyRange.RowTo
                    MyMeasure = CType(Me.GetUserData(i, MyCol), PivotMeasure)
                    If MyMeasure IsNot Nothing Then
                        If String.Equals(MyMeasure.Name, MyPivotMeasure.Name) Then
                            cell = Nothing
                            ' The type test is exact, so only an ADOMD Cell is read. Any other
                            ' object, or a cell with a null value, adds nothing, and a column with
                            ' no matching cells totals 0.
                            If (Me.GetData(i, MyCol) IsNot Nothing) AndAlso (Me.GetData(i, MyCol).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell)) Then
                                cell = CType(Me.GetData(i, MyCol), Microsoft.AnalysisServices.AdomdClient.Cell)
                            End If
                            If (cell IsNot Nothing) AndAlso (cell.Value IsNot Nothing) Then
                                SummaryValue = SummaryValue + CDbl(cell.Value)
                            End If
                        End If
                    End If
                Next
                If (MyPivotMeasure Is Nothing) OrElse String.IsNullOrEmpty(MyPivotMeasure.FormatString) Then
                    ' With no format string the sum gets two decimals, a leading zero and digit
                    ' grouping, so 1234.5 becomes 1,234.50 under a culture that groups with
                    ' commas. Negatives keep a minus sign rather than parentheses.
                    Call Me.SetData(MyRow, MyCol, FormatNumber(SummaryValue, 2, TriState.True, TriState.False, TriState.True))
                Else
                    Call Me.SetData(MyRow, MyCol, Format(SummaryValue, MyPivotMeasure.FormatString))
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Counts the cells in one column of the row range that hold a Member (exact type) and divides
    ''' that count by the Count of the collection their unique names were added to. CInt rounds the
    ''' quotient to the nearest integer, with halves going to the even value.
    ''' </summary>
    Private Function SpanRowCount(ByVal MyRowFrom As Integer, ByVal MyRowTo As Integer, ByVal MyCol As Integer) As Integer
        Dim MyRowStr As CPStrings
        Dim Total, i As Integer
        Dim myData As Object
        Total = 1
        ' A range of fewer than three rows, such as 4 to 5, returns 1 without scanning.
        If (MyRowFrom + 1) < MyRowTo Then
            MyRowStr = New CPStrings
        Else
            Return Total
        End If
        Total = 0
        For i = MyRowFrom To MyRowTo
            myData = Me.GetData(i, MyCol)
            If ((myData IsNot Nothing) AndAlso (myData.GetType Is GetType(Member))) Then
                MyRowStr.Add(CType(myData, Member).UniqueName)
                Total = Total + 1
            End If
        Next
        If MyRowStr.Count > 0 Then
            If Total <= 0 Then
                Return 1
            Else
                Return CInt(Total / MyRowStr.Count)
            End If
        End If
        Return 1
    End Function


    ''' <summary>
    ''' Works like SpanRowCount but also looks inside PivotMember wrappers whose MyMember is a
    ''' Member. It returns the Count of the collection of added unique names instead of a ratio, and
    ''' returns 1 when nothing was found or the range is shorter than three rows.
    ''' </summary>
    Private Function SpanRowDistinctCount(ByVal MyRowFrom As Integer, ByVal MyRowTo As Integer, ByVal MyCol As Integer) As Integer
        Dim MyRowStr As CPStrings
        Dim Total, i As Integer
        Dim myData As Object
        Total = 1
        If (MyRowFrom + 1) < MyRowTo Then
            MyRowStr = New CPStrings
        Else
            Return Total
        End If
        Total = 0
        For i = MyRowFrom To MyRowTo
            myData = Me.GetData(i, MyCol)
            If myData IsNot Nothing Then
                If myData.GetType Is GetType(Member) Then
                    MyRowStr.Add(CType(myData, Member).UniqueName)
                ElseIf myData.GetType Is GetType(PivotMember) Then
                    If (CType(myData, PivotMember).MyMember IsNot Nothing) AndAlso (CType(myData, PivotMember).MyMember.GetType Is GetType(Member)) Then
                        MyRowStr.Add(CType(CType(myData, PivotMember).MyMember, Member).UniqueName)
                    End If
                End If
            End If
        Next
        If MyRowStr.Count > 0 Then
            Return MyRowStr.Count
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Row-wise counterpart of SpanRowCount that scans columns MyColFrom to MyColTo in one row. It
    ''' returns 1 for fewer than three columns or when no Member is found.
    ''' </summary>
    Private Function SpanColCount(ByVal MyColFrom As Integer, ByVal MyColTo As Integer, ByVal MyRow As Integer) As Integer
        Dim MyColStr As CPStrings
        Dim Total, i As Integer
        Dim MyData As Object
        Total = 1
        If (MyColFrom + 1) < MyColTo Then
            MyColStr = New CPStrings
        Else
            Return Total
        End If
        Total = 0
        For i = MyColFrom To MyColTo
            MyData = Me.GetData(MyRow, i)
            If ((MyData IsNot Nothing) AndAlso (MyData.GetType Is GetType(Member))) Then
                MyColStr.Add(CType(MyData, Member).UniqueName)
                Total = Total + 1
            End If
        Next
        If MyColStr.Count > 0 Then
            If Total <= 0 Then
                Return 1
            Else
                ' Example: 6 member cells whose names leave a Count of 4 give 6 / 4 = 1.5, which
                ' CInt turns into 2.
                Return CInt(Total / MyColStr.Count)
            End If
        End If
        Return 1
    End Function


#End Region


End Class
