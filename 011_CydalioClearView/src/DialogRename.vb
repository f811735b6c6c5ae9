''' <summary>
''' Collects a replacement name for an item, shows the current name, and validates the new one
''' before hiding itself. The constructor fills the captions from resources, applies a skin, and
''' stores the old name and a list of existing names. Typing into the new-name box keeps the trimmed
''' text in a field and enables OK only while that text is non-empty. OK then rejects reserved
''' characters and case-insensitive duplicates. OK and Cancel both hide the form rather than close
''' it, so the caller reads DialogOk, OldName and NewName afterwards.
''' </summary>
Public Class DialogRename

#Region " Private Variables "
    Private mvarOldName As String
    Private mvarNewName As String
    Private mvarNames As Common.Strings.CVStrings
    Private mvarFirstPass As Boolean = True
    Private mvarDialogOk As Boolean
#End Region

#Region " Class Constructors "
    '*************************************************************
    '   Routine:            New
    '   Created:            12/30/2004 3:09:39 PM
    '   Inputs:             MyValue - Color Schema
    '   Returns:            None
    '   Description:        Class initialization
    '*************************************************************
    Public Sub New(ByVal MyValue As Common.Constants.ColorSchemaEnum, ByVal MyOldName As String, ByVal MyNames As Common.Strings.CVStrings)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Try
            ' If any resource lookup throws, the remaining captions keep their designer text,
            ' because the catch below swallows the exception.
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
            GroupOld.Text = My.Resources.PowerPanels.ELEMENT_OLD_NAME
            GroupNew.Text = My.Resources.PowerPanels.ELEMENT_NEW_NAME
            Me.Text = My.Resources.PowerPanels.ELEMENT_RENAME
        Catch Ex As Exception
            'NOP
        End Try
        VisualStyle = PPCommonRoutines.FormSkin(MyValue)
        mvarOldName = MyOldName
        mvarNewName = ""
        mvarNames = MyNames
        ' Assigning the text raises TextBoxOldName.TextChanged, which stores the trimmed value
        ' back into mvarOldName, so OldName returns the trimmed form.
        TextBoxOldName.Text = mvarOldName
        TextBoxNewName.Focus()
        KeyPreview = True
        mvarFirstPass = False
        ' The new-name box is still empty here, so OK starts out disabled.
        UpdateButtonStatus()
    End Sub
#End Region

#Region " Button Handling "
    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        ' Hiding keeps the instance alive, so the caller can still read DialogOk after the form is
        ' gone.
        Hide()
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click
    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        ' Reserved characters are checked first, and the duplicate check runs only if that passes.
        If CheckItemName() = False Then
            Return
        End If

        ' Are we trying to rename it to something which already exists ?
        If mvarNames Is Nothing = False Then
            If mvarNames.Count > 0 Then
                For Each MyName As String In mvarNames
                    ' Both sides are upper-cased, so an existing "Report" blocks a new "REPORT".
                    ' Only mvarNewName was trimmed; the listed names are compared as they stand.
                    If MyName.ToUpper.Equals(mvarNewName.ToUpper) = True Then
                        MessageBox.Show("Name already exists !", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return
                    End If
                Next
            End If
        End If

        mvarDialogOk = True
        Hide()
    End Sub
#End Region

#Region " Public Properties "
    Public Overridable ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property OldName() As String
        Get
            Return mvarOldName
        End Get
    End Property

    Public ReadOnly Property NewName() As String
        Get
            Return mvarNewName
        End Get
    End Property
#End Region

#Region " Private Functions "
    Private Function CheckItemName() As Boolean
        ' Now check if the filename is ok
        Dim MyResult As Boolean
        Dim Temp As Boolean
        ' Temp is True only when none of the nine characters occur. For example, "a/b" gives
        ' IndexOfAny = 1, so Temp becomes False.
        Temp = TextBoxNewName.Text.Trim.IndexOfAny(New Char() {"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}) = -1
        If Temp = False Then
            MessageBox.Show("Invalid item name." & Chr(13) & "Since item naming is strictly followed." & _
                            "Item cannot contain any of the following character." & Chr(13) & _
                            "The invalid characters are: '\','/', ':', '*','?','""','<','>',|'", _
                            "Item Name checking", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            MyResult = False
            Return MyResult
        End If

        ' We passed all tests, allow them to create this name
        MyResult = True

        Return MyResult
    End Function

    Private Sub UpdateButtonStatus()
        ' Whitespace-only text such as "   " trims to length 0, so OK stays disabled.
        ButtonOK.Enabled = TextBoxNewName.Text.Trim().Length > 0
    End Sub
#End Region

#Region " Event handlers "
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim MyKey As Keys
        MyKey = e.KeyCode
        ' KeyPreview lets the form see keys before the focused control does. Return accepts only
        ' while OK is enabled, so the keyboard cannot accept an empty name.
        If MyKey = Keys.Return Then
            ' [Return] Accept....
            If ButtonOK.Enabled = True Then
                OnButtonOkClick(Nothing, System.EventArgs.Empty)
            End If
        ElseIf MyKey = Keys.Escape Then
            ' Bail out
            OnButtonCancelClick(Nothing, System.EventArgs.Empty)
        ElseIf MyKey = Keys.F1 Then
            ' * HELP *
            OnButtonHelpClick(Nothing, System.EventArgs.Empty)
        End If
    End Sub

    Private Sub TextBoxNewName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNewName.TextChanged
        ' NewName therefore never carries leading or trailing spaces.
        mvarNewName = TextBoxNewName.Text.Trim
        UpdateButtonStatus()
    End Sub

#Region " Event handlers "
    Private Sub TextBoxOldName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxOldName.TextChanged
        ' The button state depends only on the new-name box, so calling UpdateButtonStatus here
        ' just re-applies the same rule.
        mvarOldName = TextBoxOldName.Text.Trim
        UpdateButtonStatus()
    End Sub
#End Region
#End Region

End Class
