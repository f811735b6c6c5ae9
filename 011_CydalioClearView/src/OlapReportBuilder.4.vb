' Left out (README): an older MDX designer (PowerMDXDesigner is the built one): nothing that builds creates it.
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView.ClearView.FormRibbonImageLists
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions.ClearView
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports C1.Win.C1InputPanel

Partial Public Class OlapReportBuilder
    Inherits C1RibbonForm

    Implements IStatusBar
    Implements IPivotTableEvents
    Implements IDesignOlapReport
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Solutions.IQueryHistory
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList

    ''' <summary>
    ''' Returns the caller passed to the constructor. It may be Nothing: the constructor checks for
    ''' that before reading the caller's color scheme and before seeding history.
    ''' </summary>
    Public ReadOnly Property Caller() As IPowerPanel Implements IDesignOlapReport.Caller
        Get
            Return mvarCaller
        End Get
    End Property


#Region "Class Members"

    ''' <summary>
    ''' MyCaller may be Nothing, but MyPivotQuery and its DataSource are dereferenced without
    ''' checks, so both must be set. The designer components, cube and parser builder are all ready
    ''' before the history seed and the history button update run.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel, ByRef MyPivotQuery As Solutions.PivotQuery)

        Call Me.InitializeComponent()

        AddHandler Me.KeyDown, AddressOf OlapReportBuilder_KeyDown
        AddHandler Me.Shown, AddressOf PivotTableWindow_Shown

        ' The history fields are set before InitializeLayout runs. mvarFirstPass stays True for
        ' the whole constructor and is cleared at the end, so it marks work done during
        ' construction.
        mvarCurrentHistoryIndex = 0
        mvarHistoryOn = True
        mvarFirstPass = True

        Call Me.InitializeLayout()

        mvarCaller = MyCaller

        ' The caller's scheme is copied only when a caller exists; otherwise the form keeps its
        ' default scheme.
        If MyCaller Is Nothing = False Then Me.Scheme = Me.mvarCaller.ColorSchema.Scheme

        Me.JustLoaded = True

        mvarPivotQuery = MyPivotQuery

        ' The data source and cube are cached from the pivot query. The parser builder and every
        ' lazily created designer below use mvarCube.
        mvarDataSource = MyPivotQuery.DataSource

        mvarCube = MyPivotQuery.DataSource.Cube

        ' The parser builder is built eagerly here. The ParserBuilder property can also rebuild it
        ' from mvarCube if the field is ever Nothing.
        mvarParserBuilder = New Cydalio.OlapParser.ParserBuilder(mvarCube)

        ' History is seeded only when it is empty and a caller can supply a layout. A single entry
        ' holds the caller's current layout and data source.
        If Me.HistoryItems.Count = 0 AndAlso Me.Caller IsNot Nothing Then

            Dim MyPivotHistory As New Cydalio.Olap.Data.PivotHistory

            MyPivotHistory.Layout = Me.Caller.GetLayout(False)

            MyPivotHistory.DataSource = mvarDataSource

            Call Me.HistoryItems.Add(MyPivotHistory)

            ' The index becomes the item count rather than a zero-based position. For example,
            ' after seeding one entry it is 1.
            mvarCurrentHistoryIndex = Me.HistoryItems.Count

        End If

        mvarFirstPass = False

        ' Every navigation button starts disabled. UpdateHistoryButtons is called last, so it sees
        ' the seeded history and the final index.
        Me.ButtonGoBack.Enabled = False
        Me.ButtonGoBackSelected.Enabled = False
        Me.ButtonGoForward.Enabled = False
        Me.ButtonGoForwardSelected.Enabled = False
        Me.ButtonClearHistory.Enabled = False

        Call Me.UpdateHistoryButtons()

    End Sub



#End Region


