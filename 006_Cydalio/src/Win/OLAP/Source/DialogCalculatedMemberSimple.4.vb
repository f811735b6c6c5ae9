' Keeps the OK button's enabled state in step with the operator choice and the M1, M2 and name
' texts, and maps Enter, Escape and F1 to the OK, Cancel and Help handlers. Every text or operator
' change re-runs UpdateButtonStatus. The mvarExtraObjects flag decides whether the name also
' counts.
Option Infer Off

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1FlexGrid
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Connector
Imports Cydalio.OlapParser

Imports Cydalio.Common.Forms
Imports Cydalio.Common.Langauge
Imports Cydalio.Common.Configuration
Imports C1.Win.C1FlexGrid.VisualStyle

Namespace Win.OLAP.Source
Partial Public Class DialogCalculatedMemberSimple
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

#Region "Events"
    ''' <summary>
    ''' This one handler also covers operator selection changes, so picking or clearing an operator
    ''' re-checks the button just as typing does.
    ''' </summary>
    Private Sub TextBoxM1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxM1.TextChanged, CboOperator.SelectedIndexChanged
        UpdateButtonStatus()
    End Sub
    Private Sub TextBoxM2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxM2.TextChanged
        UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' OK needs an operator and non-blank M1 and M2 texts; once extra objects are shown, a
    ''' non-blank name is also required.
    ''' </summary>
    Private Sub UpdateButtonStatus()
        Dim OK As Boolean

        ' Without a selected operator, OK stays False whatever the texts hold. Trim makes a
        ' whitespace-only entry such as "  " count as empty.
        OK = False
        If CboOperator.SelectedIndex >= 0 Then
            OK = TextBoxM1.Text.Trim().Length > 0
            OK = OK AndAlso TextBoxM2.Text.Trim().Length > 0
        End If

        ' Joined with AndAlso, the name check can only turn OK off, never turn it on.
        If mvarExtraObjects Then
            OK = OK AndAlso TextBoxName.Text.Trim().Length > 0
        End If

        ButtonOK.Enabled = OK

    End Sub

    Private Sub OnTextBoxName(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxName.TextChanged
        UpdateButtonStatus()
    End Sub

    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim PressedEnter, PressedEscape, PressedF1 As Boolean
        Dim Key As System.Windows.Forms.Keys

        Key = e.KeyCode
        PressedEnter = (Key = Keys.Enter)
        ' In these lines the second "=" is a comparison, so each flag holds True only for its own
        ' key.
        PressedEscape = Key = System.Windows.Forms.Keys.Escape
        PressedF1 = Key = Keys.F1

        If PressedEnter Then
            ' Enter must not get past the same checks that keep the OK button disabled.
            If Not ButtonOK.Enabled Then Exit Sub
            OnButtonOkClick(Nothing, EventArgs.Empty)
        ElseIf PressedEscape Then
            ' Escape and F1 run their handlers without any checks and pass Nothing as the sender.
            OnButtonCancelClick(Nothing, EventArgs.Empty)
        ElseIf PressedF1 Then
            Me.OnButtonHelpClick(Nothing, EventArgs.Empty)
        End If
    End Sub

#End Region

#Region "Methods"

#End Region
End Class
End Namespace
