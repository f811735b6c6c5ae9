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
''' the icons off; a new icon set takes the dialog's rules as they stand before any edit.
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
        AnswerRules(Sub(MyDialog) Accept(MyDialog))
        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBIconSetsView").PerformClick()

        Assert.Equal({0.0, 20, 40, 60, 80}, MyMeasure.IconSetFormatting.IconSetFormattingRules.Select(Function(r) r.Value1).ToArray())
        Assert.All(MyRows, Sub(r) Assert.NotNull(MyTable.GetCellImage(r, MyAmount)))
        Assert.All(MyRows, Sub(r) Assert.Null(MyTable.GetCellImage(r, MyAmount - 1)))

        WindowRibbon.Item(Of RibbonToggleButton)(mvarWindow, "RBIconSetsNone").PerformClick()

        Assert.All(MyRows, Sub(r) Assert.Null(MyTable.GetCellImage(r, MyAmount)))
    End Sub

    ''' <summary>The first rule's lower bound shows in its row of the dialog; typed as 10 percent, the two categories under it get no icon.</summary>
    <Fact>
    Public Sub ABoundTypedInTheRulesDecidesWhichCellsGetIcons()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        MyTable.Select(MyTable.Rows.Fixed, MyTable.Cols.Fixed)
        Dim MyShown As Boolean = False
        AnswerRules(Sub(MyDialog)
                        Dim MyBox As NumericUpDown = FindAll(Of NumericUpDown)(FindAll(Of IconSetRuleSource)(MyDialog).OrderBy(Function(r) r.Top).First()).OrderBy(Function(b) b.Left).First()
                        MyShown = MyBox.Bottom <= MyBox.Parent.ClientSize.Height AndAlso MyBox.Right <= MyBox.Parent.ClientSize.Width
                        MyBox.Text = "10"
                        Accept(MyDialog)
                    End Sub)

        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBIconSetsView").PerformClick()

        Assert.True(MyShown)
        Assert.Equal(1, Enumerable.Range(MyTable.Rows.Fixed, MyTable.Rows.Count - MyTable.Rows.Fixed).Count(Function(r) MyTable.GetCellImage(r, MyTable.Cols.Fixed) IsNot Nothing))
    End Sub

    ''' <summary>Icon Sets Series on a measure with no icon set: it takes the five bands the rules dialog shows, and each of the measure's cells gets its band's icon.</summary>
    <Fact>
    Public Sub ANewIconSetTakesTheDialogsBandsAndMarksEachCell()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        MyTable.Select(MyTable.Rows.Fixed, MyTable.Cols.Fixed)
        Dim MyMeasure As PivotMeasure = CType(MyTable.SelectedObject, PivotMeasure)
        WindowRibbon.Item(Of RibbonToggleButton)(mvarWindow, "RBIconSetsSeries").PerformClick()

        Assert.Equal({"0-20", "20-40", "40-60", "60-80", "80-100"}, MyMeasure.IconSetFormatting.IconSetFormattingRules.Select(Function(r) r.Value1 & "-" & r.Value2).ToArray())
        Assert.All(Enumerable.Range(MyTable.Rows.Fixed, MyTable.Rows.Count - MyTable.Rows.Fixed), Sub(r) Assert.NotNull(MyTable.GetCellImage(r, MyTable.Cols.Fixed)))
    End Sub

    ''' <summary>Runs MyWork on the icon set rules dialog once a click has opened it.</summary>
    Private Shared Sub AnswerRules(ByVal MyWork As Action(Of DialogIconSetRules))
        Dim MyTimer As New Timer With {.Interval = 100}
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyDialog As DialogIconSetRules = Application.OpenForms.OfType(Of DialogIconSetRules)().FirstOrDefault(Function(f) f.Visible)
                                     If MyDialog Is Nothing Then Return
                                     MyTimer.Stop()
                                     MyWork(MyDialog)
                                 End Sub
        mvarAnswers.Add(MyTimer)
        MyTimer.Start()
    End Sub

    Private Shared Sub Accept(ByVal MyDialog As DialogIconSetRules)
        FindAll(Of C1StatusBar)(MyDialog).Single().RightPaneItems.OfType(Of RibbonButton)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
    End Sub

End Class
