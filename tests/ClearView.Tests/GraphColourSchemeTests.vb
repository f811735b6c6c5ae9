Imports System.Linq
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>The graph styles explorer, opened from the Graph tab's header Style... button, draws the graph in the colour scheme picked in it.</summary>
Public Class GraphColourSchemeTests
    Inherits SampleWindowTests

    <Fact>
    Public Sub TheStylesExplorersColourSchemeDrawsTheGraphInIt()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        WindowRibbon.Item(Of RibbonSplitButton)(mvarWindow, "RSBPivotGraph2D").Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Quantity").PerformClick()
        Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = mvarWindow.PivotGraph
        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBHeaderStyle").PerformClick()
        Dim MySchemes As C1.Win.C1InputPanel.InputComboBox = FindAll(Of C1.Win.C1InputPanel.C1InputPanel)(mvarWindow.Graph2DStylesExplorer).SelectMany(Function(p) p.Items.OfType(Of C1.Win.C1InputPanel.InputComboBox)()).Single(Function(c) c.Items.Count = [Enum].GetNames(GetType(C1.Win.C1Chart.ColorGeneration)).Length)
        Dim MyRedraws As Integer = 0
        AddHandler MyGraph.Invalidated, Sub() MyRedraws += 1

        MySchemes.SelectedIndex = C1.Win.C1Chart.ColorGeneration.Grayscale

        Assert.Equal(C1.Win.C1Chart.ColorGeneration.Grayscale, MyGraph.ColorGeneration)
        Assert.True(MyRedraws > 0)
        Using MyImage As Drawing.Bitmap = CType(MyGraph.GetImage(New Drawing.Size(300, 200)), Drawing.Bitmap)
            Dim MyColours As Drawing.Color() = (From x In Enumerable.Range(0, 300) From y In Enumerable.Range(0, 200) Select MyImage.GetPixel(x, y)).ToArray()
            Assert.DoesNotContain(MyColours, Function(c) Math.Max(Math.Abs(CInt(c.R) - c.G), Math.Abs(CInt(c.G) - c.B)) > 8)
        End Using
    End Sub

End Class
