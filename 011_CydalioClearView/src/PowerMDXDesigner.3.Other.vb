' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXDesigner.3.vb.

Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls

Partial Public Class PowerMDXDesigner

    ''' <summary>
    ''' Four report panels are created lazily for the designer: a named-set source showing member
    ''' properties, a subcube data report, and row and column function reports. Each getter builds
    ''' its object on first read, binds it to the designer's pivot table with Init, and afterwards
    ''' returns the same cached instance. The first read of any of them therefore also reads
    ''' PivotTable.
    ''' </summary>
    Public ReadOnly Property NamedSetSource() As DimOlapReport
        Get
            If Me.mvarNamedSetSource Is Nothing Then
                Me.mvarNamedSetSource = New DimOlapReport(Me.Cube, DimensionDisplayMode.MemberProperties)
                Me.mvarNamedSetSource.Init(Me.PivotTable)
                Me.mvarNamedSetSource.Dock = DockStyle.Fill
            End If

            Return CType(Me.mvarNamedSetSource, DimOlapReport)
        End Get
    End Property

    Public ReadOnly Property SubcubeData() As DataOlapReport
        Get
            If Me.mvarSubcubeData Is Nothing Then
                ' Unlike the named-set source, this report is given the designer itself rather
                ' than the cube, and it is not docked here.
                Me.mvarSubcubeData = New DataOlapReport(Me, DataOlapReportEnum.SubcubeData)
                Me.mvarSubcubeData.Init(Me.PivotTable)
            End If

            Return Me.mvarSubcubeData
        End Get
    End Property

    Public ReadOnly Property RowFunctionsData() As FunctionOlapReport
        Get
            If Me.mvarRowFunctionOlapReport Is Nothing Then
                Me.mvarRowFunctionOlapReport = New FunctionOlapReport(Me, DataOlapReportEnum.RowData)
                Me.mvarRowFunctionOlapReport.Init(Me.PivotTable)
                ' LoadFunctions runs once, after Init. Later reads return the cached report
                ' without reloading its functions.
                Me.mvarRowFunctionOlapReport.LoadFunctions()
            End If

            Return Me.mvarRowFunctionOlapReport
        End Get
    End Property

    Public ReadOnly Property ColumnFunctionsData() As FunctionOlapReport
        Get
            If Me.mvarColumnFunctionOlapReport Is Nothing Then
                ' Mirrors the row function report, built for the column axis.
                Me.mvarColumnFunctionOlapReport = New FunctionOlapReport(Me, DataOlapReportEnum.ColumnData)
                Me.mvarColumnFunctionOlapReport.Init(Me.PivotTable)
                Me.mvarColumnFunctionOlapReport.LoadFunctions()
            End If

            Return Me.mvarColumnFunctionOlapReport
        End Get
    End Property

End Class
