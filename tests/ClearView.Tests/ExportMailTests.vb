Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.Win.Controls
Imports Xunit

''' <summary>
''' The dashboard of a pivot and a rank analysis exported from the ribbon: Export to Excel writes each grid panel's cells
''' on a sheet of its own, into the file picked in its Save As dialog or, with "Save as Excel without asking", into the
''' workspace's Excel folder; Send as Excel hands the workbook to the mail client, whose stand-in writes the message with
''' the workbook attached; Send native does the same with the report file once the report is saved. A document without
''' a grid panel writes and mails nothing.
''' </summary>
Public Class ExportMailTests
    Inherits DashboardWindowTests

    Private Shared Function Text(ByVal MyGrid As C1.Win.C1FlexGrid.C1FlexGrid) As String()
        Return Enumerable.Range(0, MyGrid.Rows.Count).SelectMany(Function(r) Enumerable.Range(0, MyGrid.Cols.Count).Select(Function(c) Convert.ToString(MyGrid(r, c)))).ToArray()
    End Function

    Private Shared Function Text(ByVal MySheet As NPOI.SS.UserModel.ISheet, ByVal MyRows As Integer, ByVal MyCols As Integer) As String()
        Return Enumerable.Range(0, MyRows).SelectMany(Function(r) Enumerable.Range(0, MyCols).Select(Function(c) If(MySheet.GetRow(r)?.GetCell(c) Is Nothing, "", MySheet.GetRow(r).GetCell(c).ToString()))).ToArray()
    End Function

    ''' <summary>The book in the file holds a sheet per grid, named after its panel, with the grid's cells.</summary>
    Private Shared Sub AssertBook(ByVal MyFile As String, ByVal MyGrids As List(Of C1.Win.C1FlexGrid.C1FlexGrid))
        Using MyStream As FileStream = File.OpenRead(MyFile)
            Dim MyBook As New NPOI.HSSF.UserModel.HSSFWorkbook(MyStream)
            Assert.Equal(New String() {"Panel 1", "Panel 2"}, Enumerable.Range(0, MyBook.NumberOfSheets).Select(Function(i) MyBook.GetSheetName(i)))
            For i As Integer = 0 To 1
                Assert.Equal(Text(MyGrids(i)), Text(MyBook.GetSheetAt(i), MyGrids(i).Rows.Count, MyGrids(i).Cols.Count))
            Next
        End Using
    End Sub

    ''' <summary>Checks or unchecks "Save as Excel without asking" (the window's SaveAsExcel) as a click on it does.</summary>
    Private Sub ClickSaveAsExcelWithoutAsking()
        CType(Member(RibbonItem("mnuSaveAsExcel"), "StripItem"), ToolStripItem).PerformClick()
    End Sub

    ''' <summary>The caption of the program's messages (Application.ProductName, read by Mono from the calling assembly).</summary>
    Private Shared ReadOnly Caption As String = CType(GetType(Cydalio.ClearView.PowerPanels).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyProductAttribute), False)(0), Reflection.AssemblyProductAttribute).Product

    ''' <summary>The file Export to Excel writes without asking: the document's name in the workspace's Excel folder.</summary>
    Private Function DirectFile() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PowerPanels", "Excel", CType(mvarWindow.CurrentDocument, Control).Text & ".xls")
    End Function

    <Fact>
    Public Sub ExportToExcelWritesEveryGridPanelsCells()
        PasteIntoDashboard()
        Dim MyGrids As List(Of C1.Win.C1FlexGrid.C1FlexGrid) = Panels().Select(Function(p) CType(p.Controls(0), C1.Win.C1FlexGrid.C1FlexGrid)).ToList()
        Dim MyPicked As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".xls")
        WithDialog(Of Form)(Sub() Click("RBSaveAsExcel"), Sub(d)
                                                              Assert.Equal({"Excel 97-2003 Workbook (*.xls)", "Excel Workbook (*.xlsx)"}, FindAll(Of ComboBox)(d).Single(Function(c) c.Text.StartsWith("Excel")).Items.Cast(Of Object)().Select(Function(i) i.ToString()))
                                                              FindAll(Of ComboBox)(d).Single(Function(c) c.Text.EndsWith(".xls")).Text = MyPicked
                                                              FindAll(Of Button)(d).Single(Function(b) b.Text = "Save").PerformClick()
                                                          End Sub)
        Try
            AssertBook(MyPicked, MyGrids)
        Finally
            File.Delete(MyPicked)
        End Try

        ' Without asking the book goes into the workspace and is opened: no program opens it here, which Mono says.
        ClickSaveAsExcelWithoutAsking()
        Assert.True(mvarWindow.SaveAsExcel)
        File.Delete(DirectFile())
        Try
            ClickAndAnswer("RBSaveAsExcel", Caption, "OK")
            AssertBook(DirectFile(), MyGrids)
        Finally
            ClickSaveAsExcelWithoutAsking()
        End Try
    End Sub

    ''' <summary>A pivot's row headers that read as numbers (its years) are written as its other headers are, not left empty.</summary>
    <Fact>
    Public Sub ExportToExcelWritesAPivotsYearHeaders()
        Dim MySource As Cydalio.Solutions.DataSource = SampleSource()
        ExecuteReport(MySource, New Cydalio.Olap.Data.PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Dim MyPicked As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".xls")
        WithDialog(Of Form)(Sub() Click("RBSaveAsExcel"), Sub(d)
                                                              FindAll(Of ComboBox)(d).Single(Function(c) c.Text.EndsWith(".xls")).Text = MyPicked
                                                              FindAll(Of Button)(d).Single(Function(b) b.Text = "Save").PerformClick()
                                                          End Sub)
        Try
            Using MyStream As FileStream = File.OpenRead(MyPicked)
                Dim MySheet As NPOI.SS.UserModel.ISheet = New NPOI.HSSF.UserModel.HSSFWorkbook(MyStream).GetSheetAt(0)
                Assert.Contains("2023", Text(MyTable))
                Assert.Equal(Text(MyTable), Text(MySheet, MyTable.Rows.Count, MyTable.Cols.Count))
            End Using
        Finally
            File.Delete(MyPicked)
        End Try
    End Sub

    <Fact>
    Public Sub SendAsExcelWritesTheMessageWithTheWorkbookAttached()
        PasteIntoDashboard()
        Dim MyName As String = CType(mvarWindow.CurrentDocument, Control).Text & ".xls"
        Dim MyMessage As String = Path.Combine(Outlook.MailItem.Folder, MyName & ".eml")
        File.Delete(MyMessage)
        Click("RBSendMailExcel")
        Try
            Dim MyText As String = File.ReadAllText(MyMessage)
            Assert.Contains("Subject: " & MyName, MyText)
            Dim MyPart As String = MyText.Substring(MyText.IndexOf("filename=""" & MyName & """"))
            MyPart = MyPart.Substring(MyPart.IndexOf(vbCrLf & vbCrLf) + 4)
            Dim MyAttached As Byte() = Convert.FromBase64String(MyPart.Substring(0, MyPart.IndexOf("--")))
            Assert.Equal(File.ReadAllBytes(Path.Combine(Path.GetTempPath(), MyName)), MyAttached)
        Finally
            File.Delete(MyMessage)
        End Try
    End Sub

    <Fact>
    Public Sub SendNativeWritesTheMessageWithTheSavedReportAttached()
        Dim MySource As Cydalio.Solutions.DataSource = SampleSource()
        ExecuteReport(MySource, New Cydalio.Olap.Data.PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS FROM [Sales]"))
        Dim MyReports As Cydalio.Solutions.SolutionFolder = MySource.Solution.Reports
        Dim MyFile As Cydalio.Solutions.SolutionFile = MyReports.GetQueryFile(Path.Combine(MyReports.DisplayLocation, "Mailed.Cydalio"))
        mvarWindow.CurrentDocument.Save(MyFile)
        Dim MyMessage As String = Path.Combine(Outlook.MailItem.Folder, "Mailed.Cydalio.eml")
        File.Delete(MyMessage)
        Click("RBSendMailNative")
        Try
            Assert.Contains("Content-Disposition: attachment; filename=""Mailed.Cydalio""", File.ReadAllText(MyMessage))
        Finally
            File.Delete(MyMessage)
        End Try
    End Sub

    <Fact>
    Public Sub ADashboardWithoutGridsExportsAndMailsNothing()
        mvarWindow.Show()
        Click("RSBNewDashboard")
        Dim MyName As String = CType(mvarWindow.CurrentDocument, Control).Text & ".xls"
        Dim MyMessage As String = Path.Combine(Outlook.MailItem.Folder, MyName & ".eml")
        File.Delete(Path.Combine(Path.GetTempPath(), MyName))
        File.Delete(DirectFile())
        File.Delete(MyMessage)
        ClickSaveAsExcelWithoutAsking()
        Try
            ClickAndAnswer("RBSaveAsExcel", Caption, "OK")
        Finally
            ClickSaveAsExcelWithoutAsking()
        End Try
        Click("RBSendMailExcel")
        Assert.False(File.Exists(DirectFile()))
        Assert.False(File.Exists(Path.Combine(Path.GetTempPath(), MyName)))
        Assert.False(File.Exists(MyMessage))
    End Sub

End Class
