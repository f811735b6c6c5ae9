' Checks the 3D graph styles explorer, reached through the window after Quantity by category is
' charted from the Pivot Graph 3D menu. The first fact opens the explorer from the ribbon launcher
' and answers its colour dialog from a timer that watches the open forms. The second loads a style
' without any dialog by calling the explorer's private InitialiseStyles through reflection.
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The Graph 3D tab's settings launcher opens the 3D graph styles explorer on the chart's style: a back colour picked there
''' with its colour dialog (a swatch clicked) is the 3D graph's background, drawn again.
''' </summary>
Public Class Graph3DStylesTests
    Inherits SampleWindowTests

    <Fact>
    Public Sub ABackColourPickedInThe3DStylesExplorerDrawsTheGraphsBackground()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        WindowRibbon.Item(Of RibbonSplitButton)(mvarWindow, "RSBPivotGraph3D").Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Quantity").PerformClick()
        Dim MyGraph As Cydalio.Win.OLAP.PivotGraph3D = mvarWindow.PivotGraph3D
        Dim MyLauncher As Label = FindAll(Of Label)(FindAll(Of C1Ribbon)(mvarWindow).Single()).Single(Function(l) l.Text = "Graph 3D Settings")
        ' OnDoubleClick is protected, so reflection raises the launcher label's double-click as a
        ' user's would.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MyLauncher, New Object() {EventArgs.Empty})
        Dim MyButton As C1.Win.C1InputPanel.InputButton = FindAll(Of C1.Win.C1InputPanel.C1InputPanel)(mvarWindow.Graph3DStylesExplorer).SelectMany(Function(p) p.Items.OfType(Of C1.Win.C1InputPanel.InputButton)()).Single(Function(b) b.Name = "ButtonBackcolor1")
        Dim MyRedraws As Integer = 0
        AddHandler MyGraph.Chart3D.Invalidated, Sub() MyRedraws += 1
        ' The button's PerformClick does not return while the colour dialog stays open, so a timer
        ' polling every 100 ms answers the dialog from inside that wait.
        Dim MyTimer As New Timer With {.Interval = 100}
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     ' Only a visible form titled Color counts. Until one appears,
                                     ' each tick returns and the timer keeps polling.
                                     Dim MyDialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = "Color" AndAlso f.Visible)
                                     If MyDialog Is Nothing Then Return
                                     ' The timer stops first so the dialog is answered once only.
                                     MyTimer.Stop()
                                     ' Picks the swatch at (0, 15) in the dialog's base colour
                                     ' grid and clicks it through the protected OnClick before OK
                                     ' is pressed.
                                     Dim MySwatch As Control = MyDialog.Controls.Cast(Of Control)().Single(Function(c) c.GetType().Name = "BaseColorControl").Controls.Cast(Of Control)().Single(Function(c) c.Left = 0 AndAlso c.Top = 15)
                                     GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MySwatch, New Object() {EventArgs.Empty})
                                     FindAll(Of Button)(MyDialog).Single(Function(b) b.Text = "OK").PerformClick()
                                 End Sub
        MyTimer.Start()

        MyButton.PerformClick()
        ' The timer is disposed once PerformClick returns, by which point the dialog has closed.
        MyTimer.Dispose()

        ' The chart's back colour must be fully opaque and must equal the colour the button now
        ' shows.
        Assert.Equal(255, MyGraph.Chart3D.Style.BackColor.A)
        Assert.Equal(MyButton.BackColor.ToArgb(), MyGraph.Chart3D.Style.BackColor.ToArgb())
        Using MyImage As New Drawing.Bitmap(MyGraph.Width, MyGraph.Height)
            MyGraph.DrawToBitmap(MyImage, New Drawing.Rectangle(0, 0, MyGraph.Width, MyGraph.Height))
            ' Pixel (2, 2), near the corner, is read as the graph's background.
            Assert.Equal(MyButton.BackColor.ToArgb(), MyImage.GetPixel(2, 2).ToArgb())
        End Using
        ' Invalidated firing at least once shows the change was followed by a redraw.
        Assert.True(MyRedraws > 0)
    End Sub

    ''' <summary>The 3D graph styles explorer opened on the Axis style shows the chart area, which holds the 3D graph's axes, and loads its style.</summary>
    <Fact>
    Public Sub TheAxisStyleOpensTheChartAreaStyleInThe3DStylesExplorer()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        WindowRibbon.Item(Of RibbonSplitButton)(mvarWindow, "RSBPivotGraph3D").Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Quantity").PerformClick()
        Dim MyGraph As Cydalio.Win.OLAP.PivotGraph3D = mvarWindow.PivotGraph3D
        ' Khaki is set on the chart area before the explorer loads, so the back colour button
        ' showing Khaki proves the style was read from the chart area.
        MyGraph.ChartArea.Style.BackColor = Drawing.Color.Khaki

        ' InitialiseStyles is private, so reflection calls it with the graph and the Axis choice.
        GetType(Cydalio.ClearView.Graph3DStylesExplorer).GetMethod("InitialiseStyles", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(mvarWindow.Graph3DStylesExplorer, New Object() {MyGraph, Cydalio.ClearView.PivotGraphSelectedStyleEnum.Axis})

        Dim MyItems As C1.Win.C1InputPanel.InputComponent() = FindAll(Of C1.Win.C1InputPanel.C1InputPanel)(mvarWindow.Graph3DStylesExplorer).SelectMany(Function(p) p.Items.Cast(Of C1.Win.C1InputPanel.InputComponent)()).ToArray()
        ' The null-conditional gives Nothing when no area is selected, which fails the comparison
        ' instead of throwing.
        Assert.Equal("ChartArea", CType(MyItems.Single(Function(i) i.Name = "CboSelectedArea"), C1.Win.C1InputPanel.InputComboBox).SelectedItem?.Text)
        Assert.Equal(Drawing.Color.Khaki.ToArgb(), MyItems.Single(Function(i) i.Name = "ButtonBackcolor1").BackColor.ToArgb())
    End Sub

End Class
