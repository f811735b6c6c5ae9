' Left out (README): an older segmentation designer (PowerSegmentation is the built one): nothing that builds creates it.
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports Cydalio.Common

Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart
Imports C1.Win.C1Input

Partial Class SegmentationAnalysisReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISegmentationControlEvents
    Implements IStatusBar
    Implements IDesignOlapReport
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema
    Implements IImageList

#Region "Field members"
    ''' <summary>
    ''' Returned by the Cube property and passed to the set tree and to both function dialogs.
    ''' </summary>
    Private mvarCube As Cube
    ''' <summary>
    ''' One rank analysis per role: rows, measures and filters. Each is created lazily and reached
    ''' through its property, so StartUp has run before use.
    ''' </summary>
    Private mvarRowData As DataRankAnalysis
    Private mvarMeasureData As DataRankAnalysis
    Private mvarFilterData As DataRankAnalysis
    ''' <summary>
    ''' UpdateData rebuilds this from the three rank analyses and the two method combo boxes.
    ''' </summary>
    Private mvarSAData As SAData
#End Region

#Region "Properties"
    ''' <summary>
    ''' Builds the set tree on first read: it is created against the cube, loads the Sets area, is
    ''' initialized with the connection, then docked to fill. Later reads return the same instance.
    ''' </summary>
    Public ReadOnly Property NamedSetSource As DimOlapReport
        Get
            If ucARegTree Is Nothing Then
                ucARegTree = New DimOlapReport(Cube, DimensionDisplayMode.Caption, DimensionDisplayDepth.Member, Win.OLAP.DimensionUsage.Sets)
                Me.ucARegTree.LoadDimension(DimensionAreaEnum.Sets)
                Me.ucARegTree.FullInitialize(Connection)
                Me.ucARegTree.Dock = DockStyle.Fill
            End If
            Return ucARegTree
        End Get
    End Property

    ''' <summary>
    ''' Creates the analysis once, but StartUp runs with the current Connection on every read.
    ''' UpdateData reads RowData three times, so StartUp runs three times per update.
    ''' </summary>
    Public ReadOnly Property RowData As DataRankAnalysis
        Get
            If mvarRowData Is Nothing Then mvarRowData = New DataRankAnalysis(Me, DataRankAnalyisEnum.RowData)
            mvarRowData.StartUp(Connection)
            Return mvarRowData
        End Get
    End Property

    Public ReadOnly Property MeasureData As DataRankAnalysis
        Get
            If mvarMeasureData Is Nothing Then mvarMeasureData = New DataRankAnalysis(Me, DataRankAnalyisEnum.MeasureData)
            mvarMeasureData.StartUp(Connection)
            Return mvarMeasureData
        End Get
    End Property

    Public ReadOnly Property FilterData As DataRankAnalysis
        Get
            If mvarFilterData Is Nothing Then mvarFilterData = New DataRankAnalysis(Me, DataRankAnalyisEnum.FilterData)
            mvarFilterData.StartUp(Connection)
            Return mvarFilterData
        End Get
    End Property

    ''' <summary>
    ''' The setter only stores the control. The getter builds one on first read, initializes it
    ''' before adding it to ReportPage, titles the page, and syncs the node-size buttons.
    ''' </summary>
    Public Property SegmentationControl As SegmentationControl Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents.SegmentationControl
        Set(Value As SegmentationControl)
            ucSegmentationControl = Value
        End Set
        Get
            If ucSegmentationControl Is Nothing Then
                ucSegmentationControl = New SegmentationControl(ReportTitle, ReportSettings)
                ucSegmentationControl.Localization = Localization
                ucSegmentationControl.SUITableUPC = SUIMember.UPC
                ucSegmentationControl.Connection = ProjectConnection
                ucSegmentationControl.Initialize()
                ucSegmentationControl.OwnerPage = ReportPage
                ReportPage.Controls.Add(ucSegmentationControl)
                ReportPage.Text = ReportTitle

                ' All three buttons are cleared first so at most one stays pressed. If
                ' InitialNodeSize matches none of the cases, none is pressed.
                Me.bttnSmallestSize.Pressed = False
                Me.bttnMiddleSize.Pressed = False
                Me.bttnStdSize.Pressed = False
                Select Case ucSegmentationControl.InitialNodeSize
                    Case SANodeSizeEnum.Small
                        Me.bttnSmallestSize.Pressed = True
                    Case SANodeSizeEnum.Medium
                        Me.bttnMiddleSize.Pressed = True
                    Case SANodeSizeEnum.Large
                        Me.bttnStdSize.Pressed = True
                End Select
            End If
            Return CType(ucSegmentationControl, SegmentationControl)
        End Get
    End Property

    Public ReadOnly Property PivotTable As Win.OLAP.PivotTable
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' True when either the plain or the analysis segmentation control already exists. It reads the
    ''' fields directly, so unlike the SegmentationControl getter it never creates a control.
    ''' </summary>
    Private Function IsSegmentationControl() As Boolean
        If Me.ucSegmentationControl IsNot Nothing Then Return True
        If Me.ucAnalysisSegmentationControl IsNot Nothing Then Return True
        Return False
    End Function

    Public ReadOnly Property Cube As Cube Implements IDesignOlapReport.Cube
        Get
            Return mvarCube
        End Get
    End Property
