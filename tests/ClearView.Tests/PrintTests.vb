Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' Printing from the ribbon on the PDF printer that .ci/run sets up (CUPS with cups-pdf, a print lands in ~/PDF): the
''' Page Layout tab's margins and orientation reach Page Setup and the printed pages, a dashboard's pages take the orientation
''' and paper picked there; a report with no printable panel prints nothing.
''' </summary>
Public Class PrintTests
    Inherits DashboardWindowTests

    Private Sub OpenPivotWithLayout()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        For Each MyName As String In New String() {"RNBMarginsTop", "RNBMarginsLeft", "RNBMarginsRight", "RNBMarginsBottom"}
            CType(RibbonItem(MyName), C1.Win.C1Ribbon.RibbonNumericBox).Value = 30
        Next
        Click("RBLandscape")
    End Sub

    <Fact>
    Public Sub PageSetupTakesTheMarginsAndOrientationOfThePageLayoutTab()
        OpenPivotWithLayout()
        ClickAndAnswer("RBPageSetup", "Page Setup", "OK")
        Assert.True(mvarWindow.CVPageSettings.Landscape)
        Assert.Equal(118, mvarWindow.CVPageSettings.Margins.Left)
        Assert.Equal(30D, CType(RibbonItem("RNBMarginsTop"), C1.Win.C1Ribbon.RibbonNumericBox).Value)
    End Sub

    ''' <summary>
    ''' Print from the ribbon, the preview's Print button, then the print dialog's OK on the default (PDF) printer; gives
    ''' the previewed document and the text of the PDF printed.
    ''' </summary>
    Private Function PrintToPdf(ByRef MyDocument As Drawing.Printing.PrintDocument) As String
        Dim MyFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim MyBefore As String() = If(Directory.Exists(MyFolder), Directory.GetFiles(MyFolder), New String() {})
        Dim MyPreviewed As Drawing.Printing.PrintDocument = Nothing
        Dim MyPrinted As Boolean = False
        Using MyTimer As New Timer With {.Interval = 300}
            AddHandler MyTimer.Tick, Sub()
                                         Dim MyForms As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
                                         Dim MyDialog As Form = MyForms.FirstOrDefault(Function(f) f.Text = "Print")
                                         Dim MyPreview As Form = MyForms.FirstOrDefault(Function(f) f.Text = "Print Preview")
                                         If MyDialog IsNot Nothing Then
                                             MyPrinted = True
                                             MyDialog.BeginInvoke(New MethodInvoker(Sub() FindAll(Of Button)(MyDialog).First(Function(b) b.Text = "OK").PerformClick()))
                                         ElseIf MyPreview IsNot Nothing AndAlso MyPrinted Then
                                             MyTimer.Stop()
                                             MyPreview.Close()
                                         ElseIf MyPreview IsNot Nothing AndAlso MyPreviewed Is Nothing Then
                                             MyPreviewed = CType(MyPreview, C1.Win.C1Preview.C1PrintPreviewDialog).Document
                                             Dim MyPrint As ToolStripItem = MyPreview.Controls.OfType(Of ToolStrip)().First().Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Print")
                                             MyPreview.BeginInvoke(New MethodInvoker(Sub() MyPrint.PerformClick()))
                                         End If
                                     End Sub
            MyTimer.Start()
            Click("RBPrintPrint")
        End Using
        Assert.True(MyPrinted)
        MyDocument = MyPreviewed
        Dim MyPdf As String = Nothing
        For i As Integer = 1 To 60
            Threading.Thread.Sleep(500)
            MyPdf = If(Directory.Exists(MyFolder), Directory.GetFiles(MyFolder).Except(MyBefore).FirstOrDefault(), Nothing)
            If MyPdf IsNot Nothing AndAlso New FileInfo(MyPdf).Length > 0 Then Exit For
        Next
        Assert.NotNull(MyPdf)
        Threading.Thread.Sleep(500)
        Dim MyText As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(MyPdf))
        File.Delete(MyPdf)
        Return MyText
    End Function

    <Fact>
    Public Sub PrintPrintsThePreviewedPivotOnThePdfPrinterInLandscape()
        OpenPivotWithLayout()
        Dim MyDocument As Drawing.Printing.PrintDocument = Nothing
        Dim MyText As String = PrintToPdf(MyDocument)
        Dim MySettings As C1.C1Preview.C1PageSettings = CType(MyDocument, C1.C1Preview.C1PrintDocument).PageLayouts.Default.PageSettings
        Assert.True(MySettings.Landscape)
        Assert.Equal(30.0, MySettings.LeftMargin.ConvertUnit(C1.C1Preview.UnitTypeEnum.Mm), 0)
        Assert.Matches("/MediaBox \[0 0 84[12] 59[45]\]", MyText)
    End Sub

    <Fact>
    Public Sub PrintOfADashboardPrintsEachPageInLandscapeOnThePaperPicked()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Click("RBCopyPanel")
        Click("RSBNewDashboard")
        HeaderMenu(Panels()(0), "MenuPastePanel")
        HeaderMenu(Panels()(1), "MenuPastePanel")
        Click("RBLandscape")
        ' The Page Layout tab's Paper Size menu: a click on US Letter.
        Dim MyPaper As C1.Win.C1Ribbon.RibbonItem = CType(RibbonItem("RMPaperSize"), C1.Win.C1Ribbon.RibbonMenu).Items.OfType(Of C1.Win.C1Ribbon.RibbonToggleGroup)().Single().Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) i.Text = "US Letter")
        CType(GetType(C1.Win.C1Ribbon.RibbonItem).GetField("StripItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MyPaper), ToolStripItem).PerformClick()
        Dim MyDocument As Drawing.Printing.PrintDocument = Nothing
        Dim MyPages As String() = Text.RegularExpressions.Regex.Matches(PrintToPdf(MyDocument), "/MediaBox \[[^\]]*\]").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Value).ToArray()
        Assert.IsType(Of C1.C1Preview.C1MultiDocument)(MyDocument)
        Assert.NotEmpty(MyPages)
        Assert.All(MyPages, Sub(MyPage) Assert.Equal("/MediaBox [0 0 792 612]", MyPage))
    End Sub

    <Fact>
    Public Sub PrintOfADashboardWithoutPrintablePanelsShowsNoPreview()
        mvarWindow.Show()
        Click("RSBNewDashboard")
        Dim MyPreviewed As Boolean = False
        Using MyTimer As New Timer With {.Interval = 200}
            AddHandler MyTimer.Tick, Sub()
                                         Dim MyPreview As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = "Print Preview")
                                         If MyPreview IsNot Nothing Then
                                             MyPreviewed = True
                                             MyPreview.Close()
                                         End If
                                     End Sub
            MyTimer.Start()
            Click("RBPrintPrint")
        End Using
        Assert.False(MyPreviewed)
    End Sub

End Class
