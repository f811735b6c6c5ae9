' Each test runs a query on a table hosted by a form that records every event the table raises,
' selects cells with Select, clears the record, and fires the protected OnMouseUp through
' reflection with a left click at (0, 0). What is reported follows the selection made beforehand,
' not the mouse position. The reported PivotRange and the DescriptiveStatistics in its Tag are
' then checked against values read straight from the grid.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' A left click on the pivot table (the grid's mouse-up) tells its host form what is selected: a
''' single cell as it is, a block of data cells as a range with the statistics of its values.
''' </summary>
Public Class CellSelectionTests

    Private Class HostForm
        Inherits Form
        Implements IPivotTableEvents

        ''' <summary>
        ''' Events arrive in order as key and data pairs; the list itself is never replaced, only
        ''' cleared between steps.
        ''' </summary>
        Public ReadOnly Events As New List(Of KeyValuePair(Of PivotTableEvents, Object))

        ''' <summary>
        ''' The handler only records; it changes neither the sender nor the data.
        ''' </summary>
        Public Sub OnPivotTableEvents(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, ByRef MyData As Object) Implements IPivotTableEvents.OnPivotTableEvents
            Events.Add(New KeyValuePair(Of PivotTableEvents, Object)(MyProperty, MyData))
        End Sub

        Public ReadOnly Property PivotTable As PivotTable Implements IPivotTableEvents.PivotTable
            Get
                Return Nothing
            End Get
        End Property
    End Class

    <Fact>
    Public Sub ABlockOfDataCellsIsReportedWithItsStatistics()
        Using MyForm As New HostForm(), MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyCube As Cube = MyTable.Cube
            Dim MyBuilder As New ParserBuilder(MyCube)
            MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
            ' Two measures on the columns and two years on the rows give a 2 by 2 block of data
            ' cells.
            MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Cost]")))
            MyBuilder.RowParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Date]").Hierarchies(0).Levels(1)))
            MyBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns)
            MyBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows)
            MyTable.ExecuteQuery(MyBuilder)
            SamplePivotTable.WaitForQuery(MyTable)
            Dim MyMouseUp As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

            ' Select takes the first row and column, then the last row and column, so this covers
            ' rows 1 to 2 and columns 1 to 2.
            MyTable.Select(1, 1, 2, 2)
            ' Clearing first lets Single below see only what this mouse-up raised.
            MyForm.Events.Clear()
            MyMouseUp.Invoke(MyTable, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
            ' Single fails the test if MultiCellSelected came zero times or more than once.
            Dim MyRange As PivotRange = CType(MyForm.Events.Single(Function(e) e.Key = PivotTableEvents.MultiCellSelected).Value, PivotRange)
            Assert.Equal({1, 2, 1, 2}, {MyRange.RowFrom, MyRange.RowTo, MyRange.ColumnFrom, MyRange.ColumnTo})
            ' The expected sum adds the four cells as the grid holds them; Equal compares to 6
            ' decimal places.
            Dim MySum As Double = 0
            For MyRow As Integer = 1 To 2
                For MyColumn As Integer = 1 To 2
                    MySum += CDbl(MyTable.GetCellValue(MyRow, MyColumn))
                Next
            Next
            Assert.Equal(MySum, CType(MyRange.Tag, Cydalio.Common.Math.Statistics.DescriptiveStatistics).Sum, 6)

            ' One cell selected gives SingleCellSelected; Contains allows other events to come
            ' with it.
            MyTable.Select(1, 1)
            MyForm.Events.Clear()
            MyMouseUp.Invoke(MyTable, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
            Assert.Contains(MyForm.Events, Function(e) e.Key = PivotTableEvents.SingleCellSelected)
        End Using
    End Sub

    <Fact>
    Public Sub ABlockWithEmptyCellsKeepsEachValueInItsColumn()
        ' Products by month sliced by one measure leaves many cells empty; cell (1, 1) is one, as
        ' the next assert requires.
        Using MyForm As New HostForm(), MySample As New SamplePivotTable("SELECT {[Product].[Product].[Product].MEMBERS} ON COLUMNS, {[Date].[Calendar].[Month].MEMBERS} ON ROWS FROM [Sales] WHERE ([Measures].[Sales Amount])", MyForm)
            Dim MyTable As PivotTable = MySample.Table
            ' Column 0 holds the month headers, so data runs from column 1 to Cols.Count - 1.
            Dim MyLast As Integer = MyTable.Cols.Count - 1
            Assert.Null(MyTable.GetCellValue(1, 1))

            MyTable.Select(1, 1, 1, MyLast)
            GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyTable, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
            Dim MyRange As PivotRange = CType(MyForm.Events.Single(Function(e) e.Key = PivotTableEvents.MultiCellSelected).Value, PivotRange)
            ' ValuesY keeps one slot per column: the value of grid column c sits at index c - 1
            ' even when earlier cells are empty, so an empty column 1 must not shift column 2's
            ' value into index 0; empty cells are skipped by the check.
            Dim MyValues As Double() = CType(MyRange.Tag, Cydalio.Common.Math.Statistics.DescriptiveStatistics).ValuesY
            For MyColumn As Integer = 1 To MyLast
                If MyTable.GetCellValue(1, MyColumn) IsNot Nothing Then Assert.Equal(CDbl(MyTable.GetCellValue(1, MyColumn)), MyValues(MyColumn - 1), 6)
            Next
        End Using
    End Sub

End Class