#Region "Report Builder & Component Properties"

    ''' <summary>
    ''' Reports mvarDialogOk as it currently stands; this property never changes it.
    ''' </summary>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property DataSource() As Cydalio.Solutions.DataSource
        Get
            Return (mvarDataSource)

        End Get
    End Property

    ''' <summary>
    ''' Lazy fallback: if the field is Nothing, a new builder is made from the cached cube, so
    ''' callers always get a builder.
    ''' </summary>
    Public ReadOnly Property ParserBuilder() As Cydalio.OlapParser.ParserBuilder
        Get
            If mvarParserBuilder Is Nothing Then mvarParserBuilder = New Cydalio.OlapParser.ParserBuilder(mvarCube)
            Return mvarParserBuilder
        End Get
    End Property

    ''' <summary>
    ''' The dimension, measure and named-set sources follow one pattern. Each is created on first
    ''' access with the cube and its own display mode (FlatList, Measures or NamedSet), bound to the
    ''' color schema once, and docked to fill its host. Later calls return the same instance.
    ''' </summary>
    Public ReadOnly Property DimensionsSource() As DimOlapReport
        Get

            If Me.DimOlapReportObject Is Nothing Then

                Me.DimOlapReportObject = New DimOlapReport(Me.Cube, DimensionDisplayMode.FlatList, DimensionDisplayDepth.Full, DimensionUsage.Default)

                Call Me.DimOlapReportObject.BindColorSchema(Me.ColorSchema)

                Me.DimOlapReportObject.Dock = System.Windows.Forms.DockStyle.Fill

            End If

            Return (Me.DimOlapReportObject)

        End Get
    End Property

    ''' <summary>
    ''' Same creation pattern as DimensionsSource, using the Measures display mode.
    ''' </summary>
    Public ReadOnly Property MeasureSource() As DimOlapReport
        Get

            If Me.MeasureOlapReportObject Is Nothing Then

                Me.MeasureOlapReportObject = New DimOlapReport(Me.Cube, DimensionDisplayMode.Measures, DimensionDisplayDepth.Full, DimensionUsage.Default)

                Call Me.MeasureOlapReportObject.BindColorSchema(Me.ColorSchema)

                Me.MeasureOlapReportObject.Dock = System.Windows.Forms.DockStyle.Fill

            End If

            Return (Me.MeasureOlapReportObject)

        End Get
    End Property

    ''' <summary>
    ''' Same creation pattern as DimensionsSource, using the NamedSet display mode.
    ''' </summary>
    Public ReadOnly Property NamedSetSource() As DimOlapReport

        Get

            If Me.NamedSetDimOlapReportObject Is Nothing Then

                Me.NamedSetDimOlapReportObject = New DimOlapReport(Me.Cube, DimensionDisplayMode.NamedSet, DimensionDisplayDepth.Full, DimensionUsage.Default)

                Call Me.NamedSetDimOlapReportObject.BindColorSchema(Me.ColorSchema)

                Me.NamedSetDimOlapReportObject.Dock = System.Windows.Forms.DockStyle.Fill

            End If

            Return (Me.NamedSetDimOlapReportObject)

        End Get

    End Property

    ''' <summary>
    ''' The six DataOlapReport getters each create one instance on first access. They pass this form
    ''' as owner plus an enum value that picks the axis: rows, columns or filters, in normal or
    ''' subcube form. The color schema is bound only at creation.
    ''' </summary>
    Public ReadOnly Property RowData() As DataOlapReport

        Get

            If mvarRowData Is Nothing Then
                mvarRowData = New DataOlapReport(Me, DataOlapReportEnum.RowData)

                Call Me.mvarRowData.BindColorSchema(Me.ColorSchema)
            End If

            Return mvarRowData
        End Get
    End Property

    Public ReadOnly Property ColumnData() As DataOlapReport

        Get
            If mvarColumnData Is Nothing Then
                mvarColumnData = New DataOlapReport(Me, DataOlapReportEnum.ColumnData)

                Call Me.mvarColumnData.BindColorSchema(Me.ColorSchema)
            End If

            Return mvarColumnData
        End Get
    End Property

    ''' <summary>
    ''' Filter axis; it has the same single-creation rule as the row and column getters.
    ''' </summary>
    Public ReadOnly Property FilterData() As DataOlapReport
        Get
            If mvarFilterData Is Nothing Then
                mvarFilterData = New DataOlapReport(Me, DataOlapReportEnum.FilterData)
                Call Me.mvarFilterData.BindColorSchema(Me.ColorSchema)
            End If

            Return mvarFilterData
        End Get
    End Property

    ''' <summary>
    ''' The subcube variants follow the same rule, each with its own field, so subcube and normal
    ''' axes never share an instance.
    ''' </summary>
    Public ReadOnly Property RowData_Subcube() As DataOlapReport
        Get
            If mvarRowData_Subcube Is Nothing Then
                mvarRowData_Subcube = New DataOlapReport(Me, DataOlapReportEnum.RowData_Subcube)
                Call Me.mvarRowData_Subcube.BindColorSchema(Me.ColorSchema)
            End If

            Return mvarRowData_Subcube
        End Get
    End Property

    Public ReadOnly Property ColumnData_Subcube() As DataOlapReport
        Get
            If mvarColumnData_Subcube Is Nothing Then
                mvarColumnData_Subcube = New DataOlapReport(Me, DataOlapReportEnum.ColumnData_Subcube)
                Call Me.mvarColumnData_Subcube.BindColorSchema(Me.ColorSchema)
            End If

            Return mvarColumnData_Subcube
        End Get
    End Property

    Public ReadOnly Property FilterData_Subcube() As DataOlapReport
        Get
            If mvarFilterData_Subcube Is Nothing Then
                mvarFilterData_Subcube = New DataOlapReport(Me, DataOlapReportEnum.FilterData_Subcube)
                Call Me.mvarFilterData_Subcube.BindColorSchema(Me.ColorSchema)
            End If

            Return mvarFilterData_Subcube
        End Get

    End Property

    ''' <summary>
    ''' Function reports reuse the RowData and ColumnData enum values. After binding the schema,
    ''' LoadFunctions runs exactly once, when the instance is created.
    ''' </summary>
    Public ReadOnly Property RowFunctionOlapReport() As FunctionOlapReport
        Get
            If mvarRowFunctionOlapReport Is Nothing Then
                mvarRowFunctionOlapReport = New FunctionOlapReport(Me, DataOlapReportEnum.RowData)

                Call Me.mvarRowFunctionOlapReport.BindColorSchema(Me.ColorSchema)

                Call Me.mvarRowFunctionOlapReport.LoadFunctions()
            End If

            Return mvarRowFunctionOlapReport

        End Get

    End Property

    ''' <summary>
    ''' Column counterpart of RowFunctionOlapReport, created and loaded the same way.
    ''' </summary>
    Public ReadOnly Property ColumnFunctionOlapReport() As FunctionOlapReport

        Get

            If mvarColumnFunctionOlapReport Is Nothing Then

                mvarColumnFunctionOlapReport = New FunctionOlapReport(Me, DataOlapReportEnum.ColumnData)

                Call Me.mvarColumnFunctionOlapReport.BindColorSchema(Me.ColorSchema)

                Call Me.mvarColumnFunctionOlapReport.LoadFunctions()

            End If

            Return mvarColumnFunctionOlapReport

        End Get


    End Property


#End Region

#Region "Nested Designers"

    ''' <summary>
    ''' Tests for the pivot table without touching the PivotTable property, whose getter would
    ''' create it as a side effect.
    ''' </summary>
    Public ReadOnly Property IsPivotTableAvailable() As Boolean
        Get
            Return Not Me.OlapReportPivotTableObject Is Nothing

        End Get
    End Property

    Public ReadOnly Property PivotTable() As PivotTable Implements IPivotTableEvents.PivotTable
        Get


            ' Initiate receives the cube first. ColumnTree is then assigned before ApplyLayout, so
            ' the layout is applied with the query's column tree in place. HostPanel and
            ' ReportLayout are set only after ApplyLayout.
            If Me.OlapReportPivotTableObject Is Nothing Then

                Me.OlapReportPivotTableObject = New PivotTable(Me.CurrentPivotTableOptionsPanel, Me.Caller)

                With Me.OlapReportPivotTableObject

                    Call .Initiate(Me.mvarCube)

                    .ColumnTree = Me.PivotQuery.ColumnTree

                    Call .ApplyLayout()

                    .HostPanel = Me.PivotGridPanel

                    .ReportLayout = Me.PivotQuery.ReportLayout

                End With


                ' The grid is added to PivotGridPanel once, at creation.
                Call Me.PivotGridPanel.Controls.Add(Me.OlapReportPivotTableObject)


                ' The Tag keeps the options panel that was current when the grid was created.
                ' Later accesses return the cached grid and do not refresh the Tag.
                Me.PivotGridPanel.Tag = Me.CurrentPivotTableOptionsPanel

            End If

            Return (Me.OlapReportPivotTableObject)

        End Get


    End Property
#End Region

End Class
