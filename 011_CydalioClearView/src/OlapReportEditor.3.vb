' Left out (README): an older MDX editor (PowerMDXEditor is the built one): nothing that builds creates it.
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1Report
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports PowerPanels.Repositories

'*-------------------------------------------
#Region " OlapReportEditor objects"
Partial Public Class OlapReportEditor
    Inherits C1RibbonForm
    Implements IPivotTableEvents
    Implements ISuperToolTip
    Implements IStatusBar
    Implements IColorSchema, IImageList

    ''' <summary>
    ''' These three report fields are declared WithEvents, so Handles clauses in the class can bind
    ''' to their events; only mvarDimensionsSource is created here, lazily by DimensionsSource.
    ''' </summary>
    Dim WithEvents mvarDimensionsSource As DimOlapReport
    Dim WithEvents mvarMeasureSource As DimOlapReport
    Dim WithEvents mvarNamedSetSource As DimOlapReport

    Dim WithEvents mvarPivotTable As PivotTable

    '******************************************************
    Public Event Save As SaveObject

    '******************************************************
    Friend Sub New(ByRef MyCaller As IPowerPanel, ByVal MySource As PivotTable)
        ' mvarFirstPass stays True for the whole of construction, including InitializeComponent,
        ' and is reset to False only as the last step.
        mvarFirstPass = True
        InitializeComponent()

        mvarCaller = MyCaller
        Me.KeyPreview = True
        Me.VisualStyle = mvarCaller.ColorSchema.VisualStyle
        mvarDataSource = MySource.DataSource
        ' The editor keeps clones of the pivot data, parser builder (Clone(True)) and styles
        ' rather than MySource's own objects, so edits here work on separate copies.
        mvarPivotData = MySource.PivotData.Clone()
        mvarParserBuilder = MySource.ParserBuilder.Clone(True)
        mvarPivotStyles = MySource.PivotStyles.Clone()
        ' mvarIsNew is set to True here as well, even though this constructor starts from an
        ' existing pivot table.
        mvarIsNew = True
        Me.RibbonMain.Minimized = True
        ' Enabling AllowDrop and wiring DragOver and DragDrop lets items be dragged into the MDX
        ' text area; without AllowDrop the DragDrop handler would never run.
        TheMdxEditor.MdxEditor.TextArea.AllowDrop = True
        AddHandler TheMdxEditor.MdxEditor.TextArea.DragOver, AddressOf OnMdxEditorDragOver
        AddHandler TheMdxEditor.MdxEditor.TextArea.DragDrop, AddressOf OnMdxEditorDragDrop
        ' MDX text is loaded only when pivot data exists and its Mdx is non-empty; otherwise the
        ' editor keeps whatever InitializeComponent left in it.
        If mvarPivotData IsNot Nothing AndAlso Not String.IsNullOrEmpty(mvarPivotData.Mdx) Then
            TheMdxEditor.Text = mvarPivotData.Mdx
        End If
        mvarFirstPass = False

    End Sub
    Friend Sub New(ByRef MyCaller As IPowerPanel, ByVal MySource As DataSource)
        mvarFirstPass = True
        InitializeComponent()

        mvarCaller = MyCaller
        Me.KeyPreview = True
        Me.VisualStyle = mvarCaller.ColorSchema.VisualStyle
        mvarDataSource = MySource
        ' Starting from a bare DataSource there is no pivot data or parser builder, and
        ' mvarPivotStyles is left unassigned.
        mvarPivotData = Nothing
        mvarParserBuilder = Nothing
        mvarIsNew = True
        Me.RibbonMain.Minimized = True
        TheMdxEditor.MdxEditor.TextArea.AllowDrop = True
        AddHandler TheMdxEditor.MdxEditor.TextArea.DragOver, AddressOf OnMdxEditorDragOver
        AddHandler TheMdxEditor.MdxEditor.TextArea.DragDrop, AddressOf OnMdxEditorDragDrop
        ' mvarPivotData was just set to Nothing, so this condition is always False in this
        ' constructor and the editor text is left unchanged.
        If mvarPivotData IsNot Nothing AndAlso Not String.IsNullOrEmpty(mvarPivotData.Mdx) Then
            TheMdxEditor.Text = mvarPivotData.Mdx
        End If
        mvarFirstPass = False

    End Sub

    '******************************************************
    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property
    '******************************************************
    Public ReadOnly Property IsSave() As Boolean
        Get
            IsSave = mvarIsSave
        End Get
    End Property
    '******************************************************
    Public Overridable ReadOnly Property DataSource() As DataSource
        Get
            DataSource = mvarDataSource
        End Get
    End Property
    '******************************************************
    Public Overridable ReadOnly Property IsNew() As Boolean
        Get
            IsNew = mvarIsNew
        End Get
    End Property
    '******************************************************
    Public Overridable ReadOnly Property DialogOk() As Boolean
        Get
            DialogOk = mvarDialogOk
        End Get
    End Property
    '******************************************************
    Public Overridable ReadOnly Property PivotData() As PivotData
        Get
            Return mvarPivotData
        End Get
    End Property
    '******************************************************
    Public Overridable ReadOnly Property ParserBuilder() As ParserBuilder
        Get
            Return mvarParserBuilder
        End Get
    End Property
    '******************************************************
    Public Overridable ReadOnly Property Cube() As Connectors.Olap.Cube
        Get
            ' Cube reads through ParserBuilder with no Nothing check, so it needs a parser
            ' builder, which the PivotTable constructor supplies and the DataSource constructor
            ' leaves as Nothing.
            Return ParserBuilder.Cube
        End Get
    End Property
    '********************************************************
    Public Overridable ReadOnly Property DimensionsSource() As DimOlapReport
        Get
            ' The dimensions report is created on first access, and only when a cube is available.
            ' If Cube is Nothing, the property returns Nothing and tries again on the next access.
            ' Once created, the report is filled from the cube through Refresh, and that same
            ' instance is returned on every later call.
            If mvarDimensionsSource Is Nothing Then
                If Me.Cube IsNot Nothing Then
                    mvarDimensionsSource = New DimOlapReport(Win.OLAP.DimensionAreaEnum.DimensionsArea)
                    mvarDimensionsSource.DisplayMode = DimensionDisplayMode.Full
                    mvarDimensionsSource.Dock = DockStyle.Fill
                    mvarDimensionsSource.ImageList = Me.ImageList
                    mvarDimensionsSource.Cube = Me.Cube
                    mvarDimensionsSource.Refresh()
                End If
            End If
            Return mvarDimensionsSource
        End Get
    End Property

End Class
#End Region
