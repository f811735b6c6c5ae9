' Holds the part of the options dialog that sets it up, cancels it and reports whether it ended
' OK. The constructor keeps the calling panel, builds the controls, sets the first-pass flag and
' fills the dialog with the active settings. Cancel clears the mvarDialogOk flag and closes the
' form, and DialogOk hands that flag back to whoever opened the dialog.
Imports Cydalio.Common
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient

Partial Public Class DialogOptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Initialization "

    Public Sub New(ByRef MyCaller As IPowerPanel)
        MyBase.New()

        Try

            ' The caller is stored first, so it is already set when PopulateDialog runs.
            mvarCaller = MyCaller

            Me.DoubleBuffered = True

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call.
            mvarFirstPass = True

            'Populate the dialog with the active settings.
            PopulateDialog()

        Catch ex As Exception
            ' Any failure above lands here, so the constructor still returns a form, possibly only
            ' partly filled.
            DisplayErrorMessage(ex)
        End Try

    End Sub

    Public ReadOnly Property Caller As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

#End Region

#Region " Event Handlers "

#Region " Form Events "

#End Region

#Region " Button Events "

    Protected Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' The flag is cleared before Close, so DialogOk reads False once a cancelled dialog has
        ' closed.
        mvarDialogOk = False
        Me.Close()
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
    End Sub

#End Region

#End Region

#Region " Properties "

    Public Overridable ReadOnly Property DialogOk() As Boolean
        Get
            ' Returns mvarDialogOk unchanged; in this code only the cancel handler assigns it.
            DialogOk = mvarDialogOk
        End Get
    End Property

#End Region

End Class
