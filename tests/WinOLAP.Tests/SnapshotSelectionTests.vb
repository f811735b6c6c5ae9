' Drives a pivot table in snapshot mode through a block selection and a synthetic left mouse-up,
' then checks what reaches its host through IPivotTableEvents. A recording host form is handed to
' the sample table, and the table is switched to snapshot use. A cell block is selected and the
' protected mouse-up is invoked. Each test then takes the single MultiCellSelected event and
' compares its range and statistics with the table's own cell values.
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' A left click on a pivot table used as a snapshot (a report panel's SnapShot usage) tells its
''' host form what is selected (the base's mouse-up calls OnGridLeftMouseUpSnapShot): a block of
''' data cells as a range holding the statistics of its values.
''' </summary>
Public Class SnapshotSelectionTests

    Private Class HostForm
        Inherits Form
        Implements IPivotTableEvents

        ''' <summary>
        ''' Every callback lands here as a pair of event kind and payload, in arrival order, so a
        ''' test can filter by kind.
        ''' </summary>
        Public ReadOnly Events As New List(Of KeyValuePair(Of PivotTableEvents, Object))

        Public Sub OnPivotTableEvents(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, ByRef MyData As Object) Implements IPivotTableEvents.OnPivotTableEvents
            Events.Add(New KeyValuePair(Of PivotTableEvents, Object)(MyProperty, MyData))
        End Sub

        Public ReadOnly Property PivotTable As PivotTable Implements IPivotTableEvents.PivotTable
            Get
                ' Nothing is returned; the tests read only the recorded events.
                Return Nothing
            End Get
        End Property
    End Class

    <Fact>
    Public Sub ABlockOfSnapshotCellsIsReportedWithItsStatistics()
        Using MyForm As New HostForm(), MySample As New SamplePivotTable("SELECT {[Measures].[Quantity], [Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyTable As PivotTable = MySample.Table
            MyTable.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.SnapShot
            MyTable.Select(1, 1, 2, 2)
            ' OnMouseUp is protected, so it is reached by reflection on Control, and Invoke still
            ' dispatches to the table's override. The arguments are one left click at 0,0 with no
            ' wheel delta.
            GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyTable, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})

            ' Single fails the test unless exactly one MultiCellSelected event arrived.
            Dim MyRange As PivotRange = CType(MyForm.Events.Single(Function(e) e.Key = PivotTableEvents.MultiCellSelected).Value, PivotRange)
            Assert.Equal({1, 2, 1, 2}, {MyRange.RowFrom, MyRange.RowTo, MyRange.ColumnFrom, MyRange.ColumnTo})
            ' The sum of the four selected cells, for example 3 + 4 + 5 + 6 = 18, is compared with
            ' the range's statistic to six decimal places.
            Dim MySum As Double = CDbl(MyTable.GetCellValue(1, 1)) + CDbl(MyTable.GetCellValue(1, 2)) + CDbl(MyTable.GetCellValue(2, 1)) + CDbl(MyTable.GetCellValue(2, 2))
            Assert.Equal(MySum, CType(MyRange.Data, Cydalio.Common.Math.Statistics.DescriptiveStatistics).Sum, 6)
        End Using
    End Sub

    <Fact>
    Public Sub ABlockOfSnapshotCellsWithEmptyCellsKeepsEachValueInItsColumn()
        Using MyForm As New HostForm(), MySample As New SamplePivotTable("SELECT {[Product].[Product].[Product].MEMBERS} ON COLUMNS, {[Date].[Calendar].[Month].MEMBERS} ON ROWS FROM [Sales] WHERE ([Measures].[Sales Amount])", MyForm)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyLast As Integer = MyTable.Cols.Count - 1
            MyTable.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.SnapShot
            ' The first product of the first month must be empty, so the selection below holds a
            ' blank cell.
            Assert.Null(MyTable.GetCellValue(1, 1))

            MyTable.Select(1, 1, 1, MyLast)
            GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyTable, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
            Dim MyRange As PivotRange = CType(MyForm.Events.Single(Function(e) e.Key = PivotTableEvents.MultiCellSelected).Value, PivotRange)
            Dim MyValues As Double() = CType(MyRange.Data, Cydalio.Common.Math.Statistics.DescriptiveStatistics).ValuesY
            For MyColumn As Integer = 1 To MyLast
                ' Empty cells are skipped. Each present value must sit at its column index minus
                ' one, so a blank keeps its slot instead of shifting later values left.
                If MyTable.GetCellValue(1, MyColumn) IsNot Nothing Then Assert.Equal(CDbl(MyTable.GetCellValue(1, MyColumn)), MyValues(MyColumn - 1), 6)
            Next
        End Using
    End Sub

End Class
