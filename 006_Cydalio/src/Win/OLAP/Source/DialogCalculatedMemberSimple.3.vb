' Builds a calculated-member expression from two chosen operands and an arithmetic operator when
' OK is pressed, then closes the dialog. When mvarExtraObjects is set, it also checks the entered
' name and creates a CalculatedMember on the first level of mvarHierarchy. That member gets the
' expression, name, caption, format string and solve order. mvarDialogOk records whether the
' dialog ended through OK or Cancel. The expression goes into mvarMdxCommand, which the OK handler
' clears and rebuilds on each click.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source

Partial Public Class DialogCalculatedMemberSimple
    Inherits C1RibbonForm
    Implements IColorSchema

    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim boResult As Boolean
        Dim iOperation As Integer
        Dim boExtraObjects As Boolean

        ' The command is cleared first, so any early return or exception below leaves it empty,
        ' and the check after the Try then keeps the dialog open.
        mvarMdxCommand = String.Empty

        Try
            ' Return leaves the whole handler, so an empty M1 or M2, or a missing operand text,
            ' ends the click with the dialog still open and no message.
            boResult = M1.Count <= 0
            If boResult Then Return

            boResult = M2.Count <= 0
            If boResult Then Return

            boResult = String.IsNullOrEmpty(mvarMdx1)
            If boResult Then Return

            boResult = String.IsNullOrEmpty(mvarMdx2)
            If boResult Then Return

            ' An index outside 0 to 5, including -1 for no selection, matches no case and leaves
            ' the command empty.
            iOperation = CboOperator.SelectedIndex

            ' Each token, including operands and operators, ends with a pipe. With operands X and
            ' Y, case 2 gives "(|X|-|Y|)|/|X|", which is (X-Y)/X, and case 4 divides by Y instead.
            Select Case iOperation
                Case 0
                    mvarMdxCommand = mvarMdxCommand & mvarMdx1 & "|"
                    mvarMdxCommand = mvarMdxCommand & "+|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx2 & "|"

                Case 1
                    mvarMdxCommand = mvarMdxCommand & mvarMdx1 & "|"
                    mvarMdxCommand = mvarMdxCommand & "-|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx2 & "|"

                Case 2
                    mvarMdxCommand = mvarMdxCommand & "(|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx1 & "|"
                    mvarMdxCommand = mvarMdxCommand & "-|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx2 & "|"
                    mvarMdxCommand = mvarMdxCommand & ")|"
                    mvarMdxCommand = mvarMdxCommand & "/|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx1 & "|"

                Case 3
                    mvarMdxCommand = mvarMdxCommand & mvarMdx1 & "|"
                    mvarMdxCommand = mvarMdxCommand & "/|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx2 & "|"

                Case 4
                    mvarMdxCommand = mvarMdxCommand & "(|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx1 & "|"
                    mvarMdxCommand = mvarMdxCommand & "-|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx2 & "|"
                    mvarMdxCommand = mvarMdxCommand & ")|"
                    mvarMdxCommand = mvarMdxCommand & "/|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx2 & "|"

                Case 5
                    mvarMdxCommand = mvarMdxCommand & mvarMdx1 & "|"
                    mvarMdxCommand = mvarMdxCommand & "*|"
                    mvarMdxCommand = mvarMdxCommand & mvarMdx2 & "|"

            End Select

        Catch ex As Exception
        End Try

        ' The dialog closes only if a command was built.
        boResult = Not String.IsNullOrEmpty(mvarMdxCommand)

        If boResult Then

            boExtraObjects = mvarExtraObjects

            If boExtraObjects Then

                Try
                    ' A blank or whitespace-only name, or one that fails IsNameUnique, shows a
                    ' warning and returns without closing, so the user can correct it.
                    Dim boCheck As Boolean = String.IsNullOrEmpty(TextBoxName.Text.Trim)

                    If boCheck Then
                        MessageBox.Show("Enter a valid name for the calculated member.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return
                    End If

                    boCheck = Not IsNameUnique()

                    If boCheck Then
                        MessageBox.Show("Calculated member by this name already exists.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return
                    End If

                    boCheck = mvarHierarchy.Levels.Count > 0

                    ' The member is created only when the hierarchy has at least one level, and it
                    ' is attached to the first level.
                    If boCheck Then
                        'add a new calculated member
                        Me.mvarCalculatedMember = New Cydalio.Connectors.Olap.CalculatedMember(mvarHierarchy.Levels(0))
                        mvarCalculatedMember.Expression = mvarMdxCommand
                        mvarCalculatedMember.Name = GetMemberName()
                        mvarCalculatedMember.Caption = GetMemberCaption()
                    End If

                    ' An empty format combo stores an empty string rather than leaving the
                    ' previous value.
                    boCheck = Not String.IsNullOrEmpty(cboFormatString.Text)

                    If boCheck Then
                        mvarCalculatedMember.FormatString = cboFormatString.Text
                    Else
                        mvarCalculatedMember.FormatString = String.Empty
                    End If

                    ' Only a positive solve order is stored, as its integer text, so 3 becomes
                    ' "3". Zero stores an empty string.
                    boCheck = NUDSolveOrder.Value > 0

                    If boCheck Then
                        mvarCalculatedMember.SolveOrder = CInt(NUDSolveOrder.Value).ToString()
                    Else
                        mvarCalculatedMember.SolveOrder = String.Empty
                    End If

                Catch ex As Exception
                End Try

            End If

            ' This is reached even if the extra-object block threw and swallowed an exception, so
            ' the dialog still reports OK.
            mvarDialogOk = True

            Close()

        End If

    End Sub

    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        ' Cancel marks the dialog as not confirmed before closing, and leaves the command and
        ' member untouched.
        mvarDialogOk = False

        Close()

    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub

End Class
End Namespace
