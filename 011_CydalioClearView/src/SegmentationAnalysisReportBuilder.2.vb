' Left out (README): an older segmentation designer (PowerSegmentation is the built one): nothing that builds creates it.
Imports C1.C1Excel
Imports C1.Win.C1Report
Imports Cydalio.ClearView.Temp
Imports Cydalio.OlapParser
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis
Imports Lormetro.Core.net3.Solutions
Imports Lormetro.Core.net3
Imports Lormetro.Core.UI.NET3
Imports Lormetro.Client.net3
Imports Cydalio.ClearView.Metadata
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP
Imports Microsoft.VisualBasic.CompilerServices

Partial Public Class SegmentationAnalysisReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents

    Implements IStatusBar
    Implements IDesignOlapReport
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList


    ''' <summary>
    ''' Saves the caller and data source, derives the cube and a parser builder for it, and disables
    ''' the execute, save and clear-column-function menus. mvarFirstPass is true only between this
    ''' line and the last step.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel, ByRef MyDataSource As Cydalio.Solutions.DataSource)

        ' يستدعي هذا الاستدعاء المطلوب من قبل أداة التصميم.
        InitializeComponent()

        ' أضف أية تهيئة بعد استدعاء ()InitializeComponent.
        AddHandler Me.KeyDown, AddressOf DialogPopupCreateFile_KeyDown

        mvarFirstPass = True
        InitStatusBar(Me)

        mvarCaller = MyCaller
        ' Reads the icon from the caller's parent form, so MyCaller and its ParentForm must not be
        ' Nothing here.
        Me.Icon = mvarCaller.ParentForm.Icon
        BusyStatus(Me, True)

        mvarDataSource = MyDataSource
        ' CType throws if the data source's cube is not a Connectors.Olap.Cube. The parser builder
        ' on the next line needs this cube, so these two steps must stay in this order.
        mvarCube = CType(MyDataSource.Cube, Cydalio.Connectors.Olap.Cube)
        mvarParserBuilder = New Cydalio.OlapParser.ParserBuilder(mvarCube)

        Me.MenuExecute.Enabled = False
        Me.MenuSave.Enabled = False
        Me.MenuClearColumnFunctions.Enabled = False

        ToolTips(Me)
        mvarFirstPass = False
    End Sub
    Public ReadOnly Property Caller() As IPowerPanel Implements IDesignOlapReport.Caller
        Get
            Return mvarCaller
        End Get
    End Property
    ''' <summary>
    ''' The first read creates an empty SAData, and every later read returns that same instance.
    ''' </summary>
    Public ReadOnly Property SAData() As Cydalio.BIAnalysis.Segmentation.SAData
        Get
            If mvarSAData Is Nothing Then
                mvarSAData = New Cydalio.BIAnalysis.Segmentation.SAData
            End If
            Return mvarSAData
        End Get
    End Property
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get

    End Property

    Public ReadOnly Property DataSource() As Cydalio.Solutions.DataSource
        Get
            Return mvarDataSource

        End Get
    End Property

    Public ReadOnly Property ParserBuilder() As Cydalio.OlapParser.ParserBuilder
        Get

            Return mvarParserBuilder
        End Get
    End Property


    ''' <summary>
    ''' The first read builds the dimension list control, and every later read returns that same
    ''' one. It shares this form's ParserBuilder and fills its container. Unlike MeasureSource, it
    ''' is constructed with 7 instead of 3 as the second argument.
    ''' </summary>
    Public ReadOnly Property DimensionsSource() As DimOlapReport
        Get
            If mvarDimensionsSource Is Nothing Then
                mvarDimensionsSource = New DimOlapReport(Me.Cube, 7, 2, 0)
                mvarDimensionsSource.AreaEnum = DimensionAreaEnum.Defined
                mvarDimensionsSource.ParserBuilder = Me.ParserBuilder
                mvarDimensionsSource.Dock = DockStyle.Fill
            End If
            Return mvarDimensionsSource
        End Get
    End Property
    Public ReadOnly Property MeasureSource() As DimOlapReport
        Get

            If mvarMeasureSource Is Nothing Then
                ' Uses the same shared ParserBuilder as DimensionsSource, so both lists parse
                ' against one cube.
                mvarMeasureSource = New DimOlapReport(Cube, 3, 2, 0)
                mvarMeasureSource.AreaEnum = DimensionAreaEnum.Defined
                mvarMeasureSource.ParserBuilder = Me.ParserBuilder
                mvarMeasureSource.Dock = DockStyle.Fill
            End If
            Return mvarMeasureSource

        End Get
    End Property

End Class
