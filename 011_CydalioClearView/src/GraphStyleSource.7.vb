' Left out (README): the width handler of another style design (axis width boxes BorderWidthXAxis/YAxis/Y2Axis, mPivotGraph.AreaStyle, Graph) that no designer of this page creates; nothing wires it.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls.CSharp

Partial Public Class GraphStyleSource
    Inherits System.Windows.Forms.UserControl





    ''' <summary>
    ''' Shared handler for several width boxes; the sender picks which width is written, and any
    ''' other sender does nothing.
    ''' </summary>
    Private Sub NUDBorderWidth_ValueChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim PivotX As PivotGraph
        Dim PivotY As PivotGraph
        Dim PivotY2 As PivotGraph

        ' No width is applied while mvarFirstPass is True.
        If mvarFirstPass Then
            Exit Sub
        End If

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' The first Case whose sender reference matches runs.
        Select Case True
            Case MySender Is Me.NUDBorderWidth
                If Me.mPivotGraph Is Nothing Then
                    Exit Sub
                End If
                ' CInt rounds the box value half to even: 2.5 gives 2, 3.5 gives 4.
                Me.mPivotGraph.AreaStyle.BorderWidth = CInt(Me.NUDBorderWidth.Value)
            Case MySender Is Me.BorderWidthXAxis
                ' A Nothing Graph casts to Nothing and exits below; any other non-PivotGraph type
                ' makes CType throw outside the Try.
                PivotX = CType(Me.Graph, PivotGraph)
                If PivotX Is Nothing Then
                    Exit Sub
                End If
                ' Exceptions from setting the thickness are caught and dropped, so the handler
                ' returns normally.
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
                ' The second Y axis width is written only when HasAxisY2 is True.
                If PivotY2.HasAxisY2 Then
                    Try
                        PivotY2.ChartArea.AxisY2.Thickness = CInt(Me.BorderWidthY2Axis.Value)
                    Catch ex As Exception
                    End Try
                End If
        End Select

    End Sub

End Class
