Imports C1.Win.C1Ribbon
Partial Public Class DialogActivation
    Inherits C1.Win.C1Ribbon.C1RibbonForm
#Region " Private Members "

    Private mvarFirstPass As Boolean = True
#End Region
#Region " Constructor "
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        Me.InitializeComponent()
        Me.mvarFirstPass = False
        ' Runs once after the controls exist, so Activate starts in line with the empty text box.
        Me.UpdateButtonStatus()
    End Sub
#End Region

#Region " Public Instance Members "
#Region " Public Properties "
    ''' <summary>
    ''' Returns whether the user pressed OK or Cancel
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return Me.mvarDialogOk
        End Get
    End Property
    ''' <summary>
    ''' Returns the serial Key
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property SerialKey() As String
        Get
            Dim Serial As String = ""
            ' Leading and trailing spaces are dropped, so " AB12 " returns "AB12".
            Serial = Me.txtSerialKey.Text.Trim
            Return Serial
        End Get
    End Property
#End Region
#End Region

#Region " Protected Instance Members "
#Region " Protected Methods "
    ''' <summary>
    ''' Event Handler for the Cancel Button
    ''' </summary>
    ''' <param name="MySender">Object that generated the event</param>
    ''' <param name="e">Empty Arguments</param>
    ''' <remarks></remarks>
    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.mvarDialogOk = False
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Event Handler for the Help Button
    ''' </summary>
    ''' <param name="MySender">Object that generated the event</param>
    ''' <param name="e">Empty Arguments</param>
    ''' <remarks></remarks>
    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Try
            Dim ResultObject As Object
            ' If the page cannot be opened, the error is ignored and the dialog stays open.
            ResultObject = System.Diagnostics.Process.Start("http://www.obrolio.example/download")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Event Handler for the OK Button
    ''' </summary>
    ''' <param name="MySender">Object that generated the event</param>
    ''' <param name="e">Empty Arguments</param>
    ''' <remarks></remarks>
    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.mvarDialogOk = True
        ' Hide, not Close, keeps the form and its text box alive, so the caller can still read
        ' SerialKey and DialogOk afterwards.
        Me.Hide()
    End Sub
#End Region
#End Region
#Region " Private Instance Members "
#Region " Private Methods "
    Private Sub UpdateButtonStatus()
        ' A key of only spaces keeps Activate disabled, because the check uses the same trimmed
        ' text that SerialKey returns.
        Me.ButtonOK.Enabled = (Len(Me.txtSerialKey.Text.Trim) > 0)
    End Sub

#End Region
#Region " Private Attributes "
    ''' <summary>
    ''' Defaults to False, so the result reads as not confirmed until Activate is pressed.
    ''' </summary>
    Private mvarDialogOk As Boolean
#End Region
#End Region


    Private Sub txtSerialKey_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerialKey.TextChanged
        Me.UpdateButtonStatus()
    End Sub

    Private Sub lblWebSite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblWebSite.Click
        Try
            Dim ResultObject As Object
            ResultObject = System.Diagnostics.Process.Start("http://www.obrolio.example/download")
        Catch ex As Exception

        End Try
    End Sub

End Class
