' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports Draleto.Pivot
Imports C1.C1Excel
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls.CSharp
Imports System.ComponentModel
Imports Cydalio.Common.VisualTools
Imports Cydalio.Solutions
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports Cydalio.OlapParser
Imports C1FlexGridPrinter.Printer
Imports Cydalio.Analysis.Models
Imports PowerPanels.Repositories
Imports Cydalio.ReportingServices
Imports Cydalio.Connectors.Olap
Imports Cydalio.Analysis.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.Charting
Imports Cydalio.BIAnalysis.GeoMapping
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.Forecasting
Imports Cydalio.BIAnalysis.RegressionAndTrends
Imports Cydalio.BIAnalysis.MarketBasket
Imports System.Text.RegularExpressions.Regex

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IImageList

    ''' <summary>
    ''' Stays True until the constructor has run InitialisePivotTable and Initialize. While it is
    ''' True, both border handlers return at once, so button events raised during setup change no
    ''' style.
    ''' </summary>
    Private mvarFirstPass As Boolean = True

    'The OLAP source for the dimensions
    Private WithEvents mvarDimensionsSource As DimOlapReport
    'The OLAP source for the measures
    Private WithEvents mvarMeasureSource As DimOlapReport
    'The OLAP source for the named sets
    Private WithEvents mvarNamedSetSource As DimOlapReport

    'The datasource object
    Private WithEvents mvarPivotTable As PivotTable
    Private WithEvents SegmentationExplorer As SegmentationExplorer
    Private WithEvents ConditionalExplorer As ConditionalExplorer
    Private WithEvents mvarFilterSource As FilterSource

#Region "Ribbon Style Builder Events"
    ''' <summary>
    ''' Handles the three border-direction buttons as one group. The sender picks the new direction
    ''' on the current designer style. The pressed states are then rebuilt from that style, so the
    ''' buttons show the style's real direction.
    ''' </summary>
    Private Sub OnRTBBorderDirection(ByVal MySender As Object, ByVal e As System.EventArgs)

        ' While this flag is set, the handler leaves both the style and the buttons untouched.
        If mvarStyleFieldChanged Then
            Exit Sub
        End If

        If mvarFirstPass Then
            Exit Sub
        End If

        Try

            ' DirectCast throws when the current style is not a CellStyle. The empty Catch below
            ' takes that exception, so the click then does nothing.
            Dim MyStyle As CellStyle = DirectCast(OnDesignerGetCurrentStyle(), CellStyle)

            If MyStyle Is Nothing Then
                Exit Sub
            End If

            ' All three buttons are released first, so that after the reset below no more than one
            ' stays pressed.
            RTBBorderAllE.Pressed = False
            RTBBorderBottomE.Pressed = False
            RTBBorderTopE.Pressed = False

            ' Select Case True runs the first case whose sender matches. A sender outside the
            ' three buttons leaves the direction as it was.
            Select Case True
                Case MySender Is RTBBorderTopE
                    MyStyle.Border.Direction = BorderDirEnum.Vertical

                Case MySender Is RTBBorderBottomE
                    MyStyle.Border.Direction = BorderDirEnum.Horizontal

                Case MySender Is RTBBorderAllE
                    MyStyle.Border.Direction = BorderDirEnum.Both

            End Select

            ' Pressed states are read back from the style rather than from the sender. For
            ' example, clicking RTBBorderBottomE sets Horizontal, so only RTBBorderBottomE ends up
            ' pressed.
            RTBBorderAllE.Pressed = (MyStyle.Border.Direction = BorderDirEnum.Both)
            RTBBorderBottomE.Pressed = (MyStyle.Border.Direction = BorderDirEnum.Horizontal)
            RTBBorderTopE.Pressed = (MyStyle.Border.Direction = BorderDirEnum.Vertical)

            ' This call comes after the style change, so it receives the updated border settings.
            CellStyleEditorBorderColor(Me, MyStyle)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Uses the same pattern as the direction handler, for eight border-style buttons. ET stands
    ''' for None here, and BX for Flat.
    ''' </summary>
    Private Sub OnRTBBorderStyle(ByVal MySender As Object, ByVal e As System.EventArgs)

        If mvarStyleFieldChanged Then
            Exit Sub
        End If

        If mvarFirstPass Then
            Exit Sub
        End If

        Try

            Dim MyStyle As CellStyle = DirectCast(OnDesignerGetCurrentStyle(), CellStyle)

            If MyStyle Is Nothing Then
                Exit Sub
            End If

            ' All eight style buttons are released, and the matching one is pressed again from the
            ' style below.
            RTBBorderStyleET.Pressed = False
            RTBBorderStyleDT.Pressed = False
            RTBBorderStyleDB.Pressed = False
            RTBBorderStyleFL.Pressed = False
            RTBBorderStyleBX.Pressed = False
            RTBBorderStyleGR.Pressed = False
            RTBBorderStyleIN.Pressed = False
            RTBBorderStyleRS.Pressed = False

            ' A sender that is not one of the eight buttons leaves Border.Style unchanged.
            Select Case True
                Case MySender Is RTBBorderStyleET
                    MyStyle.Border.Style = BorderStyleEnum.None

                Case MySender Is RTBBorderStyleDT
                    MyStyle.Border.Style = BorderStyleEnum.Dotted

                Case MySender Is RTBBorderStyleDB
                    MyStyle.Border.Style = BorderStyleEnum.Double

                Case MySender Is RTBBorderStyleFL
                    MyStyle.Border.Style = BorderStyleEnum.Fillet

                Case MySender Is RTBBorderStyleBX
                    MyStyle.Border.Style = BorderStyleEnum.Flat

                Case MySender Is RTBBorderStyleGR
                    MyStyle.Border.Style = BorderStyleEnum.Groove

                Case MySender Is RTBBorderStyleIN
                    MyStyle.Border.Style = BorderStyleEnum.Inset

                Case MySender Is RTBBorderStyleRS
                    MyStyle.Border.Style = BorderStyleEnum.Raised

            End Select

            ' The buttons mirror the style's value. For example, clicking RTBBorderStyleGR sets
            ' Groove, and only RTBBorderStyleGR ends up pressed.
            RTBBorderStyleET.Pressed = (MyStyle.Border.Style = BorderStyleEnum.None)
            RTBBorderStyleDT.Pressed = (MyStyle.Border.Style = BorderStyleEnum.Dotted)
            RTBBorderStyleDB.Pressed = (MyStyle.Border.Style = BorderStyleEnum.Double)
            RTBBorderStyleFL.Pressed = (MyStyle.Border.Style = BorderStyleEnum.Fillet)
            RTBBorderStyleBX.Pressed = (MyStyle.Border.Style = BorderStyleEnum.Flat)
            RTBBorderStyleGR.Pressed = (MyStyle.Border.Style = BorderStyleEnum.Groove)
            RTBBorderStyleIN.Pressed = (MyStyle.Border.Style = BorderStyleEnum.Inset)
            RTBBorderStyleRS.Pressed = (MyStyle.Border.Style = BorderStyleEnum.Raised)

            ' This runs only after the style has changed, as in the direction handler.
            CellStyleEditorBorderColor(Me, MyStyle)

        Catch ex As Exception

        End Try

    End Sub
