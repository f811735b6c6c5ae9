' Designer-side half of a ribbon form, holding its disposal logic and its declared state: five
' header controls, the data source and cube, a parser builder, five DataRankAnalysis slots, rank
' stability data and the calling panel.
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DialogDesignRankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISuperToolTip, IDesignOlapReport, IColorSchema, ILicense, ILocalization

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the component list
        ' throws.
        Try
            ' The component list is released only on explicit disposal; when disposing is False,
            ' managed objects are left untouched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

    Friend WithEvents CpHeader1 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CpHeader2 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CpHeader3 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CpHeader4 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CpHeader5 As Cydalio.Win.Controls.CPHeader

    Private mvarFirstPass As Boolean
    Private mvarDataSource As DataSource
    Private mvarCube As Cube
    Private mvarDialogOk As Boolean
    Private mvarParserBuilder As OlapParser.ParserBuilder

    Private mvarRowData As DataRankAnalysis
    Private mvarStartMemberData As DataRankAnalysis
    Private mvarEndMemberData As DataRankAnalysis
    Private mvarMeasureData As DataRankAnalysis
    Private mvarFilterData As DataRankAnalysis

    Private mvarRSData As BIAnalysis.RankStability.RSData

    Private mvarCaller As IPowerPanel

End Class
