' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Drawing
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.Controls
Imports Cydalio.Win.OLAP

Partial Public Class SegmentationWindow
 Inherits C1.Win.C1Ribbon.C1RibbonForm
 Implements ISegmentationControlEvents, IStatusBar, IDesignOlapReport
 Implements Cydalio.Common.ISuperToolTip, Cydalio.Common.ILocalization, Cydalio.Common.IImageList, Cydalio.Common.IColorSchema

 ''' <summary>
 ''' Held WithEvents so that handlers in this class can react to the measure and named-set sources.
 ''' Each source is created on first read of MeasureSource or NamedSetSource.
 ''' </summary>
 Private WithEvents mvarMeasureSource As DimOlapReport
 Private WithEvents mvarNamedSetSource As DimOlapReport

 ''' <summary>
 ''' Set in the constructor from the caller's control. The SegmentationControl property builds a new
 ''' one against the cube only while this field is Nothing.
 ''' </summary>
 Private WithEvents mvarSegmentationControl As Cydalio.BIAnalysis.Segmentation.SegmentationControl

 ''' <summary>
 ''' Both explorers are created once, on first read of their properties, but they are set up again
 ''' on every read.
 ''' </summary>
 Private WithEvents mvarSegmentsGraph2DExplorer As SegementationAnalysisGraphExplorer
 Private WithEvents mvarParetoGraph2DExplorer As SegementationAnalysisGraphExplorer

 Public ReadOnly Property Caller As IPowerPanel Implements IDesignOlapReport.Caller
  Get
   Return mvarCaller
  End Get
 End Property

 ''' <summary>
 ''' MySegmentationControl is read at once for its analysis, data source and cube, so passing
 ''' Nothing raises a NullReferenceException before InitializeComponent runs.
 ''' </summary>
 Public Sub New(ByRef MyCaller As IPowerPanel, _
                ByVal MySegmentationControl As Cydalio.BIAnalysis.Segmentation.SegmentationControl)


  MyBase.New()

  Me.ControlBox = False
  Me.DoubleBuffered = True

  Me.mvarSegmentationControl = MySegmentationControl
  Me.mvarDataSource = MySegmentationControl.SegmentationAnalysis.DataSource()
  mvarCube = MySegmentationControl.SegmentationAnalysis().DataSource.Cube()

  'This call is required by the Windows Form Designer.
  InitializeComponent()


  Me.mbtnUpdateSegmentationAnalysis.Enabled = False
  Me.mbtnUpdateSegmentsGraph.Enabled = False
  Me.mbtnDefineSegmentationAnalysis.Enabled = False

  Me.ControlBox = False

  ' With KeyPreview on, the form gets key events before its child controls, so the KeyDown handler
  ' sees keys pressed anywhere on the form.
  KeyPreview = True
  AddHandler KeyDown, AddressOf DialogPopupCreateFile_KeyDown

  ' mvarFirstPass is True only while this constructor runs and is reset at its end.
  mvarFirstPass = True

  mvarCaller = MyCaller

  'center the form on the screen

  Left = Screen.PrimaryScreen.WorkingArea.X + (Screen.PrimaryScreen.WorkingArea.Width \ 2) - _
         (Me.Width \ 2)

  ' Integer division centres the form in the working area, not the full screen. For example, with
  ' working area Y=40 and Height=1040 and a form Height of 600: Top = 40 + 520 - 300 = 260. Left
  ' is found the same way from X and Width.
  Top = Screen.PrimaryScreen.WorkingArea.Y + (Screen.PrimaryScreen.WorkingArea.Height \ 2) - _
        (Me.Height \ 2)

  Me.EnableThemes()



  mvarFirstPass = False
 End Sub

 ''' <summary>
 ''' Created empty on first read; the same instance is returned after that.
 ''' </summary>
 Public ReadOnly Property SAData As Cydalio.BIAnalysis.Segmentation.SAData
  Get
   If mvarSAData Is Nothing Then
    mvarSAData = New Cydalio.BIAnalysis.Segmentation.SAData
   End If

   Return mvarSAData
  End Get
 End Property

 Public ReadOnly Property DialogOk As Boolean
  Get
   Return mvarDialogOk
  End Get
 End Property

 Public ReadOnly Property DataSource As Cydalio.Solutions.DataSource
  Get
   Return mvarDataSource
  End Get
 End Property

 ''' <summary>
 ''' The DimOlapReport is built from Cube only once. The caption and area setup repeats on each read
 ''' until ctlSingleDim exists, and SetOlapView(TreeView) is called again on every read.
 ''' </summary>
 Public ReadOnly Property DimensionsSource As DimOlapReport
  Get
   If mvarDimensionsSource Is Nothing Then
    mvarDimensionsSource = New DimOlapReport(Me.Cube())
   End If

   If mvarDimensionsSource.ctlSingleDim Is Nothing Then
    mvarDimensionsSource.lblCaption.Dock = DockStyle.Fill
    Call mvarDimensionsSource.SetDimensionArea(DimensionAreaEnum.OtherAxis)
   End If

   mvarDimensionsSource.SetOlapView(TreeView)

   Return mvarDimensionsSource

  End Get

 End Property

 ''' <summary>
 ''' Same pattern as DimensionsSource, but built in Measures display mode.
 ''' </summary>
 Public ReadOnly Property MeasureSource() As DimOlapReport
  Get
   If mvarMeasureSource Is Nothing Then
    mvarMeasureSource = New DimOlapReport(Me.Cube, Cydalio.Win.OLAP.DimensionDisplayMode.Measures)
   End If

   If mvarMeasureSource.ctlSingleDim Is Nothing Then
    mvarMeasureSource.lblCaption.Dock = DockStyle.Fill
    Call mvarMeasureSource.SetDimensionArea(DimensionAreaEnum.OtherAxis)
   End If

   mvarMeasureSource.SetOlapView(TreeView)

   Return mvarMeasureSource
  End Get
 End Property

 ''' <summary>
 ''' Same pattern again, built in NamedSet display mode.
 ''' </summary>
 Public ReadOnly Property NamedSetSource As DimOlapReport
  Get
   If mvarNamedSetSource Is Nothing Then
    mvarNamedSetSource = New DimOlapReport(Me.Cube, Win.OLAP.DimensionDisplayMode.NamedSet)
   End If

   If mvarNamedSetSource.ctlSingleDim Is Nothing Then
    mvarNamedSetSource.lblCaption.Dock = DockStyle.Fill
    Call mvarNamedSetSource.SetDimensionArea(DimensionAreaEnum.OtherAxis)
   End If

   mvarNamedSetSource.SetOlapView(TreeView)

   Return mvarNamedSetSource
  End Get
 End Property

 ''' <summary>
 ''' Unlike the OLAP sources above, SetOlapView is called only once, when the object is created.
 ''' RowData, MeasureData and FilterData differ only in the enum passed to the constructor.
 ''' </summary>
 Public ReadOnly Property RowData As DataRankAnalysis
  Get
   If mvarRowData Is Nothing Then
    mvarRowData = New DataRankAnalysis(Me, DataRankAnalyisEnum.RowData)

    mvarRowData.SetOlapView(TreeView)
   End If

   Return mvarRowData
  End Get
 End Property

 Public ReadOnly Property MeasureData As DataRankAnalysis
  Get
   If mvarMeasureData Is Nothing Then
    mvarMeasureData = New DataRankAnalysis(Me, DataRankAnalyisEnum.MeasureData)

    mvarMeasureData.SetOlapView(TreeView)
   End If

   Return mvarMeasureData
  End Get
 End Property

 Public ReadOnly Property FilterData As DataRankAnalysis
  Get
   If mvarFilterData Is Nothing Then
    mvarFilterData = New DataRankAnalysis(Me, DataRankAnalyisEnum.FilterData)

    mvarFilterData.SetOlapView(TreeView)
   End If

   Return mvarFilterData
  End Get

 End Property

 ''' <summary>
 ''' The branch runs only when no control exists yet. It builds one for Cube with this form passed
 ''' in, shows its analysis in Graph2DExplorer, and applies DefaultNodeSize. The three node-size
 ''' buttons are all cleared and then the one matching Size is checked; a size outside Small, Medium
 ''' and Large leaves all three unchecked.
 ''' </summary>
 Public ReadOnly Property SegmentationControl As Cydalio.BIAnalysis.Segmentation.SegmentationControl Implements ISegmentationControlEvents.SegmentationControl
  Get
   If mvarSegmentationControl Is Nothing Then

    mvarSegmentationControl = New Cydalio.BIAnalysis.Segmentation.SegmentationControl(Cube, Me)

    Me.Graph2DExplorer.ShowGraphProperties(mvarSegmentationControl.SegmentationAnalysis)
    Me.ToolTipControl.UnregisterForm(Me.Graph2DExplorer)

    mvarSegmentationControl.Size = Me.DefaultNodeSize

    Me.RTBSegAnalysisNodeSizeSmall.Checked = False
    Me.RTBSegAnalysisNodeSizeMedium.Checked = False
    Me.RTBSegAnalysisNodeSizeLarge.Checked = False

    If mvarSegmentationControl.Size = SANodeSizeEnum.Small Then
     Me.RTBSegAnalysisNodeSizeSmall.Checked = True
    ElseIf mvarSegmentationControl.Size = SANodeSizeEnum.Medium Then
     Me.RTBSegAnalysisNodeSizeMedium.Checked = True
    ElseIf mvarSegmentationControl.Size = SANodeSizeEnum.Large Then
     Me.RTBSegAnalysisNodeSizeLarge.Checked = True
    End If
   End If

   Return mvarSegmentationControl
  End Get
 End Property


 ''' <summary>
 ''' Always returns Nothing.
 ''' </summary>
 Public ReadOnly Property PivotTable() As Cydalio.Win.OLAP.PivotTable
  Get
   Return Nothing
  End Get
 End Property

 ''' <summary>
 ''' Reading SegmentationControl here creates a control as a side effect when none exists yet.
 ''' </summary>
 Private Function IsSegmentationControl() As Boolean
  If Me.SegmentationControl IsNot Nothing Then
   Return True
  End If

  If MyBIAnalysisTreeNode IsNot Nothing Then
   Return True
  End If
 End Function

 ''' <summary>
 ''' Each read registers the explorer with ToolTipControl, loads properties from
 ''' Graph2DExplorer.SegmentsGraph, resets the title and image, and then unregisters it.
 ''' ShowGraphProperties runs inside that register/unregister bracket.
 ''' </summary>
 Public ReadOnly Property ParetoGraph2DExplorer As SegementationAnalysisGraphExplorer
  Get

   If Me.mvarParetoGraph2DExplorer Is Nothing Then
    Me.mvarParetoGraph2DExplorer = New SegementationAnalysisGraphExplorer
    Me.mvarParetoGraph2DExplorer.Graph2DEventsEnabled = False
   End If

   Me.ToolTipControl.RegisterForm(Me.mvarParetoGraph2DExplorer)

   Me.mvarParetoGraph2DExplorer.ShowGraphProperties(Me.Graph2DExplorer.SegmentsGraph)

   Me.mvarParetoGraph2DExplorer.GraphTitle = "Pareto"

   Me.mvarParetoGraph2DExplorer.GraphImageIndex = Graph2DImageList.Frequency

   Me.ToolTipControl.UnregisterForm(Me.mvarParetoGraph2DExplorer)

   If Me.mvarParetoGraph2DExplorer Is Nothing Then
    Return Nothing
   Else
    Return Me.mvarParetoGraph2DExplorer
   End If

  End Get
 End Property

 ''' <summary>
 ''' Same sequence as ParetoGraph2DExplorer, but the properties come from
 ''' SegmentationControl.SegmentationAnalysisGraph, so a read can also create the segmentation
 ''' control.
 ''' </summary>
 Public ReadOnly Property SegmentsGraph2DExplorer As SegementationAnalysisGraphExplorer
  Get

   If Me.mvarSegmentsGraph2DExplorer Is Nothing Then
    Me.mvarSegmentsGraph2DExplorer = New SegementationAnalysisGraphExplorer
    Me.mvarSegmentsGraph2DExplorer.Graph2DEventsEnabled = False
   End If

   Me.ToolTipControl.RegisterForm(Me.mvarSegmentsGraph2DExplorer)

   Me.mvarSegmentsGraph2DExplorer.ShowGraphProperties(Me.SegmentationControl.SegmentationAnalysisGraph)

   Me.mvarSegmentsGraph2DExplorer.GraphTitle = "Segments"

   Me.mvarSegmentsGraph2DExplorer.GraphImageIndex = Graph2DImageList.BarGraph

   Me.ToolTipControl.UnregisterForm(Me.mvarSegmentsGraph2DExplorer)

   If Me.mvarSegmentsGraph2DExplorer Is Nothing Then
    Return Nothing
   Else
    Return Me.mvarSegmentsGraph2DExplorer
   End If

  End Get

 End Property

 ''' <summary>
 ''' Taken in the constructor from the supplied control's data source. The dimension, measure and
 ''' named-set sources and any new segmentation control are all built from it.
 ''' </summary>
 Public ReadOnly Property Cube As Cydalio.Connectors.Olap.Cube Implements IDesignOlapReport.Cube
  Get
   Return mvarCube
  End Get
 End Property

End Class
