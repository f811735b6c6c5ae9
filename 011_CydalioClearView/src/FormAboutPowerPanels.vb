Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Ribbon
Imports Lormetro.Core

''' <summary>
''' Both OK and Escape hide the dialog instead of closing it, so the caller can still read DialogOk
''' and IsActivation afterwards.
''' </summary>
Public Class FormAboutPowerPanels
    Inherits C1RibbonForm

    Private mvarFirstPass As Boolean
    Private mvarDialogOk As Boolean
    Private mvarIsActivation As Boolean

    Public Sub New(ByVal MyValue As ColorSchemaEnum)
        mvarFirstPass = True

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MyBase.VisualStyle = PPCommonRoutines.FormSkin(MyValue)

        ' Add user input handler
        Me.KeyPreview = True
        mvarFirstPass = False

        ' Hidden by default; only a trial licence shows the Activate button.
        Me.btnActivate.Visible = False

        ' Without activation data the labels keep the text set in the designer.
        Try
            Dim checkedLicense As KeyActivationData = ModuleMain.KeyActivationData
            'Check if the License is OK and if we have valid activation data
            If checkedLicense IsNot Nothing Then
                lblLicensedToValue.Text = checkedLicense.CustomerFullName

                ' isLicenceLive holds IsTrial, so True means a trial licence.
                Dim isLicenceLive = checkedLicense.IsTrial
                If isLicenceLive Then
                    lblLicenceTypeValue.Text = "Trial"
                    ' The UTC date is shown as is, formatted by the current culture's long date
                    ' pattern.
                    lblValidUntilValue.Text = checkedLicense.ValidToDateUtc.ToLongDateString()
                    Me.btnActivate.Visible = True
                Else
                    ' Only trial licences show an expiry, so both the caption and the value are
                    ' blanked.
                    lblValidUntil.Text = ""
                    lblValidUntilValue.Text = ""

                    Select Case checkedLicense.ProductFeatures
                        Case 1
                            lblLicenceTypeValue.Text = "Professional"
                        Case 2
                            lblLicenceTypeValue.Text = "Standard"
                        Case 3
                            lblLicenceTypeValue.Text = "Business"
                        Case 4
                            lblLicenceTypeValue.Text = "Enterprise"
                    End Select
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ' DialogOk property defaults to false
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    ' We have clicked OK button
    Protected Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As EventArgs) Handles ButtonOK.Click
        ' Hide the dialog and set the DialogOk flag
        ' to true for the calling form to see
        mvarDialogOk = True
        Me.Hide()
    End Sub

    ' Process keystrokes
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The form sees these keys before any child control because KeyPreview is set in the
        ' constructor.
        Dim KeyPressed As System.Windows.Forms.Keys
        Dim EnterPressed As Boolean
        Dim Escape As Boolean

        KeyPressed = e.KeyCode

        EnterPressed = (KeyPressed = Keys.Enter)
        If EnterPressed Then
            ' Ignore Enter while the OK button is disabled
            If Not ButtonOK.Enabled Then
                Exit Sub
            End If
            ' Enter goes through the OK handler, so both paths set DialogOk the same way.
            OnButtonOkClick(Nothing, EventArgs.Empty)
        Else
            Escape = (KeyPressed = Keys.Escape)
            If Escape Then
                mvarDialogOk = False
                Me.Hide()
            End If
        End If
    End Sub

    Public ReadOnly Property IsActivation() As Boolean
        Get
            Return mvarIsActivation
        End Get
    End Property

    Private Sub btnActivate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnActivate.Click
        ' Set before Activate runs, so IsActivation stays True whatever the outcome.
        mvarIsActivation = True
        ModuleMain.Activate()

        Try
            ' Re-read after Activate so the labels show the updated licence.
            Dim checkedLicense As KeyActivationData = ModuleMain.KeyActivationData
            'Check if the License is OK and if we have valid activation data
            If checkedLicense IsNot Nothing Then
                lblLicensedToValue.Text = checkedLicense.CustomerFullName

                Dim isLicenceLive = checkedLicense.IsTrial
                If isLicenceLive Then
                    lblLicenceTypeValue.Text = "Trial"
                    lblValidUntilValue.Text = checkedLicense.ValidToDateUtc.ToLongDateString()
                    Me.btnActivate.Visible = True
                Else
                    lblLicenceTypeValue.Text = "Professional"
                    lblValidUntil.Text = ""
                    lblValidUntilValue.Text = ""
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Opens the dialog over the window that asks for it.
    ''' </summary>
    Friend Sub Initialise(ByVal MyOwner As Form)
        Me.Owner = MyOwner
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub
End Class
