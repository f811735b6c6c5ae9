Imports System.Drawing
Imports System.Linq
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' A measure's new distribution shows its colours in the Distribution tab's pickers, and Run shades its ranges from the
''' low area colour through the reference colour to the high area colour, with fewer ranges than the segments
''' chosen where the measure has few values (three categories).
''' </summary>
Public Class DistributionColourTests
    Inherits SampleWindowTests

    <Fact>
    Public Sub RunShadesTheHighestRangeInTheHighAreaColour()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        DistributionRibbonTests.ChooseTheMeasureInItsDialog(WindowRibbon.Item(Of RibbonSplitButton)(mvarWindow, "RBDistributionSelected"))

        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBDistributionRun").PerformClick()

        Dim MyAnalysis As IDistributionAnalysis = mvarWindow.DistributionAnalysis
        Assert.Equal(Color.SteelBlue.ToArgb(), WindowRibbon.Item(Of RibbonColorPicker)(mvarWindow, "RCPLowAreaColor").Color.ToArgb())
        Assert.Equal(Color.Red.ToArgb(), WindowRibbon.Item(Of RibbonColorPicker)(mvarWindow, "RCPHighAreaColor").Color.ToArgb())
        Assert.Equal(Color.Red.ToArgb(), MyAnalysis.Ranges(MyAnalysis.Ranges.Count - 1).BackColor.ToArgb())
        Dim MyHighest As Integer = Enumerable.Range(MyTable.Rows.Fixed, MyTable.Rows.Count - MyTable.Rows.Fixed).OrderBy(Function(r) CDbl(MyTable.GetCellValue(r, MyTable.Cols.Fixed))).Last()
        Assert.Equal(Color.Red.ToArgb(), MyTable.GetCellStyle(MyHighest, MyTable.Cols.Fixed).BackColor.ToArgb())
    End Sub

End Class