#End Region

#Region "Public methods"
    Public Sub UpdateData(Optional Myrecord As Boolean = False) Implements IDesignOlapReport.UpdateData
        Dim BState As Boolean

        ' The same SAData instance is reused and emptied rather than replaced, so its three lists
        ' hold only this refresh's items.
        If mvarSAData Is Nothing Then mvarSAData = New SAData()

        mvarSAData.RowItems.Clear()
        mvarSAData.MeasureItems.Clear()
        mvarSAData.FilterItems.Clear()

        RowData.RefreshItems()
        MeasureData.RefreshItems()
        FilterData.RefreshItems()

        BState = False
        ' Analyse, Export and Print need at least one row and one measure; filters are optional.
        ' For example, 2 rows and 0 measures disables all three buttons.
        BState = RowData.Items.Count > 0 AndAlso MeasureData.Items.Count > 0
        bttnAnalyse.Enabled = BState
        bttnExport.Enabled = BState
        bttnPrint.Enabled = BState

        mvarSAData.AddRowItems(RowData.Items)
        mvarSAData.AddMeasureItems(MeasureData.Items)
        mvarSAData.AddFilterItems(FilterData.Items)
        ' Both methods come from the selected combo items' Value, so each combo needs a selection
        ' before this runs.
        mvarSAData.AnalysisMethod = cboAnalysisMethod.SelectedItem.Value
        mvarSAData.RankingMethod = cboRankingMethod.SelectedItem.Value
    End Sub

    ''' <summary>
    ''' Opens the function dialog modally, prefilled with MyFunctionName, which is empty by default.
    ''' It returns the built function only when the dialog reports OK, otherwise Nothing.
    ''' </summary>
    Function GetParserFunction(Optional ByVal MyFunctionName As String = "") As ParserFunction Implements IDesignOlapReport.GetParserFunction
        Dim MyFunc As ParserFunction
        Dim _FrmFunction As FormFunctions

        MyFunc = Nothing

        _FrmFunction = New FormFunctions(Cube, Localization, Nothing, MyFunctionName, "", "")

        Try
            _FrmFunction.SetupControl(Connection)
            _FrmFunction.ShowDialog(Me)
            If _FrmFunction.IsDialogOK = True Then
                MyFunc = _FrmFunction.Function_
            End If
        Finally
            ' Runs in Finally, so the dialog is disposed even if setup or display throws.
            If _FrmFunction IsNot Nothing Then _FrmFunction.Dispose()
        End Try

        Return MyFunc
    End Function

    ''' <summary>
    ''' Same flow as GetParserFunction, but the dialog starts from an existing function. On cancel
    ''' it returns Nothing rather than the original, so callers must keep their own reference.
    ''' </summary>
    Function EditParserFunction(ByVal MyParserFunction As ParserFunction) As ParserFunction Implements IDesignOlapReport.EditParserFunction
        Dim MyFunc As ParserFunction

        MyFunc = Nothing

        Dim _FrmFunction As FormFunctions

        _FrmFunction = New FormFunctions(Cube, MyParserFunction, Localization)

        Try
            _FrmFunction.SetupControl(Connection)
            _FrmFunction.ShowDialog(Me)
            If _FrmFunction.IsDialogOK = True Then
                MyFunc = _FrmFunction.Function_
            End If
        Finally
            If _FrmFunction IsNot Nothing Then _FrmFunction.Dispose()
        End Try

        Return MyFunc
    End Function

#End Region

End Class
