' Collects a report item name and a server location from the user and records whether they
' confirmed. Typing in either box re-checks whether OK is enabled. OK validates the name and, when
' it is valid, sets the confirmation flag and hides the form, so the caller can still read
' ItemName, ItemLocation and DialogOk. Cancel clears the flag and hides the form. The constructor
' turns on KeyPreview, so the form's key handler sees Enter, Escape and F1 before the focused
' control does.
#Region "Imports"

Imports PowerPanels.Common

#End Region 'Imports

Partial Public Class DialogSaveReportServer

#Region "Declarations"

    ''' <summary>
    ''' Backs DialogOk; it stays False unless OK passes validation.
    ''' </summary>
    Private mvarDialogOk As Boolean

    Public ReadOnly Property ItemName() As String
        Get
            Return txtItemName.Text
        End Get
    End Property

    Public ReadOnly Property ItemLocation() As String
        Get
            Return txtItemLocation.Text
        End Get
    End Property

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

#End Region 'Declarations

#Region "Utilities"

    Private Sub UpdateButtonStatus()

        Dim myEnable As Boolean

        ' Both boxes must hold something other than whitespace; "  " trims to length 0, which
        ' keeps OK disabled.
        myEnable = txtItemName.Text.Trim.Length > 0 AndAlso txtItemLocation.Text.Trim.Length > 0
        ButtonOK.Enabled = myEnable

    End Sub

    Private Function CheckItemName() As Boolean

        Dim myReturnValue As Boolean
        Dim myFlag As Boolean

        ' IndexOfAny returns -1 only when none of the listed characters occur; for "Q1/Sales" it
        ' returns 2, so the flag is False and the warning is shown.
        myFlag = txtItemName.Text.Trim.IndexOfAny(New Char() {"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}) = -1
        If Not myFlag Then
            MessageBox.Show("Invalid item name." & ControlChars.Cr & _
                            "Since item naming is strictly followed." & _
                            "Item cannot contain any of the following character." & ControlChars.Cr & _
                            "The invalid characters are: '\'," & _
                            "'/', ':', '*','?','""','<','>',|'", "Item Name checking", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            myReturnValue = True
        End If

        ' Starts as False, so the warning path returns False and the dialog stays open.
        Return myReturnValue

    End Function

#End Region 'Utilities

#Region "Dialog Events"

    Private Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        If String.IsNullOrEmpty(ItemName) Then
            Return
        End If

        If String.IsNullOrEmpty(ItemLocation) Then
            Return
        End If

        If CheckItemName() Then
            mvarDialogOk = True
            ' Hide rather than Close keeps the form and its text boxes available to the caller.
            Hide()
        End If

    End Sub

    Private Sub OnButtonCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        mvarDialogOk = False
        Hide()

    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub

    Private Sub txtItemName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtItemName.TextChanged

        UpdateButtonStatus()

    End Sub

    Private Sub txtItemLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtItemLocation.TextChanged

        UpdateButtonStatus()

    End Sub

    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim myKey As Keys
        Dim myEnter As Boolean
        Dim myEscape As Boolean

        myKey = e.KeyCode
        myEnter = myKey = Keys.Enter

        If myEnter Then
            ' Enter respects the button's enabled state, so blank input is ignored from the
            ' keyboard as well.
            If ButtonOK.Enabled Then
                ' The handlers are invoked directly with Nothing as the sender, which they do not
                ' read.
                OnButtonOkClick(Nothing, EventArgs.Empty)
            End If
        Else
            myEscape = myKey = Keys.Escape
            If myEscape Then
                OnButtonCancelClick(Nothing, EventArgs.Empty)
            Else
                If myKey = Keys.F1 Then
                    OnButtonHelpClick(Nothing, EventArgs.Empty)
                End If
            End If
        End If


    End Sub

#End Region 'Dialog Events

    Public Sub New(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)

        Dim myDir As String

        InitializeComponent()

        VisualStyle = PPCommonRoutines.FormSkin(MyValue)

        KeyPreview = True

        ' Setting Text raises TextChanged, so both non-blank defaults leave OK enabled from the
        ' start.
        txtItemName.Text = Environment.MachineName

        myDir = "http://localhost/ReportServer/ReportService2005.asmx"
        txtItemLocation.Text = myDir

        txtItemName.Focus()

    End Sub

End Class
