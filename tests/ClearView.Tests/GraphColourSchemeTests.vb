' Checks that a colour scheme chosen in two different places reaches the drawn 2D graph. Each fact
' charts Quantity by category and renders the graph with GetImage at 300 by 200, then scans every
' pixel. The first fact sets the scheme directly in the styles explorer. The second answers the
' Graph Options scheme dialog from a timer, because the button that opens it returns only once the
' dialog has closed.
Imports System.Linq
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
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
        ' The scheme combo box is recognised by having exactly one item per ColorGeneration name.
        Dim MySchemes As C1.Win.C1InputPanel.InputComboBox = FindAll(Of C1.Win.C1InputPanel.C1InputPanel)(mvarWindow.Graph2DStylesExplorer).SelectMany(Function(p) p.Items.OfType(Of C1.Win.C1InputPanel.InputComboBox)()).Single(Function(c) c.Items.Count = [Enum].GetNames(GetType(C1.Win.C1Chart.ColorGeneration)).Length)
        Dim MyRedraws As Integer = 0
        AddHandler MyGraph.Invalidated, Sub() MyRedraws += 1

        ' Sets SelectedIndex to the Grayscale enum value, which assumes the items follow the
        ' enum's order.
        MySchemes.SelectedIndex = C1.Win.C1Chart.ColorGeneration.Grayscale

        Assert.Equal(C1.Win.C1Chart.ColorGeneration.Grayscale, MyGraph.ColorGeneration)
        Assert.True(MyRedraws > 0)
        ' Renders the graph off screen at a fixed size, so the scan does not depend on the panel's
        ' size.
        Using MyImage As Drawing.Bitmap = CType(MyGraph.GetImage(New Drawing.Size(300, 200)), Drawing.Bitmap)
            Dim MyColours As Drawing.Color() = (From x In Enumerable.Range(0, 300) From y In Enumerable.Range(0, 200) Select MyImage.GetPixel(x, y)).ToArray()
            ' A grey pixel has near-equal channels, so no pixel may have R and G, or G and B, more
            ' than 8 apart. A pixel of (120, 130, 125) fails, while (128, 130, 126) passes.
            Assert.DoesNotContain(MyColours, Function(c) Math.Max(Math.Abs(CInt(c.R) - c.G), Math.Abs(CInt(c.G) - c.B)) > 8)
        End Using
    End Sub

    ''' <summary>The Graph tab's Graph Options opens the available graph colour schemes; Dark ambient, accepted, draws the graph's series in its colours.</summary>
    <Fact>
    Public Sub TheSchemePickedInGraphOptionsColoursTheGraph()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        WindowRibbon.Item(Of RibbonSplitButton)(mvarWindow, "RSBPivotGraph2D").Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Quantity").PerformClick()
        Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = mvarWindow.PivotGraph
        Dim MyTimer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyDialog As DialogLoadGraphColorSchema = Windows.Forms.Application.OpenForms.OfType(Of DialogLoadGraphColorSchema)().FirstOrDefault(Function(f) f.Visible)
                                     If MyDialog Is Nothing Then Return
                                     MyTimer.Stop()
                                     Dim MyList As Windows.Forms.ListView = FindAll(Of Windows.Forms.ListView)(MyDialog).Single()
                                     Dim MyItem As Drawing.Rectangle = MyList.Items.Cast(Of Windows.Forms.ListViewItem)().Single(Function(i) i.Text = "Dark ambient").Bounds
                                     ' Raises OnMouseDown through reflection at a point 5 pixels
                                     ' inside the Dark ambient item's bounds, as a left click
                                     ' there would, before OK in the dialog's status bar accepts.
                                     GetType(Windows.Forms.Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(MyList, {New Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, MyItem.X + 5, MyItem.Y + 5, 0)})
                                     FindAll(Of C1StatusBar)(MyDialog).Single().RightPaneItems.OfType(Of RibbonButton)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
                                 End Sub
        mvarAnswers.Add(MyTimer)
        MyTimer.Start()

        ' This returns only after the timer's handler has pressed OK.
        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBGraphOptions").PerformClick()

        Using MyImage As Drawing.Bitmap = CType(MyGraph.GetImage(New Drawing.Size(300, 200)), Drawing.Bitmap)
            Dim MyColours As Integer() = (From x In Enumerable.Range(0, 300) From y In Enumerable.Range(0, 200) Select MyImage.GetPixel(x, y).ToArgb()).ToArray()
            ' Light red (255, 128, 128) and yellow are taken as two of the scheme's series
            ' colours, and each must appear on some pixel.
            Assert.Contains(Drawing.Color.FromArgb(255, 128, 128).ToArgb(), MyColours)
            Assert.Contains(Drawing.Color.Yellow.ToArgb(), MyColours)
        End Using
    End Sub

End Class
