' Code for a ribbon dialog that collects row, measure and filter selections against an OLAP cube
' for segmentation analysis. The constructor stores the caller, the data source and its cube, then
' builds a parser over that cube before the explorers are initialised. Three lazily created
' DataRankAnalysis objects hold the row, measure and filter selections. UpdateData gathers their
' parser objects into one shared SAData instance and enables Run and OK only when rows and
' measures are present.
Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP

Partial Public Class PowerSegmentation
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Common.ISuperToolTip, IDesignOlapReport, IStatusBar,
ILocalization, ILicense, IImageList, IColorSchema


    Public Sub New(ByRef MyCaller As IPowerPanel, ByRef MyDataSource As Solutions.DataSource)
        InitializeComponent()
        AddHandler Me.KeyDown, AddressOf DialogPopupCreateFile_KeyDown
        Me.InitialiseRibbon()
        ' mvarFirstPass is True only while the explorers and status bar menus are being set up,
        ' and is reset at the end of the constructor.
        mvarFirstPass = True
        mvarCaller = MyCaller
        ' With KeyPreview on, the KeyDown handler attached above also receives keys pressed while
        ' a child control has focus.
        Me.KeyPreview = True
        mvarDataSource = MyDataSource
        ' CType fails at run time if the data source's cube is not a Cube.
        mvarCube = CType(MyDataSource.Cube, Cube)
        ' The parser builder takes the cube, so mvarCube has to be assigned first.
        mvarParserBuilder = New OlapParser.ParserBuilder(mvarCube)
        Me.InitialiseExplorers()
        ' Save starts disabled; this constructor never enables it.
        Me.MenuSave.Enabled = False
        Me.SetStatusBarMenus()
        mvarFirstPass = False
    End Sub

    Public ReadOnly Property Caller As Cydalio.ClearView.IPowerPanel Implements IDesignOlapReport.Caller
        Get
            Return mvarCaller
        End Get
    End Property



    Public ReadOnly Property SAData As BIAnalysis.Segmentation.SAData
        Get
            ' UpdateData also creates this object when it is missing, so both paths share one
            ' instance.
            If mvarSAData Is Nothing Then
                mvarSAData = New BIAnalysis.Segmentation.SAData
            End If
            Return mvarSAData
        End Get
    End Property
    Public ReadOnly Property DialogOk As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property DataSource As Solutions.DataSource
        Get
            Return mvarDataSource
        End Get
    End Property
    Public ReadOnly Property ParserBuilder As OlapParser.ParserBuilder
        Get
            Return mvarParserBuilder
        End Get
    End Property




    Public ReadOnly Property RowData As DataRankAnalysis
        Get
            If mvarRowData Is Nothing Then
                ' Each analysis object is created once and then reused, so its selections carry
                ' over between UpdateData calls.
                mvarRowData = New DataRankAnalysis(Me, DataRankAnalyisEnum.RowData)
            End If
            Return mvarRowData

        End Get
    End Property
    Public ReadOnly Property MeasureData As DataRankAnalysis
        Get
            If mvarMeasureData Is Nothing Then
                mvarMeasureData = New DataRankAnalysis(Me, DataRankAnalyisEnum.MeasureData)
            End If
            Return mvarMeasureData
        End Get
    End Property
    Public ReadOnly Property FilterData As DataRankAnalysis
        Get
            If mvarFilterData Is Nothing Then
                mvarFilterData = New DataRankAnalysis(Me, DataRankAnalyisEnum.FilterData)
            End If
            Return mvarFilterData
        End Get
    End Property


    Public ReadOnly Property PivotTable As Win.OLAP.PivotTable
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Cube As Cube Implements IDesignOlapReport.Cube
        Get
            Return mvarCube
        End Get
    End Property
    Public Sub UpdateData(Optional ByVal Myrecord As Boolean = False) Implements IDesignOlapReport.UpdateData
        If mvarSAData Is Nothing Then
            mvarSAData = New BIAnalysis.Segmentation.SAData
        End If
        ' The three lists are cleared before the selections are re-read, so repeated calls rebuild
        ' them from the current selections only.
        Me.mvarSAData.MemberData.Clear()
        Me.mvarSAData.MeasureData.Clear()
        Me.mvarSAData.FilterData.Clear()
        Me.RowData.UpdateSelections()
        Me.MeasureData.UpdateSelections()
        Me.FilterData.UpdateSelections()
        Dim Result As Boolean = False
        ' Run and OK need at least one row and at least one measure; filters are
        ' optional, so an empty filter list never disables them.
        Result = Me.RowData.ParserObjects.Count > 0
        Result = Result AndAlso Me.MeasureData.ParserObjects.Count > 0
        Me.MenuExecute.Enabled = Result
        Me.ButtonOK.Enabled = Result
        ' The lists are refilled even when the buttons end up disabled, so SAData always mirrors
        ' the current selections.
        Me.mvarSAData.MemberData.AddRange(Me.RowData.ParserObjects)
        Me.mvarSAData.MeasureData.AddRange(Me.MeasureData.ParserObjects)
        Me.mvarSAData.FilterData.AddRange(Me.FilterData.ParserObjects)
    End Sub

End Class
