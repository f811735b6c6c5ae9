Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' Printing from the ribbon on the PDF printer that .ci/run sets up (CUPS with cups-pdf, a print lands in ~/PDF): the
''' Page Layout tab's margins and orientation reach Page Setup and the printed pages; a report with no printable panel
''' prints nothing.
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

    <Fact>
    Public Sub PrintPrintsThePreviewedPivotOnThePdfPrinterInLandscape()
        OpenPivotWithLayout()
        Dim MyFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim MyBefore As String() = If(Directory.Exists(MyFolder), Directory.GetFiles(MyFolder), New String() {})
        Dim MyDocument As C1.C1Preview.C1PrintDocument = Nothing
        Dim MyPrinted As Boolean = False
        ' The preview's Print button, then the print dialog's OK on the default (PDF) printer, then the preview closes.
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
                                         ElseIf MyPreview IsNot Nothing AndAlso MyDocument Is Nothing Then
                                             MyDocument = CType(CType(MyPreview, C1.Win.C1Preview.C1PrintPreviewDialog).Document, C1.C1Preview.C1PrintDocument)
                                             Dim MyPrint As ToolStripItem = MyPreview.Controls.OfType(Of ToolStrip)().First().Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Print")
                                             MyPreview.BeginInvoke(New MethodInvoker(Sub() MyPrint.PerformClick()))
                                         End If
                                     End Sub
            MyTimer.Start()
            Click("RBPrintPrint")
        End Using
        Assert.True(MyPrinted)
        Assert.True(MyDocument.PageLayouts.Default.PageSettings.Landscape)
        Assert.Equal(30.0, MyDocument.PageLayouts.Default.PageSettings.LeftMargin.ConvertUnit(C1.C1Preview.UnitTypeEnum.Mm), 0)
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
        Assert.Matches("/MediaBox \[0 0 84[12] 59[45]\]", MyText)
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