#End Region

    ''' <summary>
    ''' InitializeComponent must run before any control is touched, and mvarCaller must be set
    ''' before its ParentForm icon is read. The data source, cube and parser come from the given
    ''' pivot table. Setup then runs, and mvarFirstPass is cleared last, so the ribbon handlers only
    ''' respond after initialisation.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel, _
                   ByVal MyPivotTable As Cydalio.Win.OLAP.PivotTable)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the call to InitializeComponent()
        mvarCaller = MyCaller

        Me.Icon = mvarCaller.ParentForm.Icon
        Me.KeyPreview = True

        ' CType throws if the pivot table's data source or cube is not of the expected type, and
        ' the window is not created.
        mvarDataSource = CType(MyPivotTable.DataSource, DataSource)
        mvarCube = CType(MyPivotTable.DataSource.Cube, Cube)
        mvarParserBuilder = CType(MyPivotTable.Connection.CreateParser(False), ParserBuilder)

        InitialisePivotTable(MyPivotTable)
        Initialize()
        mvarFirstPass = False
        ' The include check is shown only when the pivot table has a data source.
        RTIFCheckInclude.Visible = Not MyPivotTable.DataSource Is Nothing

        ' Selection changes on these ribbon tabs all go to OnRibbonTabSelected.
        AddHandler RTViewPivot.SelectedChanged, AddressOf OnRibbonTabSelected
        AddHandler RTBuildPivot.SelectedChanged, AddressOf OnRibbonTabSelected

        AddHandler REViewModelBuilder.SelectedChanged, AddressOf OnRibbonTabSelected

        AddHandler RTBuildPivot.SelectedChanged, AddressOf OnRibbonTabSelected

        AddHandler RTBuildScenario.SelectedChanged, AddressOf OnRibbonTabSelected

        AddHandler RTStyleBuilder.SelectedChanged, AddressOf OnRibbonTabSelected

    End Sub

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property DataSource() As DataSource
        Get
            Return mvarDataSource
        End Get
    End Property


    Public ReadOnly Property ParserBuilder() As ParserBuilder
        Get
            Return mvarParserBuilder
        End Get
    End Property

    ''' <summary>
    ''' Built on first access and then reused. It needs DataSource to be set, which the constructor
    ''' does. It shows the cube as a fixed, expanded tree over all levels and shares the window's
    ''' ImageList.
    ''' </summary>
    Public ReadOnly Property DimensionsSource() As DimOlapReport
        Get
            If mvarDimensionsSource Is Nothing Then
                mvarDimensionsSource = New DimOlapReport(CType(DataSource.Cube, Cube), DimensionDisplayMode.FixedExpanded, DimensionDisplayDepth.AllLevels, DimensionUsage.All)
                mvarDimensionsSource.ImageList = Me.ImageList
                mvarDimensionsSource.Dock = DockStyle.Fill
                ' Property changes from this source go to OnPivotMetaDataSource, the same handler
                ' used by the measure source.
                AddHandler mvarDimensionsSource.PropertyChanged, AddressOf OnPivotMetaDataSource

            End If

            Return mvarDimensionsSource
        End Get
    End Property

    ''' <summary>
    ''' Also built on first access from the same cube, but in FlatList mode. Because it shares
    ''' OnPivotMetaDataSource with the dimensions source, that handler receives events from both.
    ''' </summary>
    Public ReadOnly Property MeasureSource() As DimOlapReport
        Get
            If mvarMeasureSource Is Nothing Then
                mvarMeasureSource = New DimOlapReport(CType(DataSource.Cube, Cube), DimensionDisplayMode.FlatList, DimensionDisplayDepth.AllLevels, DimensionUsage.All)
                mvarMeasureSource.ImageList = Me.ImageList
                mvarMeasureSource.Dock = DockStyle.Fill
                AddHandler mvarMeasureSource.PropertyChanged, AddressOf OnPivotMetaDataSource
            End If

            Return mvarMeasureSource
        End Get
    End Property
End Class
