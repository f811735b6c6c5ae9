' Opens the graph styles panel when the chart area group's dialog launcher is clicked, and gives
' the window's 3D graph interface access to the current sheet's 3D pivot graph. The click handler
' reads the current pivot graph, shows and selects the styles explorer in the right dock, and then
' loads chart styles into it.
Imports System.Xml.Serialization

Imports Cydalio.Win
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls

Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.Repositories

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents

    Implements IStatusBar

    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IPivotGraph3DEvents
    Implements Cydalio.Win.OLAP.IPivotGraphEvents

    Implements ISmartPanel
    Implements IExplorers
    Implements Cydalio.Common.ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema



    ''' <summary>
    ''' Both null guards exit before any docking change, so a missing sender or no current pivot
    ''' graph leaves the panels as they were.
    ''' </summary>
    Private Sub RGGraphChartArea_DialogLauncherClick(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyGraph As Cydalio.Win.OLAP.PivotGraph

        If MySender Is Nothing Then
            Exit Sub
        End If

        MyGraph = Me.PivotGraph
        If MyGraph Is Nothing Then
            Exit Sub
        End If

        ' The explorer is made visible only when it is hidden, but it is selected as the right
        ' dock's tab in both branches.
        If Not Me.GraphStylesExplorer.Visible Then
            Me.GraphStylesExplorer.Visible = True
            Me.DockingTabRight.SelectedTab = Me.GraphStylesExplorer
        Else
            Me.DockingTabRight.SelectedTab = Me.GraphStylesExplorer
        End If
        ' The right command dock is shown after the tab is chosen, so the explorer appears even if
        ' the dock was closed.
        Me.CommandDockRight.Visible = True

        ' The chart area group opens style tab 0 (this window's ribbon has no plot area or legend
        ' group).
        Select Case True
            Case MySender Is Me.RGGraphChartArea
                Me.GraphStylesExplorer.TabMain.SelectedPageIndex = 0
        End Select

        ' Styles are always loaded for the chart element here, whatever tab index was set above.
        Me.GraphStylesExplorer.InitialiseStyles(MyGraph, PivotGraphSelectedStyleEnum.Chart)
    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no current sheet; otherwise it returns the sheet's own 3D
    ''' graph, which may itself be Nothing.
    ''' </summary>
    Public ReadOnly Property PivotGraph3D() As Cydalio.Win.OLAP.PivotGraph3D Implements Cydalio.Win.OLAP.IPivotGraph3DEvents.PivotGraph3D
        Get
            Dim MySheet As Cydalio.Win.OLAP.Source.CVReportSheet
            Dim MyPivotGraph3D As Cydalio.Win.OLAP.PivotGraph3D

            MySheet = Me.CurrentSheet
            If MySheet Is Nothing Then
                MyPivotGraph3D = Nothing
            Else
                MyPivotGraph3D = MySheet.PivotGraph3D
            End If
            Return MyPivotGraph3D
        End Get
    End Property

    ''' <summary>
    ''' The body is empty, so 3D graph events raised through this interface are accepted and ignored
    ''' by this window.
    ''' </summary>
    Public Sub OnPivotGraph3DEvents(ByRef MySender As Cydalio.Win.OLAP.PivotGraph, ByVal MyProperty As Cydalio.Win.OLAP.PivotGraph3DEvents, ByRef MyData As Object) Implements Cydalio.Win.OLAP.IPivotGraph3DEvents.OnPivotGraph3DEvents
    End Sub

End Class
