Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' A query the cube cannot answer ends in the table's ExecutionError event, passed to the form
''' that hosts the table with the query's error, and the grid lays nothing out.
''' </summary>
Public Class QueryErrorTests

    Private Class HostForm
        Inherits Form
        Implements IPivotTableEvents

        Public ReadOnly Events As New List(Of PivotTableEvents)
        Public LastData As Object

        Public Sub OnPivotTableEvents(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, ByRef MyData As Object) Implements IPivotTableEvents.OnPivotTableEvents
            Events.Add(MyProperty)
            LastData = MyData
        End Sub

        Public ReadOnly Property PivotTable As PivotTable Implements IPivotTableEvents.PivotTable
            Get
                Return Nothing
            End Get
        End Property
    End Class

    <Fact>
    Public Sub AQueryTheCubeCannotAnswerIsReportedAsAnExecutionError()
        Using MyForm As New HostForm()
            Using MySample As New SamplePivotTable("SELECT {[Measures].[Profit]} ON COLUMNS FROM [Sales]", MyForm)
                Assert.Contains(PivotTableEvents.ExecutionError, MyForm.Events)
                Assert.DoesNotContain(PivotTableEvents.DisplayedCellset, MyForm.Events)
                Assert.IsType(Of Cydalio.Common.ErrorInfo.ApplicationError)(MyForm.LastData)
                Assert.Equal(0, MySample.Table.Rows.Count)
            End Using
        End Using
    End Sub

End Class
