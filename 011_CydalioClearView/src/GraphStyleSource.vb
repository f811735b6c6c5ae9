' Declares the user control's designer cleanup, a set of fixed style-name strings, and fields
' holding a pivot graph and a calling panel, with disposal releasing the designer component
' container before the base control.
#Region " Imports "

Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles

Imports C1.Win.C1Chart
Imports C1.Win.C1InputPanel

Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls

#End Region


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class GraphStyleSource
    Inherits System.Windows.Forms.UserControl


#Region " Windows Form Designer generated code "

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose call and only when the container
            ' exists, so a finalizer pass skips them.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sitting in Finally, base disposal still runs if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region


#Region " Local Declarations "

    Private mvarFirstPass As Boolean

    ''' <summary>
    ''' Of these names, only "Color Schema" contains a space.
    ''' </summary>
    Private Const STYLE_NAME_CHART As String = "Chart"
    Private Const STYLE_NAME_CHART_AREA As String = "ChartArea"
    Private Const STYLE_NAME_PLOT_AREA As String = "PlotArea"
    Private Const STYLE_NAME_LEGEND As String = "Legend"
    Private Const STYLE_NAME_HEADER As String = "Header"
    Private Const STYLE_NAME_FOOTER As String = "Footer"
    Private Const STYLE_NAME_CHART_LABELS As String = "ChartLabels"
    Private Const STYLE_NAME_COLOR_SCHEMA As String = "Color Schema"

    ''' <summary>
    ''' Both references stay Nothing until assigned.
    ''' </summary>
    Private mvarPivotGraph2D As Cydalio.Win.OLAP.PivotGraph
    Private mvarCaller As IPowerPanel

#End Region


End Class
