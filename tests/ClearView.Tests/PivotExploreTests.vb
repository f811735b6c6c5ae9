Imports System.Linq
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Xunit

''' <summary>
''' Exploring a pivot from the window's ribbon once it shows data (the pivot of two measures by product category designed
''' from New Report Olap): Pivot Swap Axis puts the measures on the rows, and the history's Previous and Next go back
''' to the first layout and forth to the swapped one, their buttons enabled as the history allows.
''' </summary>
Public Class PivotExploreTests
    Inherits CubeWindowTests

    Private Function Cells() As String()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Return Enumerable.Range(0, MyTable.Rows.Count).Select(Function(r) String.Join("|", Enumerable.Range(0, MyTable.Cols.Count).Select(Function(c) CStr(MyTable(r, c))))).ToArray()
    End Function

    Private Sub Click(ByVal MyName As String)
        Dim MyButton As RibbonButton = CType(Member(mvarWindow, MyName), RibbonButton)
        Assert.True(MyButton.Enabled, MyName)
        MyButton.PerformClick()
        Wait()
    End Sub

    <Fact>
    Public Sub SwapAxisAndTheHistoryChangeTheGrid()
        Try
            DesignSamplePivot()
            Dim MyFirst As String() = Cells()
            Assert.Contains("Bikes|92,100.00|68", MyFirst)

            Click("RBPivotSwapAxis")
            Assert.Contains("Sales Amount|92,100.00|1,821.00|1,250.00", Cells())
            Click("RBHistoryPrevious")
            Assert.Equal(MyFirst, Cells())
            Assert.False(CType(Member(mvarWindow, "RBHistoryPrevious"), RibbonButton).Enabled)
            Click("RBHistoryNext")
            Assert.Contains("Sales Amount|92,100.00|1,821.00|1,250.00", Cells())
        Finally
            Unregister()
        End Try
    End Sub

End Class
