Imports System.Linq
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The Icon Sets menu's View opens the selected cell's measure's icon set rules (DialogIconSetRules, a fifth of 0 to 100
''' percent to each of its five rules); Accept gives each of the measure's cells the icon of its rule, and None takes
''' the icons off.
''' </summary>
Public Class IconSetRulesTests
    Inherits SampleWindowTests

    <Fact>
    Public Sub AcceptedRulesGiveTheMeasuresCellsTheirIconsAndNoneTakesThemOff()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity], [Measures].[Sales Amount]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Dim MyRows As Integer() = Enumerable.Range(MyTable.Rows.Fixed, MyTable.Rows.Count - MyTable.Rows.Fixed).ToArray()
        Dim MyAmount As Integer = MyTable.Cols.Fixed + 1
        MyTable.Select(MyTable.Rows.Fixed, MyAmount)
        Dim MyMeasure As PivotMeasure = CType(MyTable.SelectedObject, PivotMeasure)
        Dim MyTimer As New Timer With {.Interval = 100}
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyDialog As DialogIconSetRules = Application.OpenForms.OfType(Of DialogIconSetRules)().FirstOrDefault(Function(f) f.Visible)
                                     If MyDialog Is Nothing Then Return
                                     MyTimer.Stop()
                                     FindAll(Of C1StatusBar)(MyDialog).Single().RightPaneItems.OfType(Of RibbonButton)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
                                 End Sub
        MyTimer.Start()

        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBIconSetsView").PerformClick()
        MyTimer.Dispose()

        Assert.Equal({0.0, 20, 40, 60, 80}, MyMeasure.IconSetFormatting.IconSetFormattingRules.Select(Function(r) r.Value1).ToArray())
        Assert.All(MyRows, Sub(r) Assert.NotNull(MyTable.GetCellImage(r, MyAmount)))
        Assert.All(MyRows, Sub(r) Assert.Null(MyTable.GetCellImage(r, MyAmount - 1)))

        WindowRibbon.Item(Of RibbonToggleButton)(mvarWindow, "RBIconSetsNone").PerformClick()

        Assert.All(MyRows, Sub(r) Assert.Null(MyTable.GetCellImage(r, MyAmount)))
    End Sub

End Class
