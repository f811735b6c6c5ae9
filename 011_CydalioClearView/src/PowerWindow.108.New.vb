Imports C1.Win.C1Ribbon
Imports PowerPanels.Repositories
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.ClearView.Common
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports C1.Win.C1FlexGrid

Partial Public Class PowerWindow

' Moved out of PowerWindow.108.vb: this constructor initialises the window of another designer
' (InitControls, LoadReportSheets, RibbonTabMain/Home/View/Insert, DockPanelCube, MyTabPage/Format/Data,
' InitLayout) that no file holds; PowerWindow.New.vb builds the window instead. It stays out of the build
' (README).

    Public Sub New(ByRef MyCaller As IPowerPanel, ByVal MyReportSheets As ReportSheetTypes)
        InitializeComponent()
        Me.InitControls()
        Me.LoadReportSheets(MyReportSheets)

        AddHandler Me.RibbonTabMain.TabSelected, AddressOf OnRibbonTabSelected
        AddHandler Me.RibbonTabHome.TabSelected, AddressOf OnRibbonTabSelected
        AddHandler Me.RibbonTabView.TabSelected, AddressOf OnRibbonTabSelected
        AddHandler Me.RibbonTabInsert.TabSelected, AddressOf OnRibbonTabSelected

        Me.DockPanelCube.Visible = True
        Me.mvarCaller = MyCaller
        ' Set before InitLayout runs, so border events raised during layout are ignored.
        Me.mvarFirstPass = True

        Me.InitLayout()
        AddHandler Me.KeyDown, AddressOf OnMe_KeyDown
        AddHandler Me.Closing, AddressOf OnMeClosing
        AddHandler MyTabPage.TabSelected, AddressOf OnRibbonTabSelected
        AddHandler MyTabFormat.TabSelected, AddressOf OnRibbonTabSelected
        AddHandler MyTabData.TabSelected, AddressOf OnRibbonTabSelected
    End Sub


End Class
