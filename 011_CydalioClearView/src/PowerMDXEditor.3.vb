' Backs a ribbon-based MDX editor form that opens either on an existing pivot table or on a data
' source for a new query. Each constructor stores the caller and its source in fields, attaches
' the same three smart-panel click handlers, then runs InitializeMe and sets the first-pass flag.
' The read-only properties expose that state, and Cube picks the data source when there is one,
' else the pivot table.
Imports System.Windows
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid

Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions

Partial Public Class PowerMDXEditor : Inherits C1RibbonForm
    Implements IStatusBar, IPivotTableEvents, ISuperToolTip, ILicense, IColorSchema, IImageList


#Region "  Class Members  "

    '5.8 Data source can be DB or other queries

    Public Event Save As SaveObject

#End Region

#Region "Initializers"

    ''' <summary>
    ''' Opens the editor on an existing pivot table; mvarDataSource stays unset, so the DataSource
    ''' property returns Nothing and Cube falls through to the table.
    ''' </summary>
    Friend Sub New(ByRef MyCaller As IPowerPanel, ByVal MySource As PivotTable)
        MyBase.New()
        InitializeComponent()

        mvarCaller = MyCaller

        'show toolsWindow
        Me.ShowToolWindow(True)

        Me.mvarPivotTable = MySource

        'styles
        Me.mvarPivotStyles = DirectCast(MySource.PivotStyles, PivotStyles)
        ' A table without PivotData leaves both PivotData and ParserBuilder at their field
        ' defaults instead of casting a missing object.
        If Me.mvarPivotTable.PivotData IsNot Nothing Then
            Me.mvarPivotData = DirectCast(MySource.PivotData, PivotData)
            Me.mvarParserBuilder = DirectCast(MySource.ParserBuilder, OlapParser.ParserBuilder)
        End If

        ' AddHandler stacks, so attaching these handlers a second time would make each click run
        ' its handler twice.
        AddHandler Me.SPTable.HeaderClick, AddressOf OnSmartPanelHeaderClick
        AddHandler Me.SPTable.ErrorClick, AddressOf OnSmartPanelErrorClick
        AddHandler Me.SPTable.BusyClick, AddressOf OnSmartPanelBusyClick

        Me.InitializeMe()

        ' The first-pass flag is set only after InitializeMe has run.
        mvarFirstPass = True
    End Sub

    ''' <summary>
    ''' Opens the editor on a data source for a new query, marking it new.
    ''' </summary>
    Friend Sub New(ByRef MyCaller As IPowerPanel, ByVal MySource As DataSource)
        MyBase.New()
        InitializeComponent()

        mvarCaller = MyCaller

        'tool window
        Me.ShowToolWindow(True)

        Me.mvarDataSource = MySource

        AddHandler Me.SPTable.HeaderClick, AddressOf OnSmartPanelHeaderClick
        AddHandler Me.SPTable.ErrorClick, AddressOf OnSmartPanelErrorClick
        AddHandler Me.SPTable.BusyClick, AddressOf OnSmartPanelBusyClick

        Me.InitializeMe()

        mvarIsNew = True
        mvarFirstPass = True
        ' These are cleared explicitly, so the PivotData and ParserBuilder properties return
        ' Nothing in this mode.
        mvarPivotData = Nothing
        mvarParserBuilder = Nothing
    End Sub

#End Region

#Region "Properties"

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

    '5.8 Data source property
    Public Overridable ReadOnly Property DataSource() As DataSource
        Get
            Return mvarDataSource
        End Get
    End Property

    Public Overridable ReadOnly Property IsNew() As Boolean
        Get
            Return mvarIsNew
        End Get
    End Property

    Public Overridable ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public Overridable ReadOnly Property PivotData() As PivotData
        Get
            Return mvarPivotData
        End Get
    End Property

    Public Overridable ReadOnly Property ParserBuilder() As ParserBuilder
        Get
            Return mvarParserBuilder
        End Get
    End Property

    Public Overridable ReadOnly Property Cube() As Cube
        Get
            ' The data source's cube, else the table's (an editor opened on a table has no data source). DirectCast
            ' throws if Cube is not a Cube; a Nothing cube comes back as Nothing.
            If mvarDataSource IsNot Nothing Then Return mvarDataSource.Cube
            ' Reached only when no data source was given, which is the pivot-table constructor
            ' path.
            Return Me.PivotTable.Cube
        End Get
    End Property



#End Region

End Class
