' Shows distribution ranges on a docking tab page with three tabs: a range grid, a range-data grid
' and a bar chart. The constructor lays out the tabs after designer initialization and stores the
' caller, whose legend position sets up the chart. PivotTable, DistributionAnalysis and
' OnDistributionRun all look up the hosting top-level form each time they are used and reach it
' through an interface cast. They only yield results once the page sits in a form that implements
' the matching events interface.
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports C1.Win.C1Chart

Partial Public Class DistributionExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage

#Region "Members: Controls"
    Protected Friend WithEvents GridRange As C1.Win.C1FlexGrid.C1FlexGrid
    Protected Friend WithEvents GridRangeAnalysis As C1.Win.C1FlexGrid.C1FlexGrid
#End Region

#Region "Constructor"
    Public Sub New(ByRef MyCaller As IPowerPanel)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        mvarCaller = MyCaller
        SupportShortcutMenu(Controls, True)

        Text = "Distribution explorer"

        ' Existing pages are removed so that only the three pages added below appear, in the order
        ' Ranges, Range data, Graph.
        TabMain.CPTabPages.Clear()

        TabMain.Location = New Point(0, 0)
        TabMain.Dock = DockStyle.Fill
        TabMain.TabLook = TabLookEnum.Panel

        GridRange.Dock = DockStyle.Fill

        GridRangeAnalysis.Dock = DockStyle.Fill

        TabMain.CPTabPages.Add(PageRange, "Ranges")
        TabMain.CPTabPages.Add(PageRangeData, "Range data")
        TabMain.CPTabPages.Add(PageRangeGraph, "Graph")

        PageRange.Controls.Add(GridRange)
        PageRangeGraph.Controls.Add(Graph2DRange)
        Me.PageRangeData.Controls.Add(Me.GridRangeAnalysis)

        ' The range grid is placed on its page but starts hidden.
        GridRange.Visible = False

        Graph2DRange.Dock = DockStyle.Fill
        Graph2DRange.Footer.Alignment = StringAlignment.Near
        ' Reads the legend position from the caller, so mvarCaller must be assigned before this
        ' line.
        Graph2DRange.Legend.Compass = mvarCaller.Graph2DLegendPosition
    End Sub
#End Region

#Region "Member: Graph2DRange"
    Public ReadOnly Property Graph2DRange() As C1.Win.C1Chart.C1Chart
        Get
            ' Built lazily on first access, which happens in the constructor when the chart is
            ' added to its page. The series of both chart groups are cleared and the first group
            ' is set to draw bars.
            If mvarGraph2DRange Is Nothing Then
                mvarGraph2DRange = New C1Chart
                mvarGraph2DRange.Dock = DockStyle.Fill
                mvarGraph2DRange.ChartGroups(0).ChartData.SeriesList.Clear()
                mvarGraph2DRange.ChartGroups(1).ChartData.SeriesList.Clear()
                mvarGraph2DRange.ChartGroups(0).ChartType = Chart2DTypeEnum.Bar
            End If
            Return mvarGraph2DRange
        End Get
    End Property
#End Region

#Region "Member: Caller"
#End Region

#Region "Member: PivotTable"
    Private ReadOnly Property PivotTable() As Cydalio.Win.OLAP.PivotTable
        Get
            Dim myForm As Form
            Dim MyPivotTable As Cydalio.Win.OLAP.PivotTable
            Dim myInterface As Type
            Dim MyFound As Boolean

            ' TopLevelControl is Nothing while the page has no top-level ancestor, and then
            ' Nothing is returned.
            myForm = CType(TopLevelControl, Form)
            MyFound = Not myForm Is Nothing

            If MyFound Then
                ' GetInterface looks the interface up by its full type name and returns Nothing
                ' when the form does not implement it.
                myInterface = myForm.[GetType]().GetInterface(GetType(IPivotTableEvents).ToString())
                If Not (myInterface Is Nothing) Then
                    If myInterface.IsInterface Then
                        MyPivotTable = CType(myForm, IPivotTableEvents).PivotTable
                    End If
                End If
            Else
                MyPivotTable = Nothing
            End If

            ' When a form is found but lacks the interface, MyPivotTable is never assigned and
            ' keeps its default value of Nothing.
            Return MyPivotTable
        End Get
    End Property
#End Region

#Region "Member: DistributionAnalysis"
    Private ReadOnly Property DistributionAnalysis() As Cydalio.Olap.Data.IDistributionAnalysis
        Get
            Dim myForm As Form
            Dim myDistributionAnalysis As Cydalio.Olap.Data.IDistributionAnalysis
            Dim myInterface As Type
            Dim MyFound As Boolean

            myForm = CType(TopLevelControl, Form)
            MyFound = Not myForm Is Nothing

            If MyFound Then
                ' Uses the same form lookup as PivotTable, but with the distribution-analysis
                ' events interface.
                myInterface = myForm.[GetType]().GetInterface(GetType(IDistributionAnalysisEvents).ToString())
                If Not (myInterface Is Nothing) Then
                    If myInterface.IsInterface Then
                        myDistributionAnalysis = CType(myForm, IDistributionAnalysisEvents).DistributionAnalysis
                    End If
                End If
            Else
                myDistributionAnalysis = Nothing

            End If

            Return myDistributionAnalysis
        End Get
    End Property
#End Region

#Region "Event handler: Distribution run"
    Private Sub OnDistributionRun(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyForm As Form
        Dim MyInterface As Type
        Dim MyFound As Boolean

        MyForm = CType(TopLevelControl, Form)
        MyFound = Not MyForm Is Nothing
        If MyFound Then
            ' When there is no host form, or it lacks the interface, the run event is silently
            ' dropped.
            MyInterface = MyForm.[GetType]().GetInterface(GetType(IDistributionAnalysisEvents).ToString())
            If Not (MyInterface Is Nothing) Then
                If MyInterface.IsInterface Then
                    ' Passes the original sender and arguments to the host form unchanged.
                    CType(MyForm, IDistributionAnalysisEvents).OnDistributionRun(MySender, e)
                End If
            End If
        End If
    End Sub
#End Region

End Class
