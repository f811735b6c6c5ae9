' Collects a server URL and a report path in a skinned ribbon dialog. The constructor localizes
' the button captions, applies a skin chosen from the colour scheme, and sets the OK button's
' enabled state once. After that, edits to either text box re-evaluate it. OK and Cancel, or
' Return and Escape, record the outcome in a flag and hide the form, leaving it alive for the
' caller to read DialogOk, ServerURL and ReportPath.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Constants

Public Class DialogReportPageURL
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' True only while the constructor runs, so TextChanged events raised during
    ''' InitializeComponent skip UpdateButtonStatus until setup ends.
    ''' </summary>
    Private mvarFirstPass As Boolean
    ''' <summary>
    ''' Stays False unless OK is accepted, so closing the form any other way reads as cancelled.
    ''' </summary>
    Private mvarDialogOk As Boolean

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")> _
    Public Sub New(ByVal MyValue As ColorSchemaEnum)
        mvarFirstPass = True

        ' Required for Windows Form Designer support
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
        Catch ex As Exception
        End Try

        VisualStyle = PPCommonRoutines.FormSkin(MyValue)

        ' Lets the form's KeyDown handler see Return, Escape and F1 before the focused control
        ' does.
        KeyPreview = True

        mvarFirstPass = False
        UpdateButtonStatus()
    End Sub

    Public ReadOnly Property ServerURL() As String
        Get
            ServerURL = CStr(Me.txtServerURL.Text).Trim
        End Get
    End Property

    Public ReadOnly Property ReportPath() As String
        Get
            ReportPath = CStr(Me.txtReportPath.Text).Trim
        End Get
    End Property

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Hide()
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' The value is trimmed, so a whitespace-only URL counts as empty and the dialog stays
        ' open.
        If Me.ServerURL = "" Then
            Exit Sub
        Else
            mvarDialogOk = True
        End If
        Me.Hide()
    End Sub

    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Dim MyKey As Keys

        MyKey = e.KeyCode

        If MyKey = Keys.Return Then
            ' Return accepts only while OK is enabled, so the keyboard obeys the same
            ' both-fields-filled rule as the button.
            If ButtonOK.Enabled Then OnButtonOkClick(Nothing, EventArgs.Empty)
        ElseIf MyKey = Keys.Escape Then
            OnButtonCancelClick(Nothing, EventArgs.Empty)
        ElseIf MyKey = Keys.F1 Then
            OnButtonHelpClick(Nothing, EventArgs.Empty)
        End If
    End Sub

    Public Overridable ReadOnly Property DialogOk() As Boolean
        Get
            DialogOk = mvarDialogOk
        End Get
    End Property

    Private Sub OnTextBoxNameChanged(ByVal MySender As Object, ByVal e As System.EventArgs) Handles txtServerURL.TextChanged, txtReportPath.TextChanged

        If mvarFirstPass = True Then Exit Sub

        UpdateButtonStatus()
    End Sub

    Private Sub UpdateButtonStatus()
        ' For example, a server URL of "  " with a path of "x" trims to length 0, which disables
        ' OK.
        ButtonOK.Enabled = (Me.txtServerURL.Text.Trim.Length > 0) AndAlso (Me.txtReportPath.Text.Trim.Length > 0)
    End Sub
End Class
