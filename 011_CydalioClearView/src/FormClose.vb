' Asks the user to confirm closing and records the answer. The constructor loads the button, title
' and label captions from resources and applies a skin chosen from the colour schema argument. OK
' and Cancel set a flag and hide the form, so the caller reads DialogOk afterwards. Return, Escape
' and F1 are routed to the same three button handlers.
Imports System.Resources
Imports Cydalio.ClearView.My.Resources

Imports Cydalio.Common
Public Class FormClose

#Region "Declarations"

    ''' <summary>
    ''' Defaults to False, so any dismissal other than OK reads as declined; Cancel also resets it
    ''' to False when the form is reused.
    ''' </summary>
    Private mvarDialogOk As Boolean

#End Region

#Region "Properties"

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

#End Region

    Public Sub New(MyValue As Constants.ColorSchemaEnum)
        MyBase.New()
        Me.InitializeComponent()
        ' Any resource lookup failure is swallowed and leaves the designer captions. The skin is
        ' applied outside the Try, so it is set either way.
        Try
            Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
            Me.Text = My.Resources.PowerPanels.ELEMENT_CLOSE
            Me.GHHeader.Text = My.Resources.PowerPanels.ELEMENT_THANK_YOU_POWERPANELS
            Me.lblClose.Text = My.Resources.PowerPanels.ELEMENT_POWERPANELS_CLOSED
            Me.lblSure.Text = My.Resources.PowerPanels.ELEMENT_ARE_YOU_SURE

        Catch ex As Exception

        End Try
        VisualStyle = PPCommonRoutines.FormSkin(MyValue)
    End Sub

#Region "Methods"

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        ' Hiding keeps the instance alive so DialogOk stays readable.
        Me.Hide()
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        mvarDialogOk = True
        Me.Hide()
    End Sub

    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim KeyCode As Keys = e.KeyCode

        Dim ItemEnabled As Boolean
        Dim KeyEscape As Boolean
        Dim KeyRetun As Boolean
        Dim KeyHelp As Boolean

        KeyRetun = KeyCode = Keys.Return

        If KeyRetun Then
            ItemEnabled = Me.ButtonOK.Enabled
            ' A disabled OK button also blocks Return, so the keyboard cannot accept what the
            ' mouse cannot.
            If Not ItemEnabled Then
                Exit Sub
            End If
            Me.OnButtonOkClick(Nothing, System.EventArgs.Empty)
        Else
            KeyEscape = KeyCode = Keys.Escape

            If KeyEscape Then
                Me.OnButtonCancelClick(Nothing, System.EventArgs.Empty)
            Else
                KeyHelp = KeyCode = Keys.F1

                If KeyHelp Then
                    Me.OnButtonHelpClick(Nothing, System.EventArgs.Empty)
                End If
            End If
        End If

    End Sub

#End Region

End Class
