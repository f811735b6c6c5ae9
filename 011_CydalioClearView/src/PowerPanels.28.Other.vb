' Left out (README): the X axis title handler, on the title items miShowXAxisTitle/miXAxisTitleNone and ActiveWindow.Tag (PivotGraphData.AxisXTitle) of another design; the axis title menu (PowerPanels.26) has no handler of this design either; moved line for line from PowerPanels.28.vb.

Imports C1.C1Preview
Imports C1.C1Report
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.C1Excel
Imports C1.Win.C1Chart3D
Imports System
Imports System.Math
Imports System.ComponentModel.Design
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Common
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.LookUp
Imports Cydalio.Win.Controls.LookUp.LookUpEdit
Imports Cydalio.Common
Imports Cydalio.Common.Reports
Imports Cydalio.DBServer
Imports Cydalio.DBServer.Globals
Imports Cydalio.DBServer.Entity
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.SQL

Partial Public Class PowerPanels

    ''' <summary>
    ''' Handles the two X axis title menu items. It clears both check marks, applies the chosen
    ''' title, and then sets both marks again from the text the axis ends up with.
    ''' </summary>
    Private Sub OnAxisXTitle(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim GridBar As PivotGraph = Nothing
        Dim PGraph As Cydalio.Olap.Data.PivotGraphData = Nothing

        If MySender Is Nothing Then Exit Sub

        GridBar = Me.PivotGraph
        If GridBar Is Nothing Then Exit Sub
        ' A graph without an X axis leaves the menu marks and the axis untouched.
        If Not GridBar.HasAxisX Then Exit Sub

        Me.miXAxisTitleNone.Checked = False
        Me.miShowXAxisTitle.Checked = False

        Select Case True
            Case MySender Is Me.miXAxisTitleNone
                Me.PivotGraph.ChartArea.AxisX.Text = String.Empty
            Case MySender Is Me.miShowXAxisTitle
                ' If ActiveWindow.Tag is Nothing, CType gives Nothing and the title is left
                ' unchanged; a Tag of some other class would make CType throw.
                PGraph = CType(ActiveWindow.Tag, Cydalio.Olap.Data.PivotGraphData)
                If Not PGraph Is Nothing Then
                    Me.PivotGraph.ChartArea.AxisX.Text = PGraph.AxisXTitle
                End If
        End Select

        ' The marks follow the resulting text, not the item clicked. If "show" is chosen but the
        ' data is missing or its AxisXTitle is empty, the text stays empty, so "None" ends up
        ' checked.
        Me.miXAxisTitleNone.Checked = String.Equals(Me.PivotGraph.ChartArea.AxisX.Text, String.Empty)
        Me.miShowXAxisTitle.Checked = Not String.Equals(Me.PivotGraph.ChartArea.AxisX.Text, String.Empty)
    End Sub

End Class
