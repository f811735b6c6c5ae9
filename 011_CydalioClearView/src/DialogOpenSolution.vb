' Collects a solution folder path, either typed into a text box or chosen through a folder
' browser, and reports whether the user accepted it. The OK button is enabled only while the text
' box holds non-whitespace text. Accepting checks that the folder exists before setting the result
' flag and hiding the form, and Cancel clears the flag and hides it. The form is hidden instead of
' closed, so DialogOk and ItemLocation stay readable afterwards. Enter, Escape and F1 are routed
' to the same button handlers through the form's KeyDown.
Imports System.IO
Imports C1.Win.C1InputPanel
Imports Cydalio.Common.Constants

Public Class DialogOpenSolution
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Private mvarFirstPass As Boolean = True
    ''' <summary>
    ''' True only after OK accepts an existing folder. It is False by default and after Cancel.
    ''' </summary>
    Private mvarDialogOk As Boolean


    Public Sub New(ByVal MyValue As ColorSchemaEnum)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.VisualStyle = PPCommonRoutines.FormSkin(MyValue)
        txtLocation.Text = String.Empty
        ' Lets the form's KeyDown see keys before the focused control does, which the Enter,
        ' Escape and F1 handling relies on.
        Me.KeyPreview = True

        ' === set location where the solution is saved
        Me.txtLocation.Focus()

        ' Captions come from resources, and any failure is swallowed so the dialog still opens
        ' with its designer captions.
        Try
            Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
            Me.ButtonSelect.Text = My.Resources.PowerPanels.ELEMENT_SELECT & "..."
            Me.GroupSelect.Text = My.Resources.PowerPanels.DESCRIPTION_SELECT_SOLUTION
            Me.Text = My.Resources.PowerPanels.DIALOG_OPEN_SOLUTION

        Catch ex As Exception

        End Try

        mvarFirstPass = False

        ' The text box was just emptied, so this leaves OK disabled until a path is entered.
        UpdateButtonStatus()

    End Sub

    Protected Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        mvarDialogOk = False
        Me.Hide()

    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        If String.IsNullOrEmpty(ItemLocation) Then
            Exit Sub
        End If

        ' === user selects the folder
        ' === check if the folder has correct structure
        Dim MyLocation As String = Nothing
        ' Only existence is checked. A typed path to a missing folder shows the message and keeps
        ' the dialog open with mvarDialogOk unchanged.
        If Not Directory.Exists(ItemLocation) Then
            MyLocation = "Solution is not valid." & vbCr & vbLf
            MyLocation = MyLocation & "'" & ItemLocation & "'" & vbCr & vbLf
            MessageBox.Show(MyLocation, "Open solution", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        mvarDialogOk = True
        Me.Hide()

    End Sub

    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter obeys the button's enabled state, so an empty or whitespace-only path is
                ' ignored.
                If (Me.ButtonOK.Enabled) Then
                    OnButtonOkClick(Nothing, EventArgs.Empty)
                End If
                Exit Sub

            Case Keys.Escape
                OnButtonCancelClick(Nothing, EventArgs.Empty)
                Exit Sub

            Case Keys.F1
                OnButtonHelpClick(Nothing, EventArgs.Empty)
                Exit Sub

        End Select

    End Sub

    Public Overridable ReadOnly Property DialogOk() As Boolean

        Get
            Return mvarDialogOk
        End Get

    End Property

    Public ReadOnly Property ItemLocation() As String
        Get
            Return txtLocation.Text
        End Get
    End Property

    Private Sub UpdateButtonStatus()
        ' Trimming keeps OK disabled for text such as three spaces, while ItemLocation still
        ' returns the untrimmed text.
        ButtonOK.Enabled = (txtLocation.Text.Trim.Length > 0)
    End Sub

    Private Sub OnTextBoxNameChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles txtLocation.TextChanged

        UpdateButtonStatus()

    End Sub

    Private Sub btnSelect_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSelect.Click

        Dim MyLocation As String
        Dim MyFolder As FolderBrowserDialog
        Dim aResult As Boolean

        MyLocation = ""
        MyFolder = New FolderBrowserDialog()
        Try
            MyFolder.Description = "Select the location where the solution exists."
            aResult = (MyFolder.ShowDialog() = DialogResult.OK)
            If aResult Then
                MyLocation = MyFolder.SelectedPath
            End If

        Finally
            ' The browser is disposed whether ShowDialog returns normally or throws.
            aResult = Not (MyFolder Is Nothing)
            If (aResult) Then
                MyFolder.Dispose()
            End If

        End Try

        ' A cancelled browser leaves MyLocation empty, so the existing text is kept.
        aResult = String.IsNullOrEmpty(MyLocation)
        If aResult Then
            Exit Sub
        End If

        ' Assigning the text raises TextChanged, which re-evaluates the OK button.
        txtLocation.Text = MyLocation

    End Sub

    Private Sub C1InputPanel1_Resize(sender As System.Object, e As System.EventArgs) Handles C1InputPanel1.Resize

        Try
            ' Keeps a 30 pixel margin, so a panel 400 wide gives a text box 370 wide. Exceptions
            ' from the assignment are ignored.
            txtLocation.Width = Me.C1InputPanel1.Width - 30

        Catch ex As Exception

        End Try

    End Sub

End Class
