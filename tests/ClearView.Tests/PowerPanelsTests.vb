Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Common.Constants
Imports Xunit

''' <summary>
''' The main window as ModuleMain.Start makes it once the licence check has passed: PowerPanels.CreateInstance is the
''' window's constructor (the check is ModuleMain's, see LicenceCheckTests). Under Xvfb the window must show its ribbon
''' tabs and the navigation explorers. The window is hidden and disposed, not closed: closing asks "Are you sure?".
''' </summary>
Public Class PowerPanelsTests

    <Fact>
    Public Sub CreateInstanceShowsRibbonTabsAndExplorers()
        Dim MyWindow As PowerPanels = PowerPanels.CreateInstance(New String() {}, LicenseEnum.ClearView_Professional)
        Try
            MyWindow.Show()
            Application.DoEvents()
            Assert.True(MyWindow.Visible)
            Assert.Equal("PowerPanels", MyWindow.Text)

            Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = SampleWindowTests.FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(MyWindow).Single()
            Dim MyTabs As List(Of String) = MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().Select(Function(t) t.Text).ToList()
            Assert.Contains("Home", MyTabs)
            Assert.Contains("Start Page", MyTabs)
            Assert.Contains("Pivot Table", MyTabs)
            Assert.Contains("SQL Table", MyTabs)

            Assert.Single(SampleWindowTests.FindAll(Of SolutionSource)(MyWindow))
            Assert.Single(SampleWindowTests.FindAll(Of RepositorySource)(MyWindow))
            Assert.Single(SampleWindowTests.FindAll(Of RSSource)(MyWindow))
            Assert.True(SampleWindowTests.FindAll(Of SolutionSource)(MyWindow).Single().Visible)
        Finally
            MyWindow.Hide()
            MyWindow.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub PowerWindowShowsOnTheMainWindow()
        Dim MyWindow As PowerPanels = PowerPanels.CreateInstance(New String() {}, LicenseEnum.ClearView_Professional)
        Try
            Dim MyReport As New PowerWindow(CType(MyWindow, IPowerPanel), New Cydalio.Solutions.ReportSheetTypes)
            Try
                MyReport.Show()
                Application.DoEvents()
                Assert.True(MyReport.Visible)
                Assert.NotEmpty(SampleWindowTests.FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(MyReport))
            Finally
                MyReport.Hide()
                MyReport.Dispose()
            End Try
        Finally
            MyWindow.Dispose()
        End Try
    End Sub

End Class
