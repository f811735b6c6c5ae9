Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>The ribbon items of the main window, those inside menus, tool bars and toggle groups too, found by name.</summary>
Friend Module WindowRibbon

    Friend Function Item(Of T As RibbonItem)(ByVal MyWindow As PowerPanels, ByVal MyName As String) As T
        Dim MyPending As New Queue(Of RibbonItem)(SampleWindowTests.FindAll(Of C1Ribbon)(MyWindow).Single().Tabs.Cast(Of RibbonTab)().SelectMany(Function(b) b.Groups.Cast(Of RibbonGroup)()).SelectMany(Function(g) g.Items.Cast(Of RibbonItem)()))
        While MyPending.Count > 0
            Dim MyItem As RibbonItem = MyPending.Dequeue()
            If MyItem.Name = MyName Then Return CType(MyItem, T)
            If TypeOf MyItem Is RibbonItemContainer OrElse TypeOf MyItem Is RibbonDropDownBase Then
                For Each MyChild As RibbonItem In CType(MyItem, Object).Items
                    MyPending.Enqueue(MyChild)
                Next
            End If
        End While
        Throw New KeyNotFoundException(MyName)
    End Function

End Module

''' <summary>
''' The Show Comments button opens the comments explorer on the current report: what is typed there and saved with its
''' File menu's Save goes with the report into its report file and shows again when the report opens anew from the saved
''' file; New clears it.
''' </summary>
Public Class CommentExplorerTests
    Inherits CategoryPivotTests

    Private Shared Function Menu(ByVal MyExplorer As CommentExplorer, ByVal MyName As String) As ToolStripItem
        Return FindAll(Of MenuStrip)(MyExplorer).Single().Items.OfType(Of ToolStripMenuItem)().SelectMany(Function(m) m.DropDownItems.Cast(Of ToolStripItem)()).Single(Function(i) i.Name = MyName)
    End Function

    <Fact>
    Public Sub ACommentSavedInTheExplorerOpensAgainWithTheReport()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBShowComments").PerformClick()
        Dim MyExplorer As CommentExplorer = mvarWindow.CommentExplorer
        Assert.True(MyExplorer.Visible)
        FindAll(Of RichTextBox)(MyExplorer).Single().Text = "Bikes sell best"
        Menu(MyExplorer, "TSButtonSave").PerformClick()
        Dim MyReports As SolutionFolder = MySource.Solution.Reports
        Dim MyFile As SolutionFile = MyReports.GetQueryFile(Path.Combine(MyReports.DisplayLocation, "Comments.Cydalio"))
        mvarWindow.CurrentDocument.Save(MyFile)

        CType(mvarWindow, IExecuteDocuments).Execute(MyFile)
        Wait()
        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBShowComments").PerformClick()

        Assert.Equal("Bikes sell best", FindAll(Of RichTextBox)(MyExplorer).Single().Text.Trim())
        Menu(MyExplorer, "TSButtonNew").PerformClick()
        Menu(MyExplorer, "TSButtonSave").PerformClick()
        Assert.DoesNotContain("Bikes", mvarWindow.CurrentDocument.Comments)
    End Sub

    ''' <summary>
    ''' A comment saved through the explorer's work file, once that file is made, keeps its text (RichTextBox writes the
    ''' RTF file in ANSI, and it was read back as UTF-16: unreadable).
    ''' </summary>
    <Fact>
    Public Sub ACommentSavedThroughTheWorkFileKeepsItsText()
        Assert.EndsWith("CPComments.rtf", mvarWindow.CommentExplorer.CommentFile)
        FindAll(Of RichTextBox)(mvarWindow.CommentExplorer).Single().Text = "Bikes sell best"
        Dim MyComment As String = CStr(GetType(CommentExplorer).GetMethod("SaveAndGetComment", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(mvarWindow.CommentExplorer, Nothing))
        Assert.StartsWith("{\rtf", MyComment)
        Assert.Contains("Bikes sell best", MyComment)
    End Sub

    ''' <summary>Answers the window's next cell note dialog with this text and Accept.</summary>
    Private Shared Sub AnswerNote(ByVal MyText As String)
        Dim MyTimer As New Timer With {.Interval = 100}
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyDialog As DialogComments = Application.OpenForms.OfType(Of DialogComments)().FirstOrDefault(Function(f) f.Visible)
                                     If MyDialog Is Nothing Then Return
                                     MyTimer.Stop()
                                     FindAll(Of RichTextBox)(MyDialog).Single().Text = MyText
                                     FindAll(Of C1StatusBar)(MyDialog).Single().RightPaneItems.OfType(Of RibbonButton)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
                                 End Sub
        mvarAnswers.Add(MyTimer)
        MyTimer.Start()
    End Sub

    ''' <summary>
    ''' A note added from a cell's menu is listed in the explorer with its cell, edited from the list's menu, saved with the
    ''' report and listed again when it opens anew, its cell marked, and removed from the list's menu.
    ''' </summary>
    <Fact>
    Public Sub ACellNoteIsListedEditedKeptWithTheReportAndRemovedInTheExplorer()
        Dim MySource As DataSource = SampleSource()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = ExecuteCategoryPivot(False, MySource)
        Dim MyRow As Integer = MyTable.Rows.Fixed, MyCol As Integer = MyTable.Cols.Fixed
        Dim MyCell As String = CStr(MyTable(MyRow, 0)) & " - Sales Amount"
        AnswerNote("Check returns")
        RightClick(MyTable, MyRow, MyCol).Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "Add Cell note...").PerformClick()
        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBShowComments").PerformClick()
        Dim MyList As ListView = FindAll(Of ListView)(mvarWindow.CommentExplorer).Single()
        Assert.Equal({MyCell, "Check returns"}, MyList.Items.Cast(Of ListViewItem)().Single().SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(i) i.Text))

        MyList.Items(0).Selected = True
        AnswerNote("Recount")
        MyList.ContextMenuStrip.Items("MenuEditCellNote").PerformClick()
        Assert.Equal("Recount", MyList.Items.Cast(Of ListViewItem)().Single().SubItems(1).Text)

        Dim MyReports As SolutionFolder = MySource.Solution.Reports
        mvarWindow.CurrentDocument.Save(MyReports.GetQueryFile(Path.Combine(MyReports.DisplayLocation, "Notes.Cydalio")))
        CType(mvarWindow, IExecuteDocuments).Execute(New SolutionFolder(MySource.Solution, Nothing, MyReports.DisplayLocation).SolutionFiles.Single())
        Wait()
        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBShowComments").PerformClick()
        Assert.Equal({MyCell, "Recount"}, MyList.Items.Cast(Of ListViewItem)().Single().SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(i) i.Text))
        Assert.Equal("DataStyleCellNote", mvarWindow.PivotTable.GetCellStyle(MyRow, MyCol).Name)

        MyList.Items(0).Selected = True
        MyList.ContextMenuStrip.Items("MenuRemoveCellNote").PerformClick()
        Assert.Empty(MyList.Items)
        Assert.Empty(mvarWindow.PivotTable.PivotData.PivotCellNotes)
        Assert.Equal("DataStyle", mvarWindow.PivotTable.GetCellStyle(MyRow, MyCol).Name)
    End Sub

    ''' <summary>
    ''' Once Pivot Graph 3D has charted a measure, a real right-click on a cell and on Add Cell note... still open
    ''' the note dialog and keep its note (the graph had left the sheet's current event, which the window's pivot tables wait
    ''' for, at SmartPanelExecuted).
    ''' </summary>
    <Fact>
    Public Sub ACellNoteIsAddedAfterAPivotGraph3D()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = ExecuteCategoryPivot(False)
        WindowRibbon.Item(Of RibbonSplitButton)(mvarWindow, "RSBPivotGraph3D").Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = "Sales Amount").PerformClick()
        Assert.NotNull(mvarWindow.PivotGraph3D)
        AnswerNote("Check returns")
        DashboardTests.MouseClick(MyTable, MyTable.GetCellRect(MyTable.Rows.Fixed, MyTable.Cols.Fixed), 3)
        Dim MyMenu As ContextMenuStrip = CType(DAXEditorTests.Member(MyTable, "PopupMenu"), ContextMenuStrip)
        DashboardTests.MouseClick(MyMenu, MyMenu.Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "Add Cell note...").Bounds, 1)
        Assert.Contains("Check returns", MyTable.PivotData.PivotCellNotes.Cast(Of PivotCellNote)().Single().Comments)
    End Sub

End Class
