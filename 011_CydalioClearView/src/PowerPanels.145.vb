' Fills the PivotGraph3D ribbon with one button per 3D chart style and a chart-area visibility
' toggle, then builds its help document. Each method shares one StreamWriter over a MemoryStream
' across all of its buttons. Every ResourcesHelper.LoadElementInformation call appends to that
' writer. Only after the last button is the stream flushed, rewound and parsed into
' PivotGraph3D.HelpInformation.
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Imports System.IO
Imports System.Resources


Imports methodology = Cydalio.Win.Controls.Methodology

Imports data = Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source


Imports com = System.Runtime.InteropServices.ComTypes

Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents


#Region "Members"
#End Region

#Region "Graph3DStylesExplorer"

#End Region


#Region "File"

#End Region

#Region "Home"


#End Region

#Region "Insert"

#End Region

#Region "Data"

#End Region

#Region "Analysis"


#End Region


#Region "Methods"
    ''' <summary>
    ''' Adds eight chart-type buttons in a fixed order: stacked areas, areas, stacked line, line,
    ''' columns, stacked columns, contoured and bubbles. Each button gets its text from the
    ''' PowerPanels resources, a help entry and a large icon taken from the C1Ribbon assembly.
    ''' </summary>
    Private Sub CreateChart3dTypeMenus()

        Dim btn As C1.Win.C1Ribbon.RibbonButton


        Dim img As System.Drawing.Image = Nothing
        Dim res As Reflection.Assembly = Me.GetType.Assembly
        Dim ticks As Double
        ' One tick count is read per call and appended as text to every button key created in this
        ' call; within the call, the differing prefixes keep the eight keys distinct.
        ticks = Now.Ticks

        Dim ms As New IO.MemoryStream
        Dim sw As IO.StreamWriter
        sw = New IO.StreamWriter(ms)

        btn = Me.PivotGraph3D.RibbonButtons.Add("Chart3DStackedAreas" & ticks, My.Resources.PowerPanels.ELEMENT_STACKED_AREAS)

        ' The same writer goes to every call, so the help entries of all eight buttons pile up in
        ' one stream in button order, and the stream must hold well-formed XML by the time Load
        ' runs.
        Cydalio.Win.Controls.ResourcesHelper.LoadElementInformation(My.Resources.PowerPanels.ELEMENT_STACKED_AREAS, btn, sw)
        res = GetType(C1.Win.C1Ribbon.C1Ribbon).Assembly
        ' The icon name must match a manifest resource in the C1Ribbon assembly; for an unknown
        ' name GetManifestResourceStream returns Nothing, the Bitmap constructor then throws, and
        ' the buttons after it are never added.
        img = New Bitmap(res.GetManifestResourceStream("C1.Win.C1Ribbon.2.Images.Chart3DStackedAreas.ico"))
        btn.LargeImage = img

        btn = Me.PivotGraph3D.RibbonButtons.Add("Chart3DAreas" & ticks, My.Resources.PowerPanels.ELEMENT_AREAS)

        Cydalio.Win.Controls.ResourcesHelper.LoadElementInformation(My.Resources.PowerPanels.ELEMENT_AREAS, btn, sw)
        res = GetType(C1.Win.C1Ribbon.C1Ribbon).Assembly
        img = New Bitmap(res.GetManifestResourceStream("C1.Win.C1Ribbon.2.Images.Chart3DArea.ico"))
        btn.LargeImage = img

        btn = Me.PivotGraph3D.RibbonButtons.Add("Chart3DStackedLine" & ticks, My.Resources.PowerPanels.ELEMENT_LINE_STACKED)

        Cydalio.Win.Controls.ResourcesHelper.LoadElementInformation(My.Resources.PowerPanels.ELEMENT_LINE_STACKED, btn, sw)
        res = GetType(C1.Win.C1Ribbon.C1Ribbon).Assembly
        img = New Bitmap(res.GetManifestResourceStream("C1.Win.C1Ribbon.2.Images.Chart3DStackedLine.ico"))
        btn.LargeImage = img

        btn = Me.PivotGraph3D.RibbonButtons.Add("Chart3DLine" & ticks, My.Resources.PowerPanels.ELEMENT_LINE)

        Cydalio.Win.Controls.ResourcesHelper.LoadElementInformation(My.Resources.PowerPanels.ELEMENT_LINE, btn, sw)
        res = GetType(C1.Win.C1Ribbon.C1Ribbon).Assembly
        img = New Bitmap(res.GetManifestResourceStream("C1.Win.C1Ribbon.2.Images.Chart3DLine.ico"))
        btn.LargeImage = img

        btn = Me.PivotGraph3D.RibbonButtons.Add("Chart3DColumns" & ticks, My.Resources.PowerPanels.ELEMENT_COLUMNS)

        Cydalio.Win.Controls.ResourcesHelper.LoadElementInformation(My.Resources.PowerPanels.ELEMENT_COLUMNS, btn, sw)
        res = GetType(C1.Win.C1Ribbon.C1Ribbon).Assembly
        img = New Bitmap(res.GetManifestResourceStream("C1.Win.C1Ribbon.2.Images.Chart3DBars.ico"))
        btn.LargeImage = img

        btn = Me.PivotGraph3D.RibbonButtons.Add("Chart3DStackedColumns" & ticks, My.Resources.PowerPanels.ELEMENT_COLUMNS_STACKED)

        Cydalio.Win.Controls.ResourcesHelper.LoadElementInformation(My.Resources.PowerPanels.ELEMENT_COLUMNS_STACKED, btn, sw)
        res = GetType(C1.Win.C1Ribbon.C1Ribbon).Assembly
        img = New Bitmap(res.GetManifestResourceStream("C1.Win.C1Ribbon.2.Images.Chart3DStackedBars.ico"))
        btn.LargeImage = img

        btn = Me.PivotGraph3D.RibbonButtons.Add("Chart3DContoured" & ticks, My.Resources.PowerPanels.ELEMENT_CONTOURED)

        Cydalio.Win.Controls.ResourcesHelper.LoadElementInformation(My.Resources.PowerPanels.ELEMENT_CONTOURED, btn, sw)
        res = GetType(C1.Win.C1Ribbon.C1Ribbon).Assembly
        img = New Bitmap(res.GetManifestResourceStream("C1.Win.C1Ribbon.2.Images.Chart3DContour.ico"))
        btn.LargeImage = img

        btn = Me.PivotGraph3D.RibbonButtons.Add("Chart3DBubble" & ticks, My.Resources.PowerPanels.ELEMENT_BUBBLES)

        Cydalio.Win.Controls.ResourcesHelper.LoadElementInformation(My.Resources.PowerPanels.ELEMENT_BUBBLES, btn, sw)
        res = GetType(C1.Win.C1Ribbon.C1Ribbon).Assembly
        img = New Bitmap(res.GetManifestResourceStream("C1.Win.C1Ribbon.2.Images.Chart3DBubble.ico"))
        btn.LargeImage = img


        ' Flushing pushes the writer's buffered text into the MemoryStream; without it the
        ' XmlDocument would read a truncated or empty stream.
        sw.Flush()

        Me.PivotGraph3D.HelpInformation = New Xml.XmlDocument
        ' Writing left the position at the end of the stream, so it is rewound before Load reads
        ' from the start.
        ms.Seek(0, IO.SeekOrigin.Begin)
        Me.PivotGraph3D.HelpInformation.Load(ms)
        ' Closing the writer also closes the MemoryStream it wraps, which is why this happens only
        ' after Load has consumed the data.
        sw.Close()
        ms.Close()


    End Sub
    ''' <summary>
    ''' Adds a single button that toggles ChartArea.Visible on PivotGraph3D; the ToggleProperty text
    ''' is used both as the button text and as the element passed to LoadElementInformation.
    ''' </summary>
    Private Sub CreateChart3dAreaMenus()

        Dim btn As C1.Win.C1Ribbon.RibbonButton
        Dim ms As New IO.MemoryStream
        Dim sw As IO.StreamWriter
        sw = New IO.StreamWriter(ms)

        btn = Me.PivotGraph3D.RibbonButtons.Add("Toggle3DChartAreaVisible", methodology.Graph3DStylesExplorer.ToggleProperty("PivotGraph3D", "ChartArea.Visible"))
        Cydalio.Win.Controls.ResourcesHelper.LoadElementInformation(methodology.Graph3DStylesExplorer.ToggleProperty("PivotGraph3D", "ChartArea.Visible"), btn, sw)


        sw.Flush()

        ' A fresh XmlDocument is assigned here too, so whichever of the two menu builders runs
        ' last decides the help content.
        Me.PivotGraph3D.HelpInformation = New Xml.XmlDocument
        ms.Seek(0, IO.SeekOrigin.Begin)
        Me.PivotGraph3D.HelpInformation.Load(ms)
        sw.Close()
        ms.Close()
    End Sub
#End Region

#Region "Public Methods"

#End Region

End Class
