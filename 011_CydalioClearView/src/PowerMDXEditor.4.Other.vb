' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXEditor.4.vb.

Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap

Partial Public Class PowerMDXEditor

    Public ReadOnly Property NamedSetSource() As DimOlapReport
        Get
            If InquiryArea Is Nothing Then
                ' MeasureAreaSource and Cube are copied once, before Initialize, so they must be
                ' set before the first access.
                InquiryArea = New DimOlapReport(DimensionAreaEnum.MDX)
                'Start OLAP Dimension
                InquiryArea.DisplayMode = DimensionDisplayMode.Dimension
                InquiryArea.Dock = DockStyle.Fill
                InquiryArea.MeasureAreaSource = Me.MeasureAreaSource
                InquiryArea.Cube = Me.Cube
                InquiryArea.Initialize()
            End If
            Return CType(InquiryArea, DimOlapReport)
        End Get
    End Property

End Class
