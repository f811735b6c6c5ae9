' Designer half of a user control, which frees its component container on disposal and declares a
' color dialog plus fields for a pivot graph, a caller panel, a first-pass flag and a series.
Imports Cydalio.Win.OLAP
Imports Cydalio.Common.Graph

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class GraphSeriesStyleSource
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base disposal run even if freeing the components throws.
        Try
            ' Components are freed only on explicit disposal, and the field stays Nothing when no
            ' components were added.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DialogSelectColor As System.Windows.Forms.ColorDialog

	Private mvarPivotGraph2D As PivotGraph
	Private mvarCaller As IPowerPanel

	Private mvarFirstPass As Boolean

    Private mvarSeries As PivotGraphSeries
End Class
