' Collects a folder name and location, starting with the name "New Folder" and an empty location.
' OK is enabled only while the trimmed name is non-empty, and this is re-checked on every text
' change. Pressing OK also rejects names that contain characters invalid in Windows file names; it
' shows a warning and leaves the form open. Both OK and Cancel hide the form instead of closing
' it, so the caller can still read DialogOk, ItemName and ItemLocation from the same instance.
Imports C1.Win.C1Ribbon
Imports System.ComponentModel
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.ClearView.PPCommonRoutines

''' <summary>
''' Enter new object(s) to existing parent
''' </summary>
Public Class DialogRSFolder


    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Private mvarFirstPass As Boolean = True
    ''' <summary>
    ''' Starts False and becomes True only when OK passes name validation.
    ''' </summary>
    Private mvarDialogOk As Boolean

#Region "Properties"

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property ItemName() As String
        Get
            ' Returns the raw text, untrimmed, although validation trims it; " Docs " comes back
            ' with its spaces.
            Return CStr(txtItemName.Text)
        End Get
    End Property

    Public ReadOnly Property ItemLocation() As String
        Get
            ' The location is never validated and may be empty.
            Return CStr(txtItemLocation.Text)

        End Get

    End Property
#End Region

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    ''' <param name="MyValue">Color schema of the form</param>
    Public Sub New(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        txtItemName.Text = "New Folder"
        txtItemLocation.Text = ""
        ' FormSkin's result for the given schema is cast to the ribbon form's VisualStyle.
        Me.VisualStyle = CType(FormSkin(MyValue), C1.Win.C1Ribbon.VisualStyle)

        'Insert all constructor code here
        mvarFirstPass = False
        ' Sets the initial OK state; "New Folder" is non-empty, so OK starts enabled.
        UpdateButtonStatus()

    End Sub


    '************************************************
    'Routine Name:  OnButtonCancelClick
    '************************************************
    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        ' Hiding keeps the instance alive so the caller can read the flag afterwards.
        Hide()
    End Sub

    '************************************************
    'Routine Name:  OnButtonHelpClick
    '************************************************
    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click

    End Sub

    ''' <summary>
    ''' This event is called when the user presses the OK button
    ''' </summary>
    ''' <param name="MySender"></param>
    ''' <param name="e"></param>
    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        ' On an invalid name the flag is left unchanged and the form stays visible for correction.
        If Not CheckItemName() Then Exit Sub
        mvarDialogOk = True
        Hide()
    End Sub

    '************************************************
    'Routine Name:  UpdateButtonStatus
    '************************************************
    Private Sub UpdateButtonStatus()
        ' An all-space name such as "   " trims to length 0, which disables OK.
        ButtonOK.Enabled = (txtItemName.Text.Trim.Length > 0)
    End Sub

    '************************************************
    'Routine Name:  CheckItemName
    'Abstract:      no windows chars allowed
    '************************************************
    Private Function CheckItemName() As Boolean

        Dim TestString As String
        Dim TestPassed As Boolean

        ' Only the trimmed text is tested: "a?b" fails because '?' is in the set (Chr(34) is the
        ' double quote), while "Reports 2" passes.
        TestString = CStr(txtItemName.Text.Trim())

        '\ / : * ? " < > |
        If TestString.IndexOfAny(New [Char]() {"\"c, "/"c, ":"c, "*"c, "?"c, Chr(34), "<"c, ">"c, "|"c}) = -1 Then
            TestPassed = True
        Else
            MessageBox.Show("Invalid item name." & Chr(13) & "Since item naming is strictly followed." & _
                                "Item cannot contain any of the following character." & Chr(13) & _
                                "The invalid characters are: '\','/', ':', '*','?','""','<','>',|'", _
                                "Item Name checking", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
            ' Returning False makes the OK handler exit before it hides the form.
            TestPassed = False
        End If
        Return TestPassed

    End Function


    '************************************************
    'Routine Name:  txtItemName_TextChanged
    '************************************************
    Private Sub txtItemName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtItemName.TextChanged
        UpdateButtonStatus()

    End Sub

    '************************************************
    'Routine Name:  txtItemLocation_TextChanged
    '************************************************
    Private Sub txtItemLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtItemLocation.TextChanged
        ' The location box also triggers the check, though the result depends only on the name.
        UpdateButtonStatus()

    End Sub

End Class
