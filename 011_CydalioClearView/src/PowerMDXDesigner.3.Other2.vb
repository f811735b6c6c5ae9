' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXDesigner.3.vb.

Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls

Partial Public Class PowerMDXDesigner

    Public ReadOnly Property RowData() As DataOlapReport
        Get
            ' Each data panel is created on first read and the same instance is returned
            ' afterwards. The enum value fixes which area it serves.
            If Me.mvarRowData Is Nothing Then
                Me.mvarRowData = New DataOlapReport(Me, DataOlapReportEnum.RowData)
                Me.mvarRowData.Init(Me.PivotTable)
            End If

            Return Me.mvarRowData
        End Get
    End Property

    Public ReadOnly Property ColumnData() As DataOlapReport
        Get
            If Me.mvarColumnData Is Nothing Then
                Me.mvarColumnData = New DataOlapReport(Me, DataOlapReportEnum.ColumnData)
                Me.mvarColumnData.Init(Me.PivotTable)
            End If

            Return Me.mvarColumnData
        End Get
    End Property

    Public ReadOnly Property FilterData() As DataOlapReport
        Get
            If Me.mvarFilterData Is Nothing Then
                Me.mvarFilterData = New DataOlapReport(Me, DataOlapReportEnum.FilterData)
                Me.mvarFilterData.Init(Me.PivotTable)
            End If

            Return Me.mvarFilterData
        End Get
    End Property

End Class
