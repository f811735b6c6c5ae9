' Holds the designer-managed part of a user control: style-name constants, fields for a
' PivotGraph3D and an IPowerPanel caller, and a Dispose override that releases the component
' container before the base control.
Imports C1.Win.C1InputPanel

Imports Cydalio.Win.OLAP


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Graph3DStyleSource
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Starts as False, the default for a Boolean field.
    ''' </summary>
    Private mvarFirstPass As Boolean
#Region " Constants "

    ''' <summary>
    ''' "Color Schema" contains a space, while every other style name here is a single camel-cased
    ''' word.
    ''' </summary>
    Private Const STYLE_NAME_CHART As String = "Chart"
    Private Const STYLE_NAME_CHART_AREA As String = "ChartArea"
    Private Const STYLE_NAME_PLOT_AREA As String = "PlotArea"
    Private Const STYLE_NAME_LEGEND As String = "Legend"
    Private Const STYLE_NAME_HEADER As String = "Header"
    Private Const STYLE_NAME_FOOTER As String = "Footer"
    Private Const STYLE_NAME_CHART_LABELS As String = "ChartLabels"
    Private Const STYLE_NAME_COLOR_SCHEMA As String = "Color Schema"

#End Region

#Region " Declarations "

    Private mvarPivotGraph As PivotGraph3D
    Private mvarCaller As IPowerPanel

#End Region

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' False when called from a finalizer, where managed objects must not be touched.
            If disposing Then
                ' Skips disposal when the container was never assigned, avoiding a
                ' NullReferenceException.
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            ' Inside Finally, so base cleanup runs even if disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
