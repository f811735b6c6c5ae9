' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Option Strict Off
Option Explicit On

Imports C1.C1Excel
Imports C1.C1Report
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Report
Imports C1.Win.C1Input
Imports C1.Win.C1InputPanel
Imports Cydalio.Common
Imports Cydalio.Common.Controls
Imports Cydalio.Common.Interfaces
Imports Cydalio.Win.Controls
Imports Cydalio.Olap.Parser
Imports Cydalio.Win.GridTools
Imports Cydalio.Olap.DataExtract.Legacy
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Olap
Imports Cydalio.Win.SQL

Imports System.Xml.Serialization
Imports System.IO
Imports C1.Win.C1Chart
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation

Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap



Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements ISegmentationControlEvents
    Implements IDistributionAnalysisEvents
    Implements IPivotTableEvents
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IImageList

#Region " Windows Form Designer generated code "

#End Region
#Region "Designer Data Source"

#End Region

    ''' <summary>
    ''' Builds the named-set source on first read, binds it to CubeSource and sends its
    ''' PropertyChange events to OnPivotMetaDataSource. Later reads return the same instance, so the
    ''' handler is attached only once.
    ''' </summary>
    ReadOnly Property NamedSetSource() As DimOlapReport
        Get
            If mvarNamedSetSource Is Nothing Then
                mvarNamedSetSource = New DimOlapReport(PowerView.Cube, DimensionDisplayMode.Depth, DimensionDisplayDepth.DepthOne, DimensionUsage.Map)
                mvarNamedSetSource.Source = CubeSource
                mvarNamedSetSource.Dock = DockStyle.Fill
                AddHandler mvarNamedSetSource.PropertyChange, AddressOf OnPivotMetaDataSource
            End If
            Return mvarNamedSetSource
        End Get
    End Property

    ''' <summary>
    ''' Creates the filter source on first access with the window's UIAgent, fills it to its
    ''' container, and returns the cached control on every later call.
    ''' </summary>
    ReadOnly Property FilterSource() As FilterSource
        Get
            If _FilterSource Is Nothing Then
                _FilterSource = New FilterSource(Me.UIAgent)
                _FilterSource.Dock = DockStyle.Fill
            End If
            Return _FilterSource
        End Get
    End Property


    ''' <summary>
    ''' Tells whether the pivot table already exists without building it, unlike reading PivotTable,
    ''' which creates one on demand.
    ''' </summary>
    ReadOnly Property IsPivotTableAvailable() As Boolean
        Get
            Return Not PivotTableTemp Is Nothing
        End Get
    End Property

    ''' <summary>
    ''' The first read creates the pivot table from PowerView for CubeName. It applies this window's
    ''' color schema, tooltips and language, initialises its controls, parents it in pnlPivotTable
    ''' and gives the panel PowerView. ColorSchema, SuperToolTip, UIAgent and PowerView must
    ''' therefore be set before anything reads this property.
    ''' </summary>
    ReadOnly Property PivotTable() As PivotTable
        Get
            If PivotTableTemp Is Nothing Then
                PivotTableTemp = PowerView.CreatePivotTable(CubeName)
                PivotTableTemp.ColorSchema = ColorSchema
                PivotTableTemp.SuperToolTip = SuperToolTip
                PivotTableTemp.Display = UIAgent.Language
                PivotTableTemp.InitialiseControls()
                PivotTableTemp.Parent = pnlPivotTable
                pnlPivotTable.Controls.Add(PivotTableTemp)
                pnlPivotTable.PowerView = PowerView
            End If
            Return PivotTableTemp
        End Get
    End Property

    ''' <summary>
    ''' Sets up the ribbon images, analysis panels, cube browser and explorers, then applies access
    ''' rights and text resources. ColorSchema, CubeSource, UIAgent and AccessLevel are all read
    ''' here, so assign them before calling.
    ''' </summary>
    Friend Sub InitialiseControls()
        Dim myAssembly As System.Reflection.Assembly
        Dim imageStream As Stream
        Dim icoMain As System.Drawing.Icon = Nothing
        ' The icon and ribbon images load inside one Try. An exception there skips the rest of the
        ' image assignments, but the setup after End Try still runs.
        Try
            myAssembly = System.Reflection.Assembly.GetExecutingAssembly()
            imageStream = myAssembly.GetManifestResourceStream("PowerPanels24.ico")
            icoMain = New System.Drawing.Icon(imageStream)
            If Not icoMain Is Nothing Then
                Me.Icon = icoMain
            End If
            rbSegmentation.Image = ImageListLarge.Images(40)
            rbDistribution.Image = ImageListLarge.Images(41)
            rbConditional.Image = ImageListLarge.Images(42)
            rbPivotTable.Image = ImageListLarge.Images(43)
            rbFilter.Image = ImageListLarge.Images(61)
            rbFullScreen.Image = ImageListLarge.Images(15)
            rbWindow.Image = ImageListLarge.Images(16)
            rbOpen.Image = ImageListLarge.Images(26)
            rbSave.Image = ImageListLarge.Images(27)
        Catch ex As System.Exception
        End Try
        ' With the tabs hidden, the first page stays selected until code changes SelectedIndex.
        tcAnalysis.SelectedIndex = 0
        tcAnalysis.ShowTabs = False

        PivotGrid1.ColorSchema = ColorSchema
        PivotGrid1.Source = CubeSource

        ' Each analysis control is initialised before it is added to its panel. The panel heights
        ' are fixed pixel values.
        BusinessControl1.Initialise()
        SegmentationControl1.Initialise()
        DistributionAnalysis1.Initialise()

        pnlBusiness.Controls.Add(BusinessControl1)
        pnlSegmentation.Controls.Add(SegmentationControl1)
        pnlDistribution.Controls.Add(DistributionAnalysis1)
        pnlBusiness.Height = 48
        pnlSegmentation.Height = 44
        pnlDistribution.Height = 90

        pnlCubeBrowser.Controls.Add(CubeBrowser)
        CubeBrowser.Parent = pnlCubeBrowser
        CubeBrowser.ColorSchema = ColorSchema
        unrMain.Visible = True
        pnlPivotTable.ColorSchema = ColorSchema
        pnlWelcome.Visible = False

        ' Each explorer is created only if it is absent, so calling this method again keeps the
        ' existing instances. The explorers are chained through PreviousExplorer: Distribution
        ' points back to Segmentation and Conditional points back to Distribution. This order of
        ' creation ensures each link refers to an explorer that already exists. All three start
        ' hidden inside pnlExplorer.
        If SegmentationExplorer Is Nothing Then
            SegmentationExplorer = New SegmentationExplorer(Me.UIAgent)
            SegmentationExplorer.Name = "Segmentation"
            SegmentationExplorer.Text = "Segmentation"
            pnlExplorer.Controls.Add(SegmentationExplorer)
            SegmentationExplorer.Visible = False
            SegmentationExplorer.ColorSchema = ColorSchema
        End If
        If DistributionExplorer Is Nothing Then
            DistributionExplorer = New DistributionExplorer(Me.UIAgent)
            DistributionExplorer.Name = "Distribution"
            DistributionExplorer.Text = "Distribution"
            pnlExplorer.Controls.Add(DistributionExplorer)
            DistributionExplorer.PreviousExplorer = SegmentationExplorer
            DistributionExplorer.Visible = False
            DistributionExplorer.ColorSchema = ColorSchema
        End If
        If ConditionalExplorer Is Nothing Then
            ConditionalExplorer = New ConditionalExplorer(Me.UIAgent)
            ConditionalExplorer.Name = "Conditional"
            ConditionalExplorer.Text = "Conditional"
            pnlExplorer.Controls.Add(ConditionalExplorer)
            ConditionalExplorer.PreviousExplorer = DistributionExplorer
            ConditionalExplorer.Visible = False
        End If

        ' Export and print need an AccessLevel of 1 or more. A value of 0 or below disables both
        ' buttons.
        btnExport.Enabled = AccessLevel > 0
        btnPrint.Enabled = AccessLevel > 0
        ' Resources are loaded first. Localise runs only when the UI language is not English.
        InitResources()
        If UIAgent.Language <> Constants.LanguageEnum.English Then
            Localise()
        End If
    End Sub

    ''' <summary>
    ''' Closes the form, then records acceptance in mvarDialogOk. The cancel handler below records
    ''' False instead.
    ''' </summary>
    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs)

        Me.Close()
        mvarDialogOk = True
    End Sub

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs)

        Me.Close()
        mvarDialogOk = False
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' Handles PropertyChange from the named-set source. Reading PivotTable here creates the pivot
    ''' table if it does not exist yet, so the early return happens only if that creation yields
    ''' Nothing.
    ''' </summary>
    Protected Overridable Sub OnPivotMetaDataSource(ByRef MySender As Cydalio.Win.Olap.CubeObjectsSource, ByVal MyProperty As Cydalio.Win.Olap.CubeObjectsSourceEnum, ByRef MyData As Object)
        Dim myPivotTable As PivotTable
        MySender.OnMenuSelected()
        myPivotTable = PivotTable
        If myPivotTable Is Nothing Then
            Return
        End If
        ' Column, row, measure and dimension requests are passed to the pivot table with their
        ' data. The status-bar event turns the progress panel on and the finished-add-to-filter
        ' event turns it off. Any other value is ignored.
        Select Case MyProperty
            Case CubeObjectsSourceEnum.CubeMenu
                ' The context menu is prepared against the pivot table's parser, using MyData as
                ' the selected cube object.
                MySender.PrepareContextMenu(myPivotTable.OdpParser, MyData)
                If MySender.MenuAddToFilter Is Nothing Then
                    Return
                End If
                If Not MySender.MenuAddToFilter.Visible Then
                    Return
                End If
                If MySender.MenuAddToFilter.Items.Count > 0 Then
                    Return
                End If
            Case CubeObjectsSourceEnum.ColumnSource, CubeObjectsSourceEnum.RowSource, CubeObjectsSourceEnum.MeasureSource, CubeObjectsSourceEnum.DimensionSource
                myPivotTable.DoDimensionSourceRequest(MyProperty, MyData)
            Case CubeObjectsSourceEnum.SystemViewStatusBar
                SetPanelProgress("Populating data...", True)
            Case CubeObjectsSourceEnum.FinishedAddToFilter
                SetPanelProgress("Ready", False)
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Maps F1 to help, Return to OK and Escape to cancel by calling the button handlers directly
    ''' with a Nothing sender and empty event arguments. Any other key is ignored.
    ''' </summary>
    Private Sub OlapReportBuilder_KeyDown(ByVal MySender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim KeyCode As Keys = CType(e.KeyCode, Keys)
        If KeyCode = Keys.F1 Then
            Me.btnHelp_Click(Nothing, System.EventArgs.Empty)
        ElseIf KeyCode = Keys.Return Then
            Me.btnOk_Click(Nothing, System.EventArgs.Empty)
        ElseIf KeyCode = Keys.Escape Then
            Me.btnCancel_Click(Nothing, System.EventArgs.Empty)
        End If
    End Sub


End Class
