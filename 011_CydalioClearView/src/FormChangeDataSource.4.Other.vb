' Left out (README): written for another change-data-source dialog (a SolutionSource tree, ToolStripComboBox system/connection lists, RoundedButton* and TextBoxAppends/Name/Extension/Location boxes, Localize/PopulateComboBoxLocation/SetTreeViewDataSource/SetHostTextBox/LogEvents) that this dialog's designer lacks; its own constructors and OK handler are in FormChangeDataSource.Gaps.vb; moved line for line from FormChangeDataSource.4.vb.

Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Configuration
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Olap
Imports Cydalio.Win.Sql
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.ReportingServices
Imports Cydalio.Win.OLAP.Source.FlexGrid.Formatters
Imports PowerPanels

Partial Public Class FormChangeDataSource

    ''' <summary>
    ''' Each text edit re-runs UpdateButtonStatus, so the OK and Create File buttons follow the
    ''' boxes while the user types.
    ''' </summary>
    Private Sub OnTextBoxTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Call UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts for the create-file popup call the button handlers directly, with no
    ''' sender and EventArgs.Empty. Return does nothing while Create File is disabled, so the key
    ''' obeys the same enable rule as the button.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Return
                If RoundedButtonCreateFile.Enabled Then
                    RoundedButtonCreateFile_Click(Nothing, EventArgs.Empty)
                End If
            Case Keys.Escape
                RoundedButtonClose_Click(Nothing, EventArgs.Empty)
            Case Keys.F1
                RoundedButtonHelp_Click(Nothing, EventArgs.Empty)
        End Select
    End Sub

    ''' <summary>
    ''' Recomputes whether OK and Create File are enabled from the trimmed text of the boxes and
    ''' lists, so text made only of spaces counts as empty.
    ''' </summary>
    Private Sub UpdateButtonStatus()
        Dim CanOK As Boolean
        Dim CanHelp As Boolean

        Me.RoundedButtonOK.Enabled = False

        CanOK = (TextBoxAppends.Text.Trim.Length > 0) OrElse (TextBoxName.Text.Trim.Length > 0) OrElse (TextBoxExtension.Text.Trim.Length > 0) OrElse (TextBoxLocation.Text.Trim.Length > 0) OrElse (ComboBoxLocation.Text.Trim.Length > 0) OrElse (ComboBoxDirectory.Text.Trim.Length > 0)
        CanOK = False

        ' CanOK becomes true exactly when the appends and name boxes are both non-blank. The two
        ' checks below can only set it to True when it already is, so they never change it. For
        ' example, a name of "  " trims to length 0, and Create File stays off.
        CanHelp = (TextBoxAppends.Text.Trim.Length > 0) AndAlso (TextBoxName.Text.Trim.Length > 0)
        If CanHelp Then
            CanOK = True
        Else
            CanOK = False
        End If

        CanHelp = CanOK AndAlso (TextBoxExtension.Text.Trim.Length > 0) AndAlso (TextBoxLocation.Text.Trim.Length > 0)
        If CanHelp Then
            CanOK = True
        End If

        CanHelp = CanOK AndAlso (ComboBoxLocation.Text.Trim.Length > 0) AndAlso (ComboBoxDirectory.Text.Trim.Length > 0)
        If CanHelp Then
            CanOK = True
        End If

        ' OK needs text in the appends box, the extension box and the location list. It does not
        ' depend on the name box or on node selection.
        Me.RoundedButtonOK.Enabled = ((TextBoxAppends.Text.Trim.Length > 0) AndAlso (TextBoxExtension.Text.Trim.Length > 0) AndAlso (ComboBoxLocation.Text.Trim.Length > 0))
        Me.RoundedButtonCreateFile.Enabled = mvarNodeSelected AndAlso CanOK
    End Sub

End Class
