' Copies the caption of a clicked operator or value-type button into the matching rule text box,
' and rebuilds the rule through UpdateRule when operator text changes.
Partial Public Class IconSetRuleSource
    Inherits System.Windows.Forms.UserControl

    Private Sub RuleOperator_TextChanged(ByVal MySender As Object, ByVal e As EventArgs)
        ' Nothing is rebuilt while mvarFirstPass is True.
        If Not mvarFirstPass Then
            UpdateRule()

        End If
    End Sub

    Private Sub btnGreaterThanorEqual_Click(ByVal MySender As Object, ByVal e As EventArgs) Handles btnGreaterThanorEqual.Click, btnGreaterThan.Click, btnLessThanorEqual.Click, btnLessThan.Click, btnNumber.Click, btnPercent.Click
        Dim NewClick As Boolean = True

        ' Select Case True runs the first branch whose reference test matches the sender, and an
        ' unlisted sender changes nothing.
        Select Case NewClick
            ' Greater-than buttons set the low operator and less-than buttons set the high one.
            Case MySender Is btnGreaterThanorEqual
                Me.RuleLowOperator.Text = btnGreaterThanorEqual.Text
            Case MySender Is btnGreaterThan
                Me.RuleLowOperator.Text = btnGreaterThan.Text
            Case MySender Is btnLessThanorEqual
                Me.RuleHighOperator.Text = btnLessThanorEqual.Text
            Case MySender Is btnLessThan
                Me.RuleHighOperator.Text = btnLessThan.Text
            Case MySender Is btnNumber
                Me.RuleType.Text = btnNumber.Text
            Case MySender Is btnPercent
                Me.RuleType.Text = btnPercent.Text
        End Select


    End Sub
End Class
