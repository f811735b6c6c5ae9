' Left out (README): an older DAX editor (PowerDAXEditor is the built one): nothing that builds creates it.
Imports System.ComponentModel
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP.Localization
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Data
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports C1.Win.C1Report
Imports C1.C1Excel
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Helpers

Partial Public Class DAXReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Common.ISuperToolTip, IStatusBar, Cydalio.Common.IColorSchema, Cydalio.Common.IImageList

    Private WithEvents mvarDimensionsSource As DimOlapReport
    Private WithEvents mvarMeasureSource As DimOlapReport
    Private WithEvents mvarNamedSetSource As DimOlapReport

    Private WithEvents mvarDAXTable As Cydalio.Win.OLAP.DAXTable

    ''' <summary>
    ''' Builds the editor from an existing DAXTable. It takes that table's data source and pivot
    ''' styles and preloads its command text. mvarFirstPass stays True for the whole of construction
    ''' and is cleared only as the final step.
    ''' </summary>
    Friend Sub New(ByRef MyCaller As IPowerPanel, ByVal MySource As DAXTable)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mvarFirstPass = True

        ' The ribbon is set up right after InitializeComponent, before the caller or data source
        ' are assigned.
        InitRibbon()

        mvarCaller = MyCaller

        DockReduceExtension = True

        ' This line reads mvarCaller.Ribbon, so it must run after mvarCaller is assigned above.
        Me.VisualStyle = mvarCaller.Ribbon.VisualStyle

        mvarDataSource = MySource.DataSource

        ' Only the style list is kept here. The DAXTable property later copies these style names
        ' into the new table the first time it builds one.
        mvarPivotStyles = MySource.StyleManager.PivotStyles

        mvarIsNew = True

        StatusBar.Visible = True

        ' Enables drag and drop on the text area and routes DragOver and DragDrop to this form's
        ' handlers, so items can be dropped into the query text.
        MdxEditor.TextEditor.TextArea.AllowDrop = True
        AddHandler MdxEditor.TextEditor.TextArea.DragOver, AddressOf Me.OnMdxEditorDragOver
        AddHandler MdxEditor.TextEditor.TextArea.DragDrop, AddressOf Me.OnMdxEditorDragDrop

        ' A null or empty source command is skipped, so the editor keeps whatever text it already
        ' holds.
        If Not String.IsNullOrEmpty(MySource.Command) Then MdxEditor.Command = MySource.Command

        mvarFirstPass = False

    End Sub

    ''' <summary>
    ''' Builds the editor straight from a data source. It does the same setup as the DAXTable
    ''' overload, but leaves mvarPivotStyles and the editor command as they are.
    ''' </summary>
    Friend Sub New(ByRef MyCaller As IPowerPanel, ByVal MySource As DataSource)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mvarFirstPass = True

        InitRibbon()

        mvarCaller = MyCaller

        DockReduceExtension = True

        Me.VisualStyle = mvarCaller.Ribbon.VisualStyle

        mvarDataSource = MySource

        mvarIsNew = True

        StatusBar.Visible = True

        MdxEditor.TextEditor.TextArea.AllowDrop = True
        AddHandler MdxEditor.TextEditor.TextArea.DragOver, AddressOf Me.OnMdxEditorDragOver
        AddHandler MdxEditor.TextEditor.TextArea.DragDrop, AddressOf Me.OnMdxEditorDragDrop

        mvarFirstPass = False
    End Sub

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    Public ReadOnly Property IsSave() As Boolean
        Get
            Return mvarIsSave
        End Get
    End Property

    Public ReadOnly Property DataSource() As DataSource
        Get
            Return mvarDataSource
        End Get
    End Property

    Public ReadOnly Property IsNew() As Boolean
        Get
            Return mvarIsNew
        End Get
    End Property

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    ''' <summary>
    ''' Not cached here: each read goes back to CubeServerConnection.Cube.
    ''' </summary>
    Public ReadOnly Property Cube() As Cube
        Get
            Return CubeServerConnection.Cube
        End Get
    End Property

    ''' <summary>
    ''' Built once, on first read, and then reused. If Cube is Nothing, nothing is created and
    ''' Nothing is returned, so a later read tries again once a cube exists.
    ''' </summary>
    Public Overridable Shadows ReadOnly Property DimensionsSource() As DimOlapReport
        Get
            If mvarDimensionsSource Is Nothing Then
                If Cube IsNot Nothing Then
                    mvarDimensionsSource = New DimOlapReport(DimensionAreaEnum.MDX)
                    mvarDimensionsSource.RetrieveObjectDisplayMode = Cydalio.Win.OLAP.DimensionDisplayMode.Hierarchies
                    mvarDimensionsSource.Dock = DockStyle.Fill
                    mvarDimensionsSource.ImageList = ImageList
                    mvarDimensionsSource.Cube = Cube
                    mvarDimensionsSource.RetrieveFields()
                End If
            End If
            Return mvarDimensionsSource

        End Get
    End Property

    ''' <summary>
    ''' Built on first read and cached. Unlike DimensionsSource, it is created even when Cube is
    ''' Nothing, and that instance is the one kept.
    ''' </summary>
    Public ReadOnly Property MeasureSource() As DimOlapReport
        Get
            If mvarMeasureSource Is Nothing Then
                mvarMeasureSource = New DimOlapReport(DimensionAreaEnum.MDX)
                mvarMeasureSource.RetrieveObjectDisplayMode = Cydalio.Win.OLAP.DimensionDisplayMode.Measures
                mvarMeasureSource.Dock = DockStyle.Fill
                mvarMeasureSource.ImageList = ImageList
                mvarMeasureSource.Cube = Cube
                mvarMeasureSource.RetrieveFields()
            End If
            Return mvarMeasureSource

        End Get
    End Property

    ''' <summary>
    ''' Same lazy pattern as MeasureSource, but it lists collections instead of measures. It is also
    ''' built without checking Cube.
    ''' </summary>
    Public ReadOnly Property NamedSetSource() As DimOlapReport
        Get
            If mvarNamedSetSource Is Nothing Then
                mvarNamedSetSource = New DimOlapReport(DimensionAreaEnum.MDX)
                mvarNamedSetSource.RetrieveObjectDisplayMode = Cydalio.Win.OLAP.DimensionDisplayMode.Collections
                mvarNamedSetSource.Dock = DockStyle.Fill
                mvarNamedSetSource.ImageList = ImageList
                mvarNamedSetSource.Cube = Cube
                mvarNamedSetSource.RetrieveFields()
            End If
            Return mvarNamedSetSource

        End Get
    End Property

    ''' <summary>
    ''' Created once, from the form's image list, its PivotDataSet and the caller's workbooks.
    ''' DockPanel must be assigned as the connection container before Initialize runs.
    ''' </summary>
    Public ReadOnly Property DAXFunctionSource() As Cydalio.Win.OLAP.DAXFunctionSource
        Get
            If mvarPivotFunctionSource Is Nothing Then
                mvarPivotFunctionSource = New Cydalio.Win.OLAP.DAXFunctionSource(ImageList, Me.PivotDataSet, Caller.Workbooks)
                mvarPivotFunctionSource.ConnectionContainer = DockPanel
                mvarPivotFunctionSource.Initialize()
            End If

            Return mvarPivotFunctionSource

        End Get
    End Property

    ''' <summary>
    ''' Creates the table on first read from the current CubeServerConnection and DataSource. It
    ''' then wires in the image lists, dock panel, PivotDataSet and the caller's calculated members,
    ''' and returns the same instance on every later read.
    ''' </summary>
    Public ReadOnly Property DAXTable() As DAXTable Implements Cydalio.Win.OLAP.IDAXTableEvents.DAXTable
        Get

            If mvarDAXTable Is Nothing Then
                mvarDAXTable = New DAXTable(CubeServerConnection, DataSource)

                If mvarDAXTable IsNot Nothing Then
                    mvarDAXTable.ImageList16 = ImageList
                    mvarDAXTable.ImageList32 = LargeImageList
                    mvarDAXTable.ConnectionContainer = DockPanel
                    mvarDAXTable.PivotDataSet = Me.PivotDataSet
                    mvarDAXTable.CalculatedMembersSource = Caller.CalculatedMembersSource
                End If

                ' The table's default styles are cleared only when at least one source style
                ' exists. With a Nothing or empty list, the defaults stay. For example, three
                ' source styles leave the table with exactly those three style names.
                If mvarPivotStyles IsNot Nothing Then
                    If mvarPivotStyles.Count > 0 Then
                        mvarDAXTable.StyleManager.Clear()

                        Dim StyleItem As PivotStyle
                        For Each StyleItem In mvarPivotStyles

                            ' Only the style name is passed on; the other properties of the
                            ' PivotStyle are not copied here.
                            mvarDAXTable.StyleManager.Add(StyleItem.StyleName)

                        Next
                    End If
                End If
            End If
            Return mvarDAXTable
        End Get

    End Property

    ''' <summary>
    ''' Always the editor's current text, read live, so edits made after construction are included.
    ''' </summary>
    Public ReadOnly Property DAXCommand() As String
        Get
            Return MdxEditor.Command
        End Get
    End Property

End Class
