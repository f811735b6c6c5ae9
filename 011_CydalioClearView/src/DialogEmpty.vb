''' <summary>
''' Records whether the user confirmed with OK or dismissed with Cancel, hiding itself in either
''' case so the caller can read DialogOk afterward; the constructor raises a first-pass flag around
''' InitializeComponent, then refreshes button state.
''' </summary>
Public Class DialogEmpty
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Private mvarFirstPass As Boolean
    Private mvarDialogOk As Boolean

    Public Sub New()
        MyBase.New()

        mvarFirstPass = True
        InitializeComponent()

        mvarFirstPass = False
        UpdateButtonStatus()

    End Sub

    ''' <summary>
    ''' False until OK is clicked; Cancel sets it back to False.
    ''' </summary>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return Me.mvarDialogOk
        End Get
    End Property

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        ' Hiding keeps the instance alive, so DialogOk remains readable.
        Me.Hide()
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click

    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        mvarDialogOk = True
        Me.Hide()

    End Sub

    Private Sub UpdateButtonStatus()

    End Sub
End Class
