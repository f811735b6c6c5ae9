' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.43.vb.

Imports System.Xml.Serialization
Imports Cydalio.Win
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.Repositories

Partial Public Class PowerWindow

    ''' <summary>
    ''' Sets the lighting gradient or light shape of the first visual-effects entry of the
    ''' PivotGraph's chart from six ribbon toggle buttons, then brings those buttons back in line
    ''' with the resulting values. The buttons form two exclusive groups, three gradients and three
    ''' shapes. Both groups are cleared together and then each is checked again from the chart.
    ''' Nothing happens during the first pass, when there is no sender or graph, or when that
    ''' visual-effects entry is disabled.
    ''' </summary>
    Private Sub OnRTBVisualEffectsGradientShape(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyGraph As Cydalio.Win.OLAP.PivotGraph

        If Me.mvarFirstPass Then
            Exit Sub
        End If

        If MySender Is Nothing Then
            Exit Sub
        End If

        MyGraph = Me.PivotGraph
        If MyGraph Is Nothing Then
            Exit Sub
        End If

        ' This test comes before the buttons are cleared, so while effects are disabled the
        ' toggles keep whatever checked state they already had.
        If Not MyGraph.Chart.VisualEffectsData(0).Enabled Then
            Exit Sub
        End If

        ' All six buttons are cleared, not just the group that was clicked, because both groups
        ' are rebuilt from the chart below.
        Me.RTBVisualEffectsGradientShapeFlat.Checked = False
        Me.RTBVisualEffectsGradientShapeHighLight.Checked = False
        Me.RTBVisualEffectsGradientShapeLowLight.Checked = False
        Me.RTBVisualEffectsShapeOval.Checked = False
        Me.RTBVisualEffectsShapeRectangle.Checked = False
        Me.RTBVisualEffectsShapeNone.Checked = False

        Select Case True
            Case MySender Is Me.RTBVisualEffectsGradientShapeFlat
                ' Each case writes only when the value differs, so a setting that already matches
                ' is left untouched.
                If MyGraph.Chart.VisualEffectsData(0).Light.Gradient <> C1.Win.C1Chart.LightGradientEnum.Flat Then
                    MyGraph.Chart.VisualEffectsData(0).Light.Gradient = C1.Win.C1Chart.LightGradientEnum.Flat
                End If
            Case MySender Is Me.RTBVisualEffectsGradientShapeHighLight
                If MyGraph.Chart.VisualEffectsData(0).Light.Gradient <> C1.Win.C1Chart.LightGradientEnum.HighLight Then
                    MyGraph.Chart.VisualEffectsData(0).Light.Gradient = C1.Win.C1Chart.LightGradientEnum.HighLight
                End If
            Case MySender Is Me.RTBVisualEffectsGradientShapeLowLight
                If MyGraph.Chart.VisualEffectsData(0).Light.Gradient <> C1.Win.C1Chart.LightGradientEnum.LowLight Then
                    MyGraph.Chart.VisualEffectsData(0).Light.Gradient = C1.Win.C1Chart.LightGradientEnum.LowLight
                End If
            Case MySender Is Me.RTBVisualEffectsShapeOval
                If MyGraph.Chart.VisualEffectsData(0).Light.Shape <> C1.Win.C1Chart.LightShapeEnum.Oval Then
                    MyGraph.Chart.VisualEffectsData(0).Light.Shape = C1.Win.C1Chart.LightShapeEnum.Oval
                End If
            Case MySender Is Me.RTBVisualEffectsShapeRectangle
                If MyGraph.Chart.VisualEffectsData(0).Light.Shape <> C1.Win.C1Chart.LightShapeEnum.Rectangle Then
                    MyGraph.Chart.VisualEffectsData(0).Light.Shape = C1.Win.C1Chart.LightShapeEnum.Rectangle
                End If
            Case MySender Is Me.RTBVisualEffectsShapeNone
                If MyGraph.Chart.VisualEffectsData(0).Light.Shape <> C1.Win.C1Chart.LightShapeEnum.None Then
                    MyGraph.Chart.VisualEffectsData(0).Light.Shape = C1.Win.C1Chart.LightShapeEnum.None
                End If
        End Select

        ' Both groups are checked again from the chart, not from the sender. For example, with
        ' gradient HighLight and a click on Oval, the shape becomes Oval and both HighLight and
        ' Oval end up checked. A value outside the listed cases leaves its group with no button
        ' checked.
        Select Case MyGraph.Chart.VisualEffectsData(0).Light.Gradient
            Case C1.Win.C1Chart.LightGradientEnum.Flat
                Me.RTBVisualEffectsGradientShapeFlat.Checked = True
            Case C1.Win.C1Chart.LightGradientEnum.HighLight
                Me.RTBVisualEffectsGradientShapeHighLight.Checked = True
            Case C1.Win.C1Chart.LightGradientEnum.LowLight
                Me.RTBVisualEffectsGradientShapeLowLight.Checked = True
        End Select

        Select Case MyGraph.Chart.VisualEffectsData(0).Light.Shape
            Case C1.Win.C1Chart.LightShapeEnum.Oval
                Me.RTBVisualEffectsShapeOval.Checked = True
            Case C1.Win.C1Chart.LightShapeEnum.None
                Me.RTBVisualEffectsShapeNone.Checked = True
            Case C1.Win.C1Chart.LightShapeEnum.Rectangle
                Me.RTBVisualEffectsShapeRectangle.Checked = True
        End Select
    End Sub

End Class
