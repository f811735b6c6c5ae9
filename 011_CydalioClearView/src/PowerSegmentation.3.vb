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
        mvarFirstPass = True
        Me.InitialiseExplorers()
        mvarCaller = MyCaller
        ' This must follow the assignment of mvarCaller, because the repository data source is
        ' read through the caller.
        Me.RepositoryDataSource = mvarCaller.PowerRepository.DataSource
        Me.KeyPreview = True
        mvarDataSource = MyDataSource
        mvarCube = CType(MyDataSource.Cube, Cube)
        ' The parser builder takes the cube, so mvarCube has to be assigned first.
        mvarParserBuilder = New OlapParser.ParserBuilder(mvarCube)
        ' Save, Save As and Export start disabled; this constructor never enables them.
        Me.rbnSave.Enabled = False
        Me.rbnSaveAs.Enabled = False
        Me.rbnExport.Enabled = False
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
            ' Created once and bound to QPRSource at that moment; a later change to QPRSource does
            ' not reach this existing instance. MeasureData and FilterData follow the same rule.
            If mvarRowData Is Nothing Then
                mvarRowData = New DataRankAnalysis(Me, DataRankAnalyisEnum.RowData)
                mvarRowData.OlapReport = Me.QPRSource
            End If
            Return mvarRowData

        End Get
    End Property
    Public ReadOnly Property MeasureData As DataRankAnalysis
        Get
            If mvarMeasureData Is Nothing Then
                mvarMeasureData = New DataRankAnalysis(Me, DataRankAnalyisEnum.MeasureData)
                mvarMeasureData.OlapReport = Me.QPRSource
            End If
            Return mvarMeasureData
        End Get
    End Property
    Public ReadOnly Property FilterData As DataRankAnalysis
        Get
            If mvarFilterData Is Nothing Then
                mvarFilterData = New DataRankAnalysis(Me, DataRankAnalyisEnum.FilterData)
                mvarFilterData.OlapReport = Me.QPRSource
            End If
            Return mvarFilterData
        End Get
    End Property

    Public ReadOnly Property SegmentationControl As BIAnalysis.Segmentation.SegmentationControl Implements ISegmentationControlEvents.SegmentationControl
        Get

            ' Built once on first access and then reused; this needs Caller to be set already,
            ' because its PowerRepository is read here.
            If Me.mvarSegmentationControl Is Nothing Then
                Me.mvarSegmentationControl = New BIAnalysis.Segmentation.SegmentationControl(Me.ColorSchema, Me.RepositoryDataSource)
                Me.mvarSegmentationControl.FullDepartmentEnabled = Me.StaffPerspective
                Me.mvarSegmentationControl.Repository = Me.Caller.PowerRepository
                Me.mvarSegmentationControl.FullProductEnabled = Me.GoodsPerspective
                ' InitializeLayout runs after the department, product and repository settings are
                ' assigned and before the control is added to the panel.
                Me.mvarSegmentationControl.InitializeLayout()
                Me.mvarSegmentationControl.HostPanel = Me.pnlSegmentation
                Me.pnlSegmentation.Controls.Add(Me.mvarSegmentationControl)
                Me.pnlSegmentation.ColorSchema = Me.ColorSchema
                Me.tbnNodesAsSegments.Checked = False
                Me.tbnNodesAsCustomers.Checked = False
                Me.tbnNodesAsSales.Checked = False
                ' Exactly one node-size button ends up checked when NodeSizeGlobal is Segments,
                ' Customers or Sales; any other value leaves all three unchecked.
                Select Case Me.mvarSegmentationControl.NodeSizeGlobal
                    Case Is = Cydalio.BIAnalysis.Segmentation.SANodeSizeEnum.Segments
                        Me.tbnNodesAsSegments.Checked = True
                    Case Is = Cydalio.BIAnalysis.Segmentation.SANodeSizeEnum.Customers
                        Me.tbnNodesAsCustomers.Checked = True
                    Case Is = Cydalio.BIAnalysis.Segmentation.SANodeSizeEnum.Sales
                        Me.tbnNodesAsSales.Checked = True
                End Select
            End If

            Return Me.mvarSegmentationControl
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
        Me.mvarSAData.Measures.Clear()
        Me.mvarSAData.Filters.Clear()
        Me.RowData.UpdateSelections()
        Me.MeasureData.UpdateSelections()
        Me.FilterData.UpdateSelections()
        Dim Result As Boolean = False
        ' Run, Preview and OK need at least one row and at least one measure; filters are
        ' optional, so an empty filter list never disables them.
        Result = Me.RowData.Selections.Count > 0
        Result = Result AndAlso Me.MeasureData.Selections.Count > 0
        Me.rbnRun.Enabled = Result
        Me.rbnPreview.Enabled = Result
        Me.rbnOk.Enabled = Result
        Me.mvarSAData.AddRows(Me.RowData.Selections)
        Me.mvarSAData.AddMeasures(Me.MeasureData.Selections)
        Me.mvarSAData.AddFilters(Me.FilterData.Selections)
        ' Name and type are trimmed, so text made only of spaces is stored as an empty string.
        Me.mvarSAData.SetName(Trim(Me.txtName.Text))
        Me.mvarSAData.SetType(Trim(Me.txtType.Text))
    End Sub

End Class
