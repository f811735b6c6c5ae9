Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Xunit

''' <summary>
''' A dashboard made from the window's ribbon and filled from the panels' header menus: Paste Panel puts the copied
''' panel's query into the clicked panel; New Window and Duplicate Sheet carry the sheet as it is now.
''' </summary>
Public Class DashboardTests
    Inherits DashboardWindowTests

    <Fact>
    Public Sub PastePanelPutsTheCopiedPivotAndRankAnalysisIntoTheDashboardsPanels()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = PasteIntoDashboard()
        Dim MyPanels As List(Of SmartPanel) = Panels()
        Dim MyPasted As Cydalio.Win.OLAP.PivotTable = Assert.IsAssignableFrom(Of Cydalio.Win.OLAP.PivotTable)(MyPanels(0).Controls(0))
        Assert.NotSame(MyTable, MyPasted)
        Assert.Equal(Cells(MyTable), Cells(MyPasted))
        Assert.IsAssignableFrom(Of Cydalio.Win.OLAP.RankTrendTable)(MyPanels(1).Controls(0))
        Assert.Equal(2, MyPanels.Count)
    End Sub

    Private Shared ReadOnly Filled As String() = {"Panel 1:AdomdPivotTable", "Panel 2:AdomdRankTrendTable"}

    <Fact>
    Public Sub DuplicateSheetAddsTheSheetAsItIsNow()
        PasteIntoDashboard()
        Assert.Equal(Filled, Contents(mvarWindow.CurrentSheet))
        Click("RBDuplicateSheet")
        Dim MySheets As List(Of Cydalio.Win.OLAP.Source.CVReportSheet) = CType(mvarWindow.CurrentDocument, Cydalio.Win.OLAP.Source.CVMultiReport).CVReportSheets.Cast(Of Cydalio.Win.OLAP.Source.CVReportSheet)().ToList()
        Assert.Equal(2, MySheets.Count)
        Assert.Same(MySheets(1), mvarWindow.CurrentSheet)
        Assert.Equal(MySheets(0).Text, MySheets(1).Text)
        Assert.Equal(Filled, Contents(MySheets(1)))
    End Sub

    <Fact>
    Public Sub InsertOffersTheDataReportsInAPanelOfTheDefaultDashboard()
        mvarWindow.Show()
        Click("RSBNewDashboard")
        Dim MyHeader As CPHeader = Panels()(0).CPHeaders(0)
        GetType(CPHeaderControl).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Panels()(0), New Object() {New MouseEventArgs(MouseButtons.Right, 1, MyHeader.DrawBounds.X + 5, MyHeader.DrawBounds.Y + 5, 0)})
        MyHeader.PopupMenu.Close()
        Dim MyInsert As ToolStripMenuItem = MyHeader.PopupMenu.Items.OfType(Of ToolStripMenuItem)().Single(Function(m) m.DropDownItems.OfType(Of ToolStripMenuItem)().Any(Function(i) i.Text = "Web Page..."))
        Assert.Equal({"Olap Report (By Designer)...", "Olap Report (By Editor)...", "Segmentation Analysis Report...", "Rank Trend Analysis Report...", "Sql Report...", "DAX Report...", "Web Page...", "Reporting Services Report..."},
                     MyInsert.DropDownItems.OfType(Of ToolStripMenuItem)().Where(Function(i) i.Enabled).Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub NewWindowOpensTheDocumentAsItIsNow()
        PasteIntoDashboard()
        Click("RSBNewWindow")
        Dim MyWindow As PowerWindow = Application.OpenForms.OfType(Of PowerWindow)().Single()
        Try
            Assert.Equal(Filled, Contents(MyWindow.CurrentSheet))
        Finally
            MyWindow.Close()
        End Try
    End Sub

End Class
