' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.20.vb.

Imports System.Data.SqlClient
Imports Cydalio.Common
Imports System.Drawing
Imports System.Windows.Forms
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Ribbon
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls
Imports System.Security.Principal
Imports Microsoft
Imports Cydalio.BIAnalysis
Imports System.Windows.Forms.Control

Partial Public Class PowerWindow

    ''' <summary>
    ''' Sets the Y-axis gridlines of CurrentObject from the sending toggle and then recomputes which
    ''' of the four toggles is pressed. It leaves early for a Nothing sender, no current graph, a
    ''' graph without axes, or the More button.
    ''' </summary>
    Private Sub OnRTBGridLinesAxisY(ByVal MySender As Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub

        Dim oPivotGraph As PivotGraph = Me.CurrentObject

        If oPivotGraph Is Nothing Then Exit Sub

        If Not oPivotGraph.HasAxes Then Exit Sub

        ' This leaves before any toggle is released, so the pressed state stays as it was.
        If MySender Is Me.RTBAxisYGridLinesMore Then Exit Sub

        ' All four are released first, so the final state comes only from the chart's flags below.
        Me.RTBAxisYNone.Pressed = False
        Me.RTBAxisYMajorGridLines.Pressed = False
        Me.RTBAxisYMinorGridLines.Pressed = False
        Me.RTBAxisYBoth.Pressed = False

        Select Case True
            Case MySender Is Me.RTBAxisYNone
                ' Each case writes both flags, so a chosen option fully replaces the earlier
                ' gridline state.
                Me.CurrentObject.ChartArea.AxisY.GridMajor.Visible = False
                Me.CurrentObject.ChartArea.AxisY.GridMinor.Visible = False

            Case MySender Is Me.RTBAxisYMajorGridLines
                Me.CurrentObject.ChartArea.AxisY.GridMajor.Visible = True
                Me.CurrentObject.ChartArea.AxisY.GridMinor.Visible = False

            Case MySender Is Me.RTBAxisYMinorGridLines
                Me.CurrentObject.ChartArea.AxisY.GridMajor.Visible = False
                Me.CurrentObject.ChartArea.AxisY.GridMinor.Visible = True

            Case MySender Is Me.RTBAxisYBoth
                Me.CurrentObject.ChartArea.AxisY.GridMajor.Visible = True
                Me.CurrentObject.ChartArea.AxisY.GridMinor.Visible = True

        End Select

        ' Worked case: Major only gives None = Not True AndAlso Not False = False, Major True,
        ' Minor False, Both False, so None is pressed only when both flags are off.
        Me.RTBAxisYNone.Pressed = Not Me.CurrentObject.ChartArea.AxisY.GridMajor.Visible AndAlso Not Me.CurrentObject.ChartArea.AxisY.GridMinor.Visible
        Me.RTBAxisYMajorGridLines.Pressed = Me.CurrentObject.ChartArea.AxisY.GridMajor.Visible
        Me.RTBAxisYMinorGridLines.Pressed = Me.CurrentObject.ChartArea.AxisY.GridMinor.Visible
        Me.RTBAxisYBoth.Pressed = Me.CurrentObject.ChartArea.AxisY.GridMajor.Visible AndAlso Me.CurrentObject.ChartArea.AxisY.GridMinor.Visible

    End Sub

End Class
