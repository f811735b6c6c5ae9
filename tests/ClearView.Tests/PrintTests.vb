' Drives printing from the window's ribbon with Windows Forms timers, whose ticks keep coming
' while the modal Print Preview and Print dialogs run their own message loops. Each helper starts
' its timer before clicking a ribbon item. The timer finds the open forms by caption, takes what
' the test needs and closes them so the click can return. PrintToPdf joins the raw PDF text with
' the strings its pages show, as ShownText extracts them, so one string answers asserts on both
' page boxes and printed words. Most tests first run an MDX pivot report through the base class's
' ExecuteReport and wait for it.
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' Printing from the ribbon on the PDF printer that .ci/run sets up (CUPS with cups-pdf, a print lands in ~/PDF): the
''' Page Layout tab's margins and orientation reach Page Setup and the printed pages, a dashboard's pages take the orientation
''' and paper picked there; a printed page carries its text, Print Document shows a dashboard's panels fitted to the page, and
''' a pivot's chart prints whole on its page and stays where it stood; a report with no printable panel prints nothing.
''' </summary>
Public Class PrintTests
    Inherits DashboardWindowTests

    Private Sub OpenPivotWithLayout()
        Dim MySource As DataSource = SampleSource()
        ' The query puts one measure on the columns and each product on the rows, so the grid has
        ' printable text such as product names.
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        ' All four margin boxes get the same value, so later asserts can find the margin boxes by
        ' that value alone.
        For Each MyName As String In New String() {"RNBMarginsTop", "RNBMarginsLeft", "RNBMarginsRight", "RNBMarginsBottom"}
            CType(RibbonItem(MyName), C1.Win.C1Ribbon.RibbonNumericBox).Value = 30
        Next
        Click("RBLandscape")
    End Sub

    <Fact>
    Public Sub PageSetupTakesTheMarginsAndOrientationOfThePageLayoutTab()
        OpenPivotWithLayout()
        ' Page Setup is opened and confirmed with OK, so the asserts below check what the dialog
        ' read from the ribbon and gave back.
        ClickAndAnswer("RBPageSetup", "Page Setup", "OK")
        Assert.True(mvarWindow.CVPageSettings.Landscape)
        ' The margins are in hundredths of an inch: 30 mm is 30 / 25.4 = 1.181 inches, which
        ' truncates to 118.
        Assert.Equal(118, mvarWindow.CVPageSettings.Margins.Left)
        Assert.Equal(30D, CType(RibbonItem("RNBMarginsTop"), C1.Win.C1Ribbon.RibbonNumericBox).Value)
        Assert.Equal(Cursors.Default, mvarWindow.Cursor)
        ' the margin boxes show their value beside their spin buttons, the header and footer font sizes theirs beside their arrows
        Dim MyMargins As List(Of NumericUpDown) = FindAll(Of NumericUpDown)(mvarWindow).Where(Function(b) b.Value = 30).ToList()
        Assert.Equal(4, MyMargins.Count)
        ' The spin buttons are the one child of each box that is not a TextBox, so the value's
        ' drawn width must fit left of that child's Left edge.
        Assert.All(MyMargins, Sub(b) Assert.InRange(TextRenderer.MeasureText(b.Text, b.Font).Width, 1, b.Controls.Cast(Of Control)().Single(Function(c) TypeOf c IsNot TextBox).Left))
        Dim MySizes As List(Of ComboBox) = FindAll(Of ComboBox)(mvarWindow).Where(Function(b) b.Text = "8").ToList()
        ' The scroll bar width stands in for the drop-down arrow's width, so the text must fit in
        ' what is left.
        Assert.All(MySizes, Sub(b) Assert.InRange(TextRenderer.MeasureText(b.Text, b.Font).Width, 1, b.Width - SystemInformation.VerticalScrollBarWidth))
        ' At least two boxes, the header and footer font sizes, must show 8.
        Assert.True(MySizes.Count >= 2)
    End Sub

    ''' <summary>
    ''' Print from the ribbon, the preview's Print button, then the print dialog's OK on the default (PDF) printer; gives
    ''' the previewed document and the text of the PDF printed.
    ''' </summary>
    Private Function PrintToPdf(ByRef MyDocument As Drawing.Printing.PrintDocument) As String
        Dim MyFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' Files already in the folder are noted so that only a PDF made by this print is picked up
        ' below.
        Dim MyBefore As String() = If(Directory.Exists(MyFolder), Directory.GetFiles(MyFolder), New String() {})
        Dim MyPreviewed As Drawing.Printing.PrintDocument = Nothing
        Dim MyPrinted As Boolean = False
        Using MyTimer As New Timer With {.Interval = 300}
            ' The branches are checked in order. An open Print dialog gets its OK clicked. A
            ' preview seen after that is closed and the timer stopped. A preview seen first has
            ' its document kept and its Print button clicked.
            AddHandler MyTimer.Tick, Sub()
                                         Dim MyForms As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
                                         Dim MyDialog As Form = MyForms.FirstOrDefault(Function(f) f.Text = "Print")
                                         Dim MyPreview As Form = MyForms.FirstOrDefault(Function(f) f.Text = "Print Preview")
                                         If MyDialog IsNot Nothing Then
                                             MyPrinted = True
                                             ' BeginInvoke queues the click, so the modal dialog
                                             ' it leads to does not open inside this tick handler.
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
        ' Without the Print dialog ever showing, nothing reached the printer.
        Assert.True(MyPrinted)
        MyDocument = MyPreviewed
        Dim MyPdf As String = Nothing
        ' The loop polls up to 60 times at half-second steps, 30 seconds in all, for a new file
        ' that is no longer empty.
        For i As Integer = 1 To 60
            Threading.Thread.Sleep(500)
            MyPdf = If(Directory.Exists(MyFolder), Directory.GetFiles(MyFolder).Except(MyBefore).FirstOrDefault(), Nothing)
            If MyPdf IsNot Nothing AndAlso New FileInfo(MyPdf).Length > 0 Then Exit For
        Next
        Assert.NotNull(MyPdf)
        ' A file that has started to grow may still be being written, so the test waits a little
        ' more before reading it.
        Threading.Thread.Sleep(500)
        ' Code page 28591 (ISO-8859-1) maps each byte to one character, so binary stream data
        ' survives as text and can be turned back into the same bytes.
        Dim MyText As String = Text.Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(MyPdf))
        File.Delete(MyPdf)
        ' The raw text keeps PDF syntax such as /MediaBox for the asserts, and the appended shown
        ' text holds the words drawn on the pages.
        Return MyText & ShownText(MyText)
    End Function

    ''' <summary>The text a PDF's pages show: the strings of each text operator (Tj, TJ) in its deflated content streams.</summary>
    Private Shared Function ShownText(ByVal MyPdf As String) As String
        Dim MyShown As New Text.StringBuilder()
        ' Singleline lets the dot cross line breaks, and the lazy match stops each stream at its
        ' own endstream.
        For Each MyStream As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(MyPdf, "stream\r?\n(.*?)endstream", Text.RegularExpressions.RegexOptions.Singleline)
            Dim MyContent As String
            Try
                ' The first two bytes are skipped because FlateDecode data is zlib, whose two-byte
                ' header DeflateStream does not read.
                Using MyInflater As New IO.Compression.DeflateStream(New MemoryStream(Text.Encoding.GetEncoding(28591).GetBytes(MyStream.Groups(1).Value), 2, MyStream.Groups(1).Length - 2), IO.Compression.CompressionMode.Decompress), MyReader As New StreamReader(MyInflater, Text.Encoding.GetEncoding(28591))
                    MyContent = MyReader.ReadToEnd()
                End Using
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is InvalidDataException
                ' A stream that does not inflate, such as an image or an uncompressed stream, is
                ' skipped.
                Continue For
            End Try
            ' A string in parentheses before Tj, or an array before TJ, is one text operator.
            For Each MyShow As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(MyContent, "(\[[^\]]*\]|\([^)]*\))\s*T[jJ]")
                ' Only the parenthesised strings of a TJ array are kept and joined, so the kerning
                ' numbers between them drop out and a split word reads whole.
                MyShown.AppendLine(String.Concat(Text.RegularExpressions.Regex.Matches(MyShow.Groups(1).Value, "\(([^)]*)\)").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value)))
            Next
        Next
        Return MyShown.ToString()
    End Function

    ''' <summary>
    ''' Shows the Page Layout tab as a click on its header does and lets the window answer; fails, rather than hangs the run,
    ''' when the window stops answering (the tab's numeric boxes sized their tool strip hosts without end).
    ''' </summary>
    Private Sub ShowPageLayoutTab()
        Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single()
        Dim MyHung As Boolean = False
        ' a window that has not answered in 30 seconds is closed by a message the timer's thread queues for it
        Using MyWatch As New Threading.Timer(Sub() mvarWindow.BeginInvoke(New MethodInvoker(Sub()
                                                                                              MyHung = True
                                                                                              mvarWindow.Dispose()
                                                                                          End Sub)), Nothing, 30000, Threading.Timeout.Infinite)
            ' Selecting the tab by its name, RTPageLayout, builds its content the way a click on
            ' the tab header does.
            MyRibbon.SelectedTab = MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().Single(Function(t) t.Name = "RTPageLayout")
            Wait()
        End Using
        Assert.False(MyHung, "the window stopped answering on the Page Layout tab")
        Assert.Equal("Page Layout", MyRibbon.SelectedTab.Text)
    End Sub

    <Fact>
    Public Sub PrintPrintsThePreviewedPivotOnThePdfPrinterInLandscape()
        OpenPivotWithLayout()
        ShowPageLayoutTab()
        ' &p and &P are the page number and page count fields, checked below as "Page 1 of 1".
        CType(RibbonItem("RTBPrintFooter"), C1.Win.C1Ribbon.RibbonTextBox).Text = "Page &p of &P"
        Dim MyDocument As Drawing.Printing.PrintDocument = Nothing
        Dim MyText As String = PrintToPdf(MyDocument)
        ' The previewed document is taken as a C1PrintDocument, so its default page layout shows
        ' what the print used.
        Dim MySettings As C1.C1Preview.C1PageSettings = CType(MyDocument, C1.C1Preview.C1PrintDocument).PageLayouts.Default.PageSettings
        Assert.True(MySettings.Landscape)
        ' A precision of 0 compares the two values rounded to whole millimetres.
        Assert.Equal(30.0, MySettings.LeftMargin.ConvertUnit(C1.C1Preview.UnitTypeEnum.Mm), 0)
        ' Landscape A4 is 842 by 595 points. The pattern also accepts 841 and 594, allowing for
        ' rounding.
        Assert.Matches("/MediaBox \[0 0 84[12] 59[45]\]", MyText)
        ' the header, a product, the footer's page fields
        Assert.Contains("Header", MyText)
        Assert.Contains("Helmet", MyText)
        Assert.Contains("Page 1 of 1", MyText)
    End Sub

    <Fact>
    Public Sub PrintOfADashboardPrintsEachPageInLandscapeOnThePaperPicked()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Click("RBCopyPanel")
        Click("RSBNewDashboard")
        ' The copied panel is pasted into both panels of the new dashboard, so the dashboard has
        ' more than one printable panel.
        HeaderMenu(Panels()(0), "MenuPastePanel")
        HeaderMenu(Panels()(1), "MenuPastePanel")
        Click("RBLandscape")
        ' The Page Layout tab's Paper Size menu: a click on US Letter.
        Dim MyPaper As C1.Win.C1Ribbon.RibbonItem = CType(RibbonItem("RMPaperSize"), C1.Win.C1Ribbon.RibbonMenu).Items.OfType(Of C1.Win.C1Ribbon.RibbonToggleGroup)().Single().Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) i.Text = "US Letter")
        ' The item is clicked through its non-public StripItem field, the tool strip item behind
        ' it. This relies on that internal field keeping its name.
        CType(GetType(C1.Win.C1Ribbon.RibbonItem).GetField("StripItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MyPaper), ToolStripItem).PerformClick()
        Dim MyDocument As Drawing.Printing.PrintDocument = Nothing
        Dim MyPages As String() = Text.RegularExpressions.Regex.Matches(PrintToPdf(MyDocument), "/MediaBox \[[^\]]*\]").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Value).ToArray()
        ' A dashboard prints as a C1MultiDocument, one document for each of its panels.
        Assert.IsType(Of C1.C1Preview.C1MultiDocument)(MyDocument)
        Assert.NotEmpty(MyPages)
        ' US Letter is 8.5 by 11 inches. At 72 points an inch, landscape is 792 by 612, and every
        ' page must have that box.
        Assert.All(MyPages, Sub(MyPage) Assert.Equal("/MediaBox [0 0 792 612]", MyPage))
    End Sub

    ''' <summary>Clicks the ribbon item and gives the pages its preview shows, once shown, and the page's bottom margin (pixels).</summary>
    Private Function PreviewPages(ByVal MyName As String, ByRef MyMargin As Integer) As List(Of Drawing.Bitmap)
        Dim MyPages As List(Of Drawing.Bitmap) = Nothing
        Using MyTimer As New Timer With {.Interval = 200}
            AddHandler MyTimer.Tick, Sub()
                                         Dim MyPreview As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = "Print Preview")
                                         ' Once the pages are taken, later ticks before disposal
                                         ' leave the preview alone.
                                         If MyPreview Is Nothing OrElse MyPages IsNot Nothing Then Return
                                         MyPages = CType(MyPreview, C1.Win.C1Preview.C1PrintPreviewDialog).PreviewPane.Pages.Cast(Of Drawing.Bitmap)().ToList()
                                         MyPreview.Close()
                                     End Sub
            MyTimer.Start()
            Click(MyName)
        End Using
        Assert.NotNull(MyPages)
        ' Hundredths of an inch times 0.96 gives pixels at 96 per inch, taking the preview pages
        ' at that resolution. A one-inch margin of 100 gives 96 pixels.
        MyMargin = CInt(mvarWindow.CVPageSettings.Margins.Bottom * 0.96)
        Return MyPages
    End Function

    ''' <summary>Whether a page's rows from its bottom margin down are blank (white).</summary>
    Private Shared Function BottomMarginIsBlank(ByVal MyPage As Drawing.Bitmap, ByVal MyMargin As Integer) As Boolean
        ' The scan starts two rows below the margin line, so the content's last edge row is not
        ' counted. Every third column is sampled. If the margin is under two pixels, the loop does
        ' not run and the result is True.
        For y As Integer = MyPage.Height - MyMargin + 2 To MyPage.Height - 1
            For x As Integer = 0 To MyPage.Width - 1 Step 3
                If MyPage.GetPixel(x, y).ToArgb() <> Drawing.Color.White.ToArgb() Then Return False
            Next
        Next
        Return True
    End Function

    <Fact>
    Public Sub PrintDocumentOfADashboardShowsItsPanelsFittedToTheLandscapePage()
        Dim MySource As DataSource = SampleSource()
        ' Categories rather than products keep the grid small enough to fit on one page, which
        ' Single below requires.
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Click("RBCopyPanel")
        Click("RSBNewDashboard")
        HeaderMenu(Panels()(0), "MenuPastePanel")
        HeaderMenu(Panels()(1), "MenuPastePanel")
        Click("RBLandscape")
        Dim MyMargin As Integer
        Dim MyPage As Drawing.Bitmap = PreviewPages("RBPrintDocument", MyMargin).Single()
        ' the panels' headers and cells in the page's middle: a picture of the grouper alone is one colour
        Dim MyColours As New HashSet(Of Integer)
        ' The band from a quarter to half the page height is sampled every second row and column.
        ' More than ten colours shows headers and cells rather than a flat picture.
        For y As Integer = MyPage.Height \ 4 To MyPage.Height \ 2 Step 2
            For x As Integer = 0 To MyPage.Width - 1 Step 2
                MyColours.Add(MyPage.GetPixel(x, y).ToArgb())
            Next
        Next
        Assert.True(MyColours.Count > 10, MyColours.Count.ToString())
        Assert.True(BottomMarginIsBlank(MyPage, MyMargin))
        Assert.Equal(Cursors.Default, mvarWindow.Cursor)
    End Sub

    ''' <summary>The chart prints whole on its page, and stands where it stood in its panel after the print.</summary>
    <Fact>
    Public Sub PrintOfAPivotGraphShowsTheWholeChartOnItsPageAndLeavesItInPlace()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        CType(RibbonItem("RSBPivotGraph2D"), C1.Win.C1Ribbon.RibbonSplitButton).Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) i.Text = "Quantity").PerformClick()
        Wait()
        Dim MyChart As C1.Win.C1Chart.C1Chart = FindAll(Of C1.Win.C1Chart.C1Chart)(mvarWindow).Single()
        Dim MyBounds As Drawing.Rectangle = MyChart.Bounds
        Dim MyMargin As Integer
        Dim MyPages As List(Of Drawing.Bitmap) = PreviewPages("RBPrintPrint", MyMargin)
        ' The preview gives two pages, and the check on the second page's bottom margin shows the
        ' chart was not cut off at the bottom.
        Assert.Equal(2, MyPages.Count)
        Assert.True(BottomMarginIsBlank(MyPages(1), MyMargin))
        ' Equal bounds after the print show that the chart was not moved or resized by printing
        ' it.
        Assert.Equal(MyBounds, MyChart.Bounds)
    End Sub

    <Fact>
    Public Sub PrintOfADashboardWithoutPrintablePanelsShowsNoPreview()
        mvarWindow.Show()
        ' A new dashboard with no panel filled has nothing to print.
        Click("RSBNewDashboard")
        Dim MyPreviewed As Boolean = False
        Using MyTimer As New Timer With {.Interval = 200}
            ' Any preview that opens during the print is closed and recorded, so a wrong preview
            ' fails the test without leaving a modal form open.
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

    ''' <summary>Print of a report of a pivot and a segmentation previews both in one document, the segmentation as its picture.</summary>
    <Fact>
    Public Sub PrintOfAReportOfAPivotAndASegmentationPreviewsBoth()
        Dim MySource As DataSource = SampleSource()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        ' The source is registered with the solution's client before the report is executed.
        Assert.True(MySource.Solution.DataSourceClient.RegisterDatasource(MySource, MyError))
        Dim MyData As New Cydalio.BIAnalysis.Segmentation.SAData()
        ' The segmentation is set on one category member and one measure, looked up by unique name
        ' in the sample cube.
        MyData.MemberData.Add(New Cydalio.OlapParser.ParserObject(MySource.Cube.MemberFromUniqueName("[Product].[Product].[Category].&[Bikes]")))
        MyData.MeasureData.Add(New Cydalio.OlapParser.ParserObject(MySource.Cube.Measures("[Measures].[Sales Amount]")))
        MyData.DataSource = MySource
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MySource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        MyGroup.ReportPanelTypes.Add(New ReportPanelType(QueryTypeEnum.MDXQuery, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"), "PowerPanel 1") With {.DataSource = MySource})
        MyGroup.ReportPanelTypes.Add(New ReportPanelType(QueryTypeEnum.Segmentation, MyData, "PowerPanel 2", QueryUsageMode.Normal) With {.DataSource = MySource})
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        mvarWindow.Show()
        CType(mvarWindow, Cydalio.ClearView.IExecuteDocuments).Execute(MySheets, True)
        Wait()
        Dim MyDocument As C1.C1Preview.C1MultiDocument = Nothing
        Using MyTimer As New Timer With {.Interval = 200}
            AddHandler MyTimer.Tick, Sub()
                                         Dim MyPreview As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = "Print Preview")
                                         If MyPreview Is Nothing Then Return
                                         ' TryCast gives Nothing when the preview does not hold a
                                         ' C1MultiDocument, so the NotNull assert also checks the
                                         ' document's type.
                                         MyDocument = TryCast(CType(MyPreview, C1.Win.C1Preview.C1PrintPreviewDialog).Document, C1.C1Preview.C1MultiDocument)
                                         MyPreview.Close()
                                     End Sub
            MyTimer.Start()
            Click("RBPrintPrint")
        End Using
        Assert.NotNull(MyDocument)
        ' Two items means the pivot panel and the segmentation panel each became one document of
        ' the print.
        Assert.Equal(2, MyDocument.Items.Count)
    End Sub

End Class
