' Designer-generated part of a Windows Forms user control that declares its combo box, a
' first-pass flag, a pivot graph reference and fixed style-name strings, and releases its
' component container on disposal.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class GraphStyleSource2
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CboSelectedArea As C1.Win.C1InputPanel.InputComboBox

    Private mvarFirstPass As Boolean

#Region "Style Names"
    Private Const STYLE_NAME_CHART As String = "Chart"
    Private Const STYLE_NAME_CHART_AREA As String = "ChartArea"
    Private Const STYLE_NAME_PLOT_AREA As String = "PlotArea"
    Private Const STYLE_NAME_LEGEND As String = "Legend"
    Private Const STYLE_NAME_HEADER As String = "Header"
    Private Const STYLE_NAME_FOOTER As String = "Footer"
    Private Const STYLE_NAME_CHART_LABELS As String = "ChartLabels"
    Private Const STYLE_NAME_COLOR_SCHEMA As String = "Color Schema"
#End Region

    Private mvarPivotGraph2D As Win.OLAP.PivotGraph

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base control is disposed even if disposing the
        ' container throws.
        Try
            ' The container is released only on an explicit Dispose, when disposing is True, and
            ' only if it was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
