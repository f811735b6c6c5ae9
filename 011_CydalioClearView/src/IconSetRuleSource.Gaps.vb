Imports Cydalio.Olap.Data

' IconSetRuleSource: members its own code uses and no file of the first commit holds, and a plain InitialiseIcons (the
' first commit's, IconSetRuleSource.3.vb, rests on another design of the rules dialog).
Partial Public Class IconSetRuleSource

    ''' <summary>The rule's heading (New clears its suffix).</summary>
    Friend ReadOnly IconSetRuleHeader As New C1.Win.C1InputPanel.InputLabel()

    ''' <summary>
    ''' Shows the rule's icon of the dialog's icon set and the rule's bounds: those the measure's icon set keeps for the
    ''' rule, else its fifth of 0 to 100 percent (Rule1 0 to 20 ... Rule5 80 to 100).
    ''' </summary>
    Public Sub InitialiseIcons()
        If mvarDialogFormatting Is Nothing Then Exit Sub
        Dim MyIndex As Integer = CInt(mvarRule)
        Dim MyRules As IconSetFormattingRules = mvarDialogFormatting.PivotMeasure.IconSetFormatting.IconSetFormattingRules
        mvarFirstPass = True
        If MyIndex < MyRules.Count Then
            Dim MyRule As IconSetFormattingRule = MyRules(MyIndex)
            RuleLowOperator.Text = If(MyRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThan, btnGreaterThan.Text, btnGreaterThanorEqual.Text)
            RuleValue1.Value = CDec(MyRule.Value1)
            RuleHighOperator.Text = If(MyRule.Operator2 = IconSetsRuleOperatorEnum.LessThan, btnLessThan.Text, btnLessThanorEqual.Text)
            RuleValue2.Value = CDec(MyRule.Value2)
            RuleType.Text = If(MyRule.Type = IconSetsRuleTypeEnum.Number, btnNumber.Text, btnPercent.Text)
        Else
            RuleValue1.Value = 20 * MyIndex
            RuleValue2.Value = 20 * (MyIndex + 1)
        End If
        IconSetImage.Image = {mvarDialogFormatting.Image1, mvarDialogFormatting.Image2, mvarDialogFormatting.Image3, mvarDialogFormatting.Image4, mvarDialogFormatting.Image5}(MyIndex).Image
        mvarFirstPass = False
    End Sub

End Class

''' <summary>The fonts of the icon set rule editors.</summary>
Friend Module InputPanelIconSetsManager

    ''' <summary>The editor's input panels take the editor's font.</summary>
    Friend Sub SetFonts(ByVal MyEditor As Control)
        For Each MyPanel As C1.Win.C1InputPanel.C1InputPanel In MyEditor.Controls.OfType(Of C1.Win.C1InputPanel.C1InputPanel)()
            MyPanel.Font = MyEditor.Font
        Next
    End Sub

End Module
