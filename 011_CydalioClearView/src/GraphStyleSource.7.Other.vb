' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from GraphStyleSource.7.vb.

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls.CSharp

Partial Public Class GraphStyleSource

    ''' <summary>
    ''' Maps the horizontal list position to a named AlignHorzEnum member for AxisXAlignment: Near,
    ''' Far, Center, General and Justify for positions 0 to 4. The mapping goes by member name
    ''' rather than number, so the combo items must stay in exactly this order. Positions above 4
    ''' leave the alignment as it is.
    ''' </summary>
    Private Sub OnComboHorizontal(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim i As Integer

        If mvarFirstPass Then
            Exit Sub
        End If

        ' With no graph attached the change is dropped, just as it is while mvarFirstPass is set.
        If Me.mPivotGraph Is Nothing Then
            Exit Sub
        End If

        If Me.CboHorizontal.SelectedIndex() >= 0 Then
            i = Me.CboHorizontal.SelectedIndex()
            Select Case i
                Case 0
                    Me.mPivotGraph.AxisXAlignment = C1.Win.C1Chart.AlignHorzEnum.Near
                Case 1
                    Me.mPivotGraph.AxisXAlignment = C1.Win.C1Chart.AlignHorzEnum.Far
                Case 2
                    Me.mPivotGraph.AxisXAlignment = C1.Win.C1Chart.AlignHorzEnum.Center
                Case 3
                    Me.mPivotGraph.AxisXAlignment = C1.Win.C1Chart.AlignHorzEnum.General
                Case 4
                    Me.mPivotGraph.AxisXAlignment = C1.Win.C1Chart.AlignHorzEnum.Justify
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Positions 0, 1 and 2 of the vertical list set AxisYAlignment to Near, Far and Center. Any
    ''' other position changes nothing.
    ''' </summary>
    Private Sub OnComboVertical(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim i As Integer

        If mvarFirstPass Then
            Exit Sub
        End If

        If Me.mPivotGraph Is Nothing Then
            Exit Sub
        End If

        If Me.CboVertical.SelectedIndex() >= 0 Then
            i = Me.CboVertical.SelectedIndex()
            Select Case i
                Case 0
                    Me.mPivotGraph.AxisYAlignment = C1.Win.C1Chart.AlignVertEnum.Near
                Case 1
                    Me.mPivotGraph.AxisYAlignment = C1.Win.C1Chart.AlignVertEnum.Far
                Case 2
                    Me.mPivotGraph.AxisYAlignment = C1.Win.C1Chart.AlignVertEnum.Center
            End Select
        End If

    End Sub

    ''' <summary>
    ''' The rotation list sets AxisXRotation in 90-degree steps: position 0 is Rotate0, 1 is
    ''' Rotate90, 2 is Rotate180 and 3 is Rotate270.
    ''' </summary>
    Private Sub OnComboRotation(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim i As Integer

        If mvarFirstPass Then
            Exit Sub
        End If

        If Me.mPivotGraph Is Nothing Then
            Exit Sub
        End If

        If Me.CboRotation.SelectedIndex() >= 0 Then
            i = Me.CboRotation.SelectedIndex()
            Select Case i
                Case 0
                    Me.mPivotGraph.AxisXRotation = C1.Win.C1Chart.RotationEnum.Rotate0
                Case 1
                    Me.mPivotGraph.AxisXRotation = C1.Win.C1Chart.RotationEnum.Rotate90
                Case 2
                    Me.mPivotGraph.AxisXRotation = C1.Win.C1Chart.RotationEnum.Rotate180
                Case 3
                    Me.mPivotGraph.AxisXRotation = C1.Win.C1Chart.RotationEnum.Rotate270
            End Select
        End If

    End Sub

    ''' <summary>
    ''' The border list sets the area style's border from twelve named members in a fixed order,
    ''' starting None, NotSet, Solid, Dash, Dot. Position 7 is ThickInside and 11 is SunkenInside.
    ''' Reordering the combo items without changing this Select would set the wrong border.
    ''' </summary>
    Private Sub OnComboBorderStyle(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim i As Integer

        If mvarFirstPass Then
            Exit Sub
        End If

        If Me.mPivotGraph Is Nothing Then
            Exit Sub
        End If

        ' SelectedIndex is read twice, once for the test and once into i. A value of -1, meaning
        ' nothing is picked, writes nothing.
        If Me.CBBorderStyle.SelectedIndex() >= 0 Then
            i = Me.CBBorderStyle.SelectedIndex()
            Select Case i
                Case 0
                    Me.mPivotGraph.AreaStyle.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.None
                Case 1
                    Me.mPivotGraph.AreaStyle.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.NotSet
                Case 2
                    Me.mPivotGraph.AreaStyle.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Solid
                Case 3
                    Me.mPivotGraph.AreaStyle.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Dash
                Case 4
                    Me.mPivotGraph.AreaStyle.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Dot
                Case 5
                    Me.mPivotGraph.AreaStyle.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.DashDot
                Case 6
                    Me.mPivotGraph.AreaStyle.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.DashDotDot
                Case 7
                    Me.mPivotGraph.AreaStyle.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.ThickInside
                Case 8
                    Me.mPivotGraph.AreaStyle.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.ThinInside
                Case 9
                    Me.mPivotGraph.AreaStyle.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.RaisedInside
                Case 10
                    Me.mPivotGraph.AreaStyle.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.RaisedOutside
                Case 11
                    Me.mPivotGraph.AreaStyle.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.SunkenInside
            End Select
        End If
    End Sub

End Class
