Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls.CSharp

Partial Public Class GraphStyleSource
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Each combo's item order must match its Select Case list, because items map by position
    ''' rather than by text.
    ''' </summary>
    Private Sub OnComboHorizontal(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim i As Integer

        If mvarFirstPass Then
            Exit Sub
        End If

        If Me.mPivotGraph Is Nothing Then
            Exit Sub
        End If

        ' SelectedIndex is -1 when nothing is selected, and the graph is left as it was.
        If Me.CboHorizontal.SelectedIndex() >= 0 Then
            i = Me.CboHorizontal.SelectedIndex()
            Select Case i
                Case 0
                    Me.mPivotGraph.AxisXAlignment = C1.Win.C1Chart.AlignHorzEnum.Near
                Case 1
                    ' Index 1 maps to Far and index 2 to Center, so the list reads Near, Far,
                    ' Center, General, Justify.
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
    ''' Only indices 0 to 2 are mapped; any other index leaves AxisYAlignment unchanged.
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
    ''' Indices 0 to 3 map to 0, 90, 180 and 270 degrees of X axis label rotation.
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

    Private Sub OnComboBorderStyle(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim i As Integer

        If mvarFirstPass Then
            Exit Sub
        End If

        If Me.mPivotGraph Is Nothing Then
            Exit Sub
        End If

        If Me.CBBorderStyle.SelectedIndex() >= 0 Then
            i = Me.CBBorderStyle.SelectedIndex()
            Select Case i
                Case 0
                    Me.mPivotGraph.AreaStyle.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.None
                Case 1
                    ' NotSet sits at index 1, after None, and the combo list must keep that order.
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

    ''' <summary>
    ''' One handler serves four width controls and routes by sender identity: the area width goes to
    ''' mPivotGraph, and the axis widths go to Me.Graph read as a PivotGraph.
    ''' </summary>
    Private Sub NUDBorderWidth_ValueChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim PivotX As PivotGraph
        Dim PivotY As PivotGraph
        Dim PivotY2 As PivotGraph

        If mvarFirstPass Then
            Exit Sub
        End If

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' Select Case True runs only the first case whose sender test holds, so a sender that
        ' matches none of the four controls changes nothing.
        Select Case True
            Case MySender Is Me.NUDBorderWidth
                If Me.mPivotGraph Is Nothing Then
                    Exit Sub
                End If
                ' CInt rounds halves to even, so a value of 2.5 gives width 2 and 3.5 gives 4.
                Me.mPivotGraph.AreaStyle.BorderWidth = CInt(Me.NUDBorderWidth.Value)
            Case MySender Is Me.BorderWidthXAxis
                PivotX = CType(Me.Graph, PivotGraph)
                If PivotX Is Nothing Then
                    Exit Sub
                End If
                ' Any exception from the thickness setter is dropped here and never reaches the
                ' caller of this handler.
                Try
                    PivotX.ChartArea.AxisX.Thickness = CInt(Me.BorderWidthXAxis.Value)
                Catch ex As Exception
                End Try
            Case MySender Is Me.BorderWidthYAxis
                PivotY = CType(Me.Graph, PivotGraph)
                If PivotY Is Nothing Then
                    Exit Sub
                End If
                Try
                    PivotY.ChartArea.AxisY.Thickness = CInt(Me.BorderWidthYAxis.Value)
                Catch ex As Exception
                End Try
            Case MySender Is Me.BorderWidthY2Axis
                PivotY2 = CType(Me.Graph, PivotGraph)
                If PivotY2 Is Nothing Then
                    Exit Sub
                End If
                ' The Y2 width applies only when the graph has a second Y axis; without one, a
                ' change to this control has no effect.
                If PivotY2.HasAxisY2 Then
                    Try
                        PivotY2.ChartArea.AxisY2.Thickness = CInt(Me.BorderWidthY2Axis.Value)
                    Catch ex As Exception
                    End Try
                End If
        End Select

    End Sub

End Class
