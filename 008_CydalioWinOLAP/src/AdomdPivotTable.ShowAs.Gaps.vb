Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Show as "

    ''' <summary>
    ''' Shows the grid function of the mode (the base's ShowMode asks for it) as calculated lines
    ''' beside the data: a column on the left or right (Left, Right and the mode without side),
    ''' a row on the top or bottom (Top, Bottom). Sums, Average, Max, Min, STDDev and Occurences
    ''' give one line of each data row's (column's) function, SparkLines one line whose cells draw
    ''' each data row's (column's) values; PercentInSeries, PercentInSet, Rank
    ''' and Difference give one line for each data column (row), each of its cells' share of the
    ''' series or of the whole set, rank in the series or difference from the series' previous
    ''' cell, among the cells of its own measure only (a measure's total for the set). Each line
    ''' keeps its CalculatedRowCol as its user data and in CalculatedRowCols.
    ''' </summary>
    Protected Overrides Sub OnShowAs(ByVal MyMode As PivotShowMode)
        Dim MyFamily As String = Nothing, MySide As String = Nothing
        If Not GetShowAsFunction(MyMode, MyFamily, MySide) OrElse mvarCellSet Is Nothing Then Exit Sub
        Dim IsColumn As Boolean = (MySide <> "Top" AndAlso MySide <> "Bottom")
        Dim MyLines As List(Of Integer) = GetDataLines(IsColumn)
        Dim MySeries As List(Of Integer) = GetDataLines(Not IsColumn)
        If MyLines.Count = 0 OrElse MySeries.Count = 0 Then Exit Sub
        Dim IsPerCell As Boolean = (MyFamily = "PercentInSeries" OrElse MyFamily = "PercentInSet" OrElse MyFamily = "Rank" OrElse MyFamily = "Difference")
        Dim MySetCells As New List(Of KeyValuePair(Of PivotMeasure, Double?))
        For Each MyLine As Integer In MyLines
            Dim MyLineValues As List(Of Double?) = GetShowAsValues(MyLine, MySeries, IsColumn)
            For MyPosition As Integer = 0 To MySeries.Count - 1
                MySetCells.Add(New KeyValuePair(Of PivotMeasure, Double?)(If(IsColumn, GetPivotMeasure(MyLine, MySeries(MyPosition)), GetPivotMeasure(MySeries(MyPosition), MyLine)), MyLineValues(MyPosition)))
            Next
        Next
        ' Per cell: one line for each series across; else one line of the series' function. All
        ' are computed before the first line moves the data.
        Dim MyHeader As Integer = If(IsColumn, Me.Rows.Fixed, Me.Cols.Fixed)
        Dim MyCaptions As New List(Of String), MyResults As New List(Of List(Of Double?))
        For Each MySource As Integer In If(IsPerCell, MySeries, New List(Of Integer) From {-1})
            MyCaptions.Add(If(MySource < 0 OrElse MyHeader = 0, String.Empty, CStr(If(IsColumn, Me(MyHeader - 1, MySource), Me(MySource, MyHeader - 1))) & " ") & "(" & MyFamily & ")")
            If MySource < 0 Then
                MyResults.Add(MyLines.Select(Function(L) GetSeriesFunction(MyFamily, Me.GetShowAsValues(L, MySeries, IsColumn))).ToList())
            Else
                Dim MyValues As List(Of Double?) = Me.GetShowAsValues(MySource, MyLines, Not IsColumn)
                Dim MyMeasures As List(Of PivotMeasure) = MyLines.Select(Function(L) If(IsColumn, GetPivotMeasure(L, MySource), GetPivotMeasure(MySource, L))).ToList()
                MyResults.Add(Enumerable.Range(0, MyLines.Count).Select(Function(P)
                                                                             Dim MySame As List(Of Integer) = Enumerable.Range(0, MyLines.Count).Where(Function(Q) MyMeasures(Q) Is MyMeasures(P)).ToList()
                                                                             Dim MySetTotal As Double = MySetCells.Where(Function(C) C.Key Is MyMeasures(P) AndAlso C.Value.HasValue).Sum(Function(C) C.Value.Value)
                                                                             Return GetCellFunction(MyFamily, MySame.Select(Function(Q) MyValues(Q)).ToList(), MySame.IndexOf(P), MySetTotal)
                                                                         End Function).ToList())
            End If
        Next
        ' SparkLines: each data row's (column's) values go in its cell of the line, which paints them (OnOwnerDrawCell).
        Dim MySparklines As List(Of Double()) = If(MyFamily = "SparkLines", MyLines.Select(Function(L) Me.GetShowAsValues(L, MySeries, IsColumn).Where(Function(V) V.HasValue).Select(Function(V) V.Value).ToArray()).ToList(), Nothing)
        Me.BeginUpdate()
        Try
            For MyResult As Integer = 0 To MyResults.Count - 1
                Dim MyIndex As Integer = Me.AddShowAsLine(IsColumn, MySide = "Left" OrElse MySide = "Top", MyMode)
                Me.FillShowAsLine(IsColumn, MyIndex, MyCaptions(MyResult), If(MyFamily.StartsWith("Percent"), "0.00'%'", Nothing), MyLines, MyResults(MyResult))
                If MySparklines Is Nothing Then Continue For
                For MyPosition As Integer = 0 To MyLines.Count - 1
                    Me.SetUserData(If(IsColumn, MyLines(MyPosition), MyIndex), If(IsColumn, MyIndex, MyLines(MyPosition)), New SparkLineData With {.Data = MySparklines(MyPosition)})
                Next
            Next
        Finally
            Me.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' A calculated line's caption in the last header line, its format (where one is given) and its value beside each
    ''' data line (none where the value is empty).
    ''' </summary>
    Private Sub FillShowAsLine(ByVal IsColumn As Boolean, ByVal MyIndex As Integer, ByVal MyCaption As String, ByVal MyFormat As String, ByVal MyLines As List(Of Integer), ByVal MyValues As List(Of Double?))
        Dim MyHeader As Integer = If(IsColumn, Me.Rows.Fixed, Me.Cols.Fixed)
        If MyHeader > 0 Then
            If IsColumn Then Me(MyHeader - 1, MyIndex) = MyCaption Else Me(MyIndex, MyHeader - 1) = MyCaption
        End If
        If MyFormat IsNot Nothing Then
            If IsColumn Then Me.Cols(MyIndex).Format = MyFormat Else Me.Rows(MyIndex).Format = MyFormat
        End If
        For MyPosition As Integer = 0 To MyLines.Count - 1
            If Not MyValues(MyPosition).HasValue Then Continue For
            If IsColumn Then Me(MyLines(MyPosition), MyIndex) = MyValues(MyPosition).Value Else Me(MyIndex, MyLines(MyPosition)) = MyValues(MyPosition).Value
        Next
    End Sub

    ''' <summary>Takes the calculated lines of the mode off the grid and out of CalculatedRowCols.</summary>
    Protected Overrides Sub OnRemoveAs(ByVal MyMode As PivotShowMode)
        Me.RemoveCalculatedLines(Function(C) C.PivotShowMode = MyMode AndAlso Not TypeOf C Is DynamicRowCol)
        Me.CalculatedRowCols.RemoveAll(Function(C) C.PivotShowMode = MyMode)
    End Sub

    ''' <summary>Takes the calculated lines that match off the grid.</summary>
    Private Sub RemoveCalculatedLines(ByVal MyMatch As Func(Of CalculatedRowCol, Boolean))
        For MyRow As Integer = Me.Rows.Count - 1 To 0 Step -1
            Dim MyCalculated As CalculatedRowCol = TryCast(Me.Rows(MyRow).UserData, CalculatedRowCol)
            If MyCalculated Is Nothing OrElse Not MyMatch(MyCalculated) Then Continue For
            Me.Rows.Remove(MyRow)
            If MyRow < mvarStartRow Then mvarStartRow -= 1
        Next
        For MyColumn As Integer = Me.Cols.Count - 1 To 0 Step -1
            Dim MyCalculated As CalculatedRowCol = TryCast(Me.Cols(MyColumn).UserData, CalculatedRowCol)
            If MyCalculated Is Nothing OrElse Not MyMatch(MyCalculated) Then Continue For
            Me.Cols.Remove(MyColumn)
            If MyColumn < mvarStartColumn Then mvarStartColumn -= 1
        Next
    End Sub

    ''' <summary>A dynamic function's line (PivotTable.DynamicFunctions), kept out of CalculatedRowCols.</summary>
    Private Class DynamicRowCol
        Inherits CalculatedRowCol
        Public Sub New(ByVal MyIndex As Integer, ByVal MyMode As PivotShowMode)
            MyBase.New(MyIndex, MyMode)
        End Sub
    End Class

    ''' <summary>
    ''' Takes the dynamic functions' lines off and adds a line for each one shown, last:
    ''' each data column's (Top, Bottom) or data row's (Left, Right) sum or average of the data cells the table shows now.
    ''' </summary>
    Protected Overrides Sub OnShowDynamicFunctions()
        Me.RemoveCalculatedLines(Function(C) TypeOf C Is DynamicRowCol)
        If mvarCellSet Is Nothing Then Exit Sub
        Me.BeginUpdate()
        Try
            For Each MyMode As PivotShowMode In Me.DynamicFunctions
                Dim MyFamily As String = Nothing, MySide As String = Nothing
                GetShowAsFunction(MyMode, MyFamily, MySide)
                Dim IsColumn As Boolean = (MySide = "Left" OrElse MySide = "Right")
                Dim MyLines As List(Of Integer) = GetDataLines(IsColumn), MySeries As List(Of Integer) = GetDataLines(Not IsColumn)
                If MyLines.Count = 0 OrElse MySeries.Count = 0 Then Continue For
                Dim MyValues As List(Of Double?) = MyLines.Select(Function(L) GetSeriesFunction(MyFamily, Me.GetShowAsValues(L, MySeries, IsColumn))).ToList()
                Dim MyIndex As Integer = Me.AddShowAsLine(IsColumn, MySide = "Left" OrElse MySide = "Top", MyMode, True)
                Me.FillShowAsLine(IsColumn, MyIndex, MyFamily, "#,##0.##", MyLines, MyValues)
            Next
        Finally
            Me.EndUpdate()
        End Try
    End Sub

    ''' <summary>The grid functions, static and dynamic, shown before the table laid its result out again are shown on the new one.</summary>
    Private Sub ShowCalculatedRowCols()
        Dim MyModes As List(Of PivotShowMode) = Me.CalculatedRowCols.Select(Function(C) C.PivotShowMode).Distinct().ToList()
        Me.CalculatedRowCols.Clear()
        For Each MyMode As PivotShowMode In MyModes
            Me.OnShowAs(MyMode)
        Next
        Me.OnShowDynamicFunctions()
    End Sub

    ''' <summary>
    ''' The function and side of a mode by its name (the sides' values differ from one function to
    ''' the next): False for Normal and the subtotals, which add no line here.
    ''' </summary>
    Private Shared Function GetShowAsFunction(ByVal MyMode As PivotShowMode, ByRef MyFamily As String, ByRef MySide As String) As Boolean
        MyFamily = MyMode.ToString()
        MySide = "Right"
        For Each MySuffix As String In {"Left", "Right", "Top", "Bottom", "SubTotal"}
            If MyFamily.EndsWith(MySuffix) Then
                MySide = MySuffix
                MyFamily = MyFamily.Substring(0, MyFamily.Length - MySuffix.Length)
                Exit For
            End If
        Next
        Return MySide <> "SubTotal" AndAlso {"Sums", "Average", "PercentInSet", "PercentInSeries", "Max", "Min", "Rank", "Difference", "STDDev", "Occurences", "SparkLines"}.Contains(MyFamily)
    End Function

    ''' <summary>Adds a calculated column (row), a dynamic function's too, before or after the data lines and returns its index.</summary>
    Private Function AddShowAsLine(ByVal IsColumn As Boolean, ByVal IsBefore As Boolean, ByVal MyMode As PivotShowMode, Optional ByVal IsDynamic As Boolean = False) As Integer
        Dim MyLine As C1.Win.C1FlexGrid.RowCol
        If IsColumn Then
            MyLine = If(IsBefore, Me.Cols.Insert(mvarStartColumn), Me.Cols.Add())
            If IsBefore Then mvarStartColumn += 1
        Else
            MyLine = If(IsBefore, CType(Me.Rows.Insert(mvarStartRow), C1.Win.C1FlexGrid.RowCol), Me.Rows.Add())
            If IsBefore Then mvarStartRow += 1
        End If
        MyLine.UserData = If(IsDynamic, New DynamicRowCol(MyLine.Index, MyMode), New CalculatedRowCol(MyLine.Index, MyMode))
        If Not IsDynamic Then Me.CalculatedRowCols.Add(CType(MyLine.UserData, CalculatedRowCol))
        Return MyLine.Index
    End Function

    ''' <summary>
    ''' Paints a sparklines line's cell: its values with the table's sparkline of the line's side
    ''' (SparklineGraph), as the Sparkline tab sets it; False for any other cell.
    ''' </summary>
    Private Function DrawSparklineCell(ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs) As Boolean
        Dim MySparkline As SparkLineData = TryCast(Me.GetUserData(e.Row, e.Col), SparkLineData)
        If MySparkline Is Nothing Then Return False
        Dim MyLine As CalculatedRowCol = If(TryCast(Me.Cols(e.Col).UserData, CalculatedRowCol), TryCast(Me.Rows(e.Row).UserData, CalculatedRowCol))
        Dim MyFamily As String = Nothing, MySide As String = Nothing
        GetShowAsFunction(MyLine.PivotShowMode, MyFamily, MySide)
        Dim MyBounds As Rectangle = e.Bounds
        MyBounds.Inflate(-2, -2)
        e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.Background Or C1.Win.C1FlexGrid.DrawCellFlags.Border)
        Me.SparklineGraph(CType([Enum].Parse(GetType(SparklinePosition), MySide), SparklinePosition), Nothing).DrawSparkline(MySparkline, MyBounds, e.Graphics)
        e.Handled = True
        Return True
    End Function

    ''' <summary>Whether the grid cell lies on a calculated line (no measure's cell of the cell set).</summary>
    Private Function IsCalculatedCell(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Boolean
        If MyRow < 0 OrElse MyColumn < 0 OrElse MyRow >= Me.Rows.Count OrElse MyColumn >= Me.Cols.Count Then Return False
        Return TypeOf Me.Rows(MyRow).UserData Is CalculatedRowCol OrElse TypeOf Me.Cols(MyColumn).UserData Is CalculatedRowCol
    End Function

    ''' <summary>The data rows (IsRows) or columns of the grid: past the headers, not calculated.</summary>
    Private Function GetDataLines(ByVal IsRows As Boolean) As List(Of Integer)
        Dim MyLines As New List(Of Integer)
        For MyIndex As Integer = If(IsRows, mvarStartRow, mvarStartColumn) To If(IsRows, Me.Rows.Count, Me.Cols.Count) - 1
            If Not TypeOf If(IsRows, Me.Rows(MyIndex).UserData, Me.Cols(MyIndex).UserData) Is CalculatedRowCol Then MyLines.Add(MyIndex)
        Next
        Return MyLines
    End Function

    ''' <summary>The numbers of a data row (IsRow) or column at the given crossing lines; Nothing for an empty cell.</summary>
    Private Function GetShowAsValues(ByVal MyLine As Integer, ByVal MyCrossings As List(Of Integer), ByVal IsRow As Boolean) As List(Of Double?)
        Return MyCrossings.Select(Function(C)
                                      Dim MyValue As Object = If(IsRow, Me.GetCellValue(MyLine, C), Me.GetCellValue(C, MyLine))
                                      Return If(MyValue IsNot Nothing AndAlso Not TypeOf MyValue Is String AndAlso IsNumeric(MyValue), CDbl(MyValue), New Double?())
                                  End Function).ToList()
    End Function

    ''' <summary>A series' sum, average, greatest, least, standard deviation (of a sample) or count of values.</summary>
    Private Shared Function GetSeriesFunction(ByVal MyFamily As String, ByVal MyValues As List(Of Double?)) As Double?
        Dim MyNumbers As List(Of Double) = MyValues.Where(Function(V) V.HasValue).Select(Function(V) V.Value).ToList()
        If MyFamily = "Occurences" Then Return MyNumbers.Count
        If MyNumbers.Count = 0 Then Return Nothing
        Select Case MyFamily
            Case "Sums" : Return MyNumbers.Sum()
            Case "Average" : Return MyNumbers.Average()
            Case "Max" : Return MyNumbers.Max()
            Case "Min" : Return MyNumbers.Min()
            Case "STDDev"
                If MyNumbers.Count < 2 Then Return 0
                Dim MyAverage As Double = MyNumbers.Average()
                Return Math.Sqrt(MyNumbers.Sum(Function(N) (N - MyAverage) ^ 2) / (MyNumbers.Count - 1))
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' A cell's percent of its series' total (of the whole set's for PercentInSet), its rank in
    ''' the series (1 the greatest) or its difference from the series' previous value.
    ''' </summary>
    Private Shared Function GetCellFunction(ByVal MyFamily As String, ByVal MyValues As List(Of Double?), ByVal MyPosition As Integer, ByVal MySetTotal As Double) As Double?
        Dim MyValue As Double? = MyValues(MyPosition)
        If Not MyValue.HasValue Then Return Nothing
        Select Case MyFamily
            Case "PercentInSeries", "PercentInSet"
                Dim MyTotal As Double = If(MyFamily = "PercentInSet", MySetTotal, MyValues.Where(Function(V) V.HasValue).Sum(Function(V) V.Value))
                If MyTotal = 0 Then Return 0
                Return 100 * MyValue.Value / MyTotal
            Case "Rank"
                Return 1 + MyValues.Where(Function(V) V.HasValue AndAlso V.Value > MyValue.Value).Count()
            Case "Difference"
                If MyPosition = 0 OrElse Not MyValues(MyPosition - 1).HasValue Then Return Nothing
                Return MyValue.Value - MyValues(MyPosition - 1).Value
        End Select
        Return Nothing
    End Function

#End Region

End Class
