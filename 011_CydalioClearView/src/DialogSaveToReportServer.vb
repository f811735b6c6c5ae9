' A modal dialog that collects a report item name, a report server and a folder path, then reports
' back through DialogOk after hiding itself. The three text boxes and their backing fields stay in
' step both ways: the property setters push values into the boxes, and the TextChanged handlers
' copy box text back into the fields. Each change re-runs UpdateButtonStatus, so OK is enabled
' only while the name and server hold non-blank text. The Select button fills server and folder
' from an explorer popup, and OK checks the name's characters before accepting.
Option Explicit On
Option Strict On

Imports Cydalio.Common
Imports Cydalio.Common.Enumerations
Imports Cydalio.Common.Utilities
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Extensions
Imports Cydalio.ReportingServices.ObjectModel
Imports Cydalio.ReportingServices.ReportingServices2005


Partial Public Class DialogSaveToReportServer : Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Variables declaration"

    Private mvarFirstPass As Boolean = True
    ''' <summary>
    ''' Stays False until OK passes every check; Cancel sets it back to False.
    ''' </summary>
    Private mvarDialogOk As Boolean
    Private mvarItemName As String = ""
    Private mvarItemServer As String = ""
    Private mvarItemLocation As String = ""

    Private mvarCaller As IPowerPanel

#End Region


#Region "Public Methods, Property & Event"

    Public Sub New(ByRef MyCaller As IPowerPanel)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mvarCaller = MyCaller
        Me.VisualStyle = PPCommonRoutines.FormSkin(mvarCaller.ColorSchema)

        Me.mvarFirstPass = False

        ' With empty boxes this leaves OK disabled when the dialog first appears.
        Me.UpdateButtonStatus()

    End Sub

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    Public Property ItemName() As String
        Get
            Return mvarItemName
        End Get
        Set(ByVal value As String)
            mvarItemName = value
            ' Setting the box text also fires its TextChanged handler, which writes the same value
            ' back to the field and re-evaluates the button.
            Me.txtItemName.Text = mvarItemName
            UpdateButtonStatus()
        End Set
    End Property

    Public Property ItemLocation() As String
        Get
            Return mvarItemLocation
        End Get
        Set(ByVal value As String)
            mvarItemLocation = value
            Me.txtItemFolder.Text = mvarItemLocation
            UpdateButtonStatus()
        End Set
    End Property

    Public Property ItemServer() As String
        Get
            Return mvarItemServer
        End Get
        Set(ByVal value As String)
            mvarItemServer = value
            Me.txtItemServer.Text = mvarItemServer
            UpdateButtonStatus()
        End Set
    End Property

    Public Overridable ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        Me.mvarDialogOk = False
        ' Hiding rather than closing keeps the form object alive, so the caller can still read
        ' DialogOk and the item properties afterwards.
        Me.Hide()
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click
    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        ' These guards do not trim, unlike UpdateButtonStatus, which already keeps OK disabled for
        ' whitespace-only input.
        If String.IsNullOrEmpty(Me.ItemName) Then Exit Sub
        If String.IsNullOrEmpty(Me.ItemServer) Then Return
        If CheckItemName() = False Then Exit Sub
        Me.mvarDialogOk = True
        Me.Hide()
    End Sub

    Private Sub ButtonSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSelect.Click
        Dim MyFolder As Folder

        ' The popup is disposed when the Using block ends, after its modal display has returned.
        Using MyListFolder As New PopuRSExplorer(Me.Caller)
            With MyListFolder
                .InitialiseControlState()
                .ShowDialog(Me)
                If .DialogOk Then

                    If .SelectedItem IsNot Nothing Then

                        ' Select Case True runs the first Case whose test is true. The tests
                        ' compare exact types, so a subclass of ReportServer or Folder matches
                        ' neither and leaves the boxes unchanged.
                        Select Case True
                            Case .SelectedItem.GetType Is GetType(ReportServer)
                                ' Writing the boxes fires their TextChanged handlers, which update
                                ' the fields and the OK state.
                                Me.txtItemServer.Text = CType(.SelectedItem, ReportServer).Name
                                Me.txtItemFolder.Text = ""

                            Case .SelectedItem.GetType Is GetType(Folder)
                                MyFolder = CType(.SelectedItem, Folder)
                                Me.txtItemServer.Text = ""
                                Me.txtItemFolder.Text = ""

                                ' A folder with no server leaves both boxes empty, which disables
                                ' OK.
                                If MyFolder.Server IsNot Nothing Then
                                    Me.txtItemServer.Text = MyFolder.Server.Name
                                    Me.txtItemFolder.Text = MyFolder.CatalogItem.Path
                                End If
                        End Select
                    End If
                End If
            End With
        End Using
    End Sub

    Private Sub OntxtItemName(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtItemName.TextChanged
        mvarItemName = CStr(txtItemName.Text)
        UpdateButtonStatus()
    End Sub

    Private Sub OntxtItemServer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtItemServer.TextChanged
        mvarItemServer = CStr(txtItemServer.Text)
        UpdateButtonStatus()
    End Sub

    Private Sub OntxtItemLocation(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtItemFolder.TextChanged
        mvarItemLocation = CStr(txtItemFolder.Text)
        UpdateButtonStatus()
    End Sub

#End Region


#Region "Private Methods"

    Private Sub UpdateButtonStatus()
        Dim MyEnable As Boolean
        ' Because of Trim, a name of only spaces counts as empty. The folder location is not
        ' required for OK.
        MyEnable = (CStr(txtItemName.Text).Trim.Length > 0)
        MyEnable = MyEnable AndAlso (CStr(txtItemServer.Text).Trim.Length > 0)
        Me.ButtonOK.Enabled = MyEnable
    End Sub

    Private Function CheckItemName() As Boolean
        ' The return value defaults to True, and only the bad-character path changes it.
        CheckItemName = True
        ' For example, "Q1/Sales" contains '/' at index 2. IndexOfAny returns 2, so the name is
        ' rejected and the dialog stays open.
        If CStr(txtItemName.Text).Trim.IndexOfAny(New Char() {"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}) <> -1 Then
            MessageBox.Show("Invalid item name." & vbCr & _
            "Since item naming is strictly followed. Item cannot contain any of the below character." & vbCr & _
            "The invalid characters are: '\','/', ':', '*','?','""','<','>',|'", _
            "Item Name checking", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
    End Function

#End Region
End Class
