' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXDesigner.2.vb.

Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL

Partial Public Class PowerMDXDesigner

    'Holds dimension member source
    Public ReadOnly Property DimensionsSource() As DimOlapReport
        Get
            ' Created once on first read, docked into PartSmartPanel and filling it; later
            ' reads return the same instance.
            If Me.DimOlapReport Is Nothing Then
                Me.DimOlapReport = New DimOlapReport(Me.Cube, DimensionDisplayMode.Custom, DimensionDisplayDepth.Level, DimensionUsage.Page)

                Me.DimOlapReport.DockAttachPart(Me.PartSmartPanel)

                Me.DimOlapReport.Dock = DockStyle.Fill
            End If

            Return DirectCast(Me.DimOlapReport, DimOlapReport)
        End Get
    End Property

    'Holds measure member source
    Public ReadOnly Property MeasureSource() As DimOlapReport
        Get
            ' Same lazy pattern as DimensionsSource, but in Measures display mode.
            If Me.MeasuresOlapReport Is Nothing Then
                Me.MeasuresOlapReport = New DimOlapReport(Me.Cube, DimensionDisplayMode.Measures, DimensionDisplayDepth.Level, DimensionUsage.Page)

                Me.MeasuresOlapReport.DockAttachPart(Me.PartSmartPanel)
                Me.MeasuresOlapReport.Dock = DockStyle.Fill
            End If

            Return DirectCast(Me.MeasuresOlapReport, DimOlapReport)
        End Get
    End Property

End Class
