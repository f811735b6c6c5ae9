Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls.CSharp
Public Class DialogWebPageURL
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Private mvarFirstPass As Boolean = True
    Private mvarDialogOk As Boolean

    Public Sub New(ByVal MyValue As ColorSchemaEnum)

        MyBase.New()

        'This call is necessary by the Windows Form Designer
        InitializeComponent()

        Try
            ' If a resource lookup fails, the designer texts stay.
            Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
        Catch ex As Exception
        End Try

        Me.VisualStyle = PPCommonRoutines.FormSkin(MyValue)

        With Me
            ' Lets the form see F1, Escape and Enter before the text box does.
            .KeyPreview = True

        End With

        ' Cleared only after setup, so text changes during construction are ignored; the next call
        ' then sets Accept from the current text.
        mvarFirstPass = False
        Me.UpdateButtonStatus()
    End Sub

    Public ReadOnly Property URL() As String
        Get
            Return Me.txtName.Text.Trim()
        End Get
    End Property

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        ' Hidden rather than closed, so the caller can still read URL and DialogOk.
        Me.Hide()
    End Sub
    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click

    End Sub
    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click

        ' Checked again here because this also runs from Enter; an address of only spaces trims to
        ' "" and is refused.
        If Me.URL = "" Then
            Exit Sub
        End If

        mvarDialogOk = True
        Me.Hide()

    End Sub
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim key As Keys = e.KeyCode
        Dim IsValid As Boolean

        Select Case key

            Case Keys.F1

                Me.OnButtonHelpClick(Nothing, System.EventArgs.Empty)

            Case Keys.Escape

                Me.OnButtonCancelClick(Nothing, System.EventArgs.Empty)

            Case Keys.Return

                ' Enter accepts only while Accept is enabled, which means the trimmed text is not
                ' empty.
                IsValid = Me.ButtonOK.Enabled = True

                If Not IsValid Then
                    Exit Sub
                End If

                Me.OnButtonOkClick(Nothing, System.EventArgs.Empty)

        End Select

    End Sub
    Public Overridable ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property
    Private Sub OnTextBoxNameChanged(ByVal MySender As Object, ByVal e As EventArgs) Handles txtName.TextChanged

        Dim isFirstPass As Boolean

        isFirstPass = mvarFirstPass

        If isFirstPass Then
            Exit Sub
        End If

        Me.UpdateButtonStatus()

    End Sub
    Private Sub UpdateButtonStatus()

        Me.ButtonOK.Enabled = Me.txtName.Text.Trim().Length > 0

    End Sub
End Class
