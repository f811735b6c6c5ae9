' Edits one icon-set formatting rule through a user control. The constructor widens the value
' inputs, and Initialise binds the control to its owning dialog. UpdateRule copies the chosen
' operators, values and type into a rule object that is created on first use. Caller returns the
' dialog that was passed to Initialise.
Imports Cydalio.Olap.Data
Imports C1.Win.C1InputPanel

Partial Public Class IconSetRuleSource
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()

        '  This call is required by the designer.
        InitializeComponent()

        '  Add any initialization after the InitializeComponent() call.
        IconSetRuleHeader.Suffix = ""
        ' Widens both value inputs to the full Integer range so that any threshold can be entered.
        RuleValue1.Minimum = Integer.MinValue
        RuleValue1.Maximum = Integer.MaxValue
        RuleValue2.Minimum = Integer.MinValue
        RuleValue2.Maximum = Integer.MaxValue
    End Sub

    Public ReadOnly Property Caller As IPowerPanel
        Get
            Return mvarDialogFormatting
        End Get
    End Property


    Public ReadOnly Property IconSetFormattingRule() As IconSetFormattingRule
        Get
            ' The rule is created on first access, so each UpdateRule call fills the same
            ' instance.
            If mvarIconSetFormattingRule Is Nothing Then
                mvarIconSetFormattingRule = New IconSetFormattingRule
            End If
            Return mvarIconSetFormattingRule
        End Get
    End Property
    Public Property IconSetsRule() As IconSetsRuleEnum
        Get
            Return mvarRule
        End Get
        Set(ByVal value As IconSetsRuleEnum)
            mvarRule = value
        End Set

    End Property

    Public Sub UpdateRule()
        With IconSetFormattingRule
            .Rule = IconSetsRule

            ' The selection is matched by comparing the label text with each menu button's text.
            ' If no button matches, the earlier operator is kept unchanged.
            If RuleLowOperator.Text = btnGreaterThan.Text Then
                .Operator1 = IconSetsRuleOperatorEnum.GreaterThan
            End If
            If RuleLowOperator.Text = btnGreaterThanorEqual.Text Then
                .Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual
            End If

            .Value1 = RuleValue1.Value

            If RuleHighOperator.Text = btnLessThan.Text Then
                .Operator2 = IconSetsRuleOperatorEnum.LessThan
            End If
            If RuleHighOperator.Text = btnLessThanorEqual.Text Then
                .Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual
            End If

            .Value2 = RuleValue2.Value

            If RuleType.Text = btnNumber.Text Then
                .Type = IconSetsRuleTypeEnum.Number
            End If
            If RuleType.Text = btnPercent.Text Then
                .Type = IconSetsRuleTypeEnum.Percentage
            End If
        End With
    End Sub

    Public Sub Initialise(ByVal MyDialogFormatting As DialogIconSetRules)

        ' The flag stops a repeated call from rebinding the dialog or applying fonts and icons
        ' again.
        If Not mvarInitialised Then
            mvarInitialised = True
            mvarDialogFormatting = MyDialogFormatting
            InputPanelIconSetsManager.SetFonts(Me)
            InitialiseIcons()
        End If

    End Sub
End Class
