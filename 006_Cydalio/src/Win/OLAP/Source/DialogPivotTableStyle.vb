Namespace Win.OLAP.Source
Public Class DialogPivotTableStyle
    Private mvarFirstPass As Boolean
    Private mvarDialogOk As Boolean
    '------------------------------------------------------------------
    ' Class constructor.
    '------------------------------------------------------------------
    Public Sub New()
        MyBase.New()

        ' Set control to First pass flag
        mvarFirstPass = True

        InitializeComponent()

        ' mvarFirstPass is True only while InitializeComponent runs and while InitialiseControls
        ' fills the list.
        mvarFirstPass = False

        UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' Stays False until Accept is clicked; Cancel sets it back to False.
    ''' </summary>
    Public ReadOnly Property DialogOK() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' User wants to Cancel this Form
        mvarDialogOk = False
        ' Hide rather than Close keeps the form undisposed, so the caller can still read DialogOK
        ' afterwards.
        Me.Hide()
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' User wants to Accept this Form
        mvarDialogOk = True
        Me.Hide()
    End Sub

    Private Sub UpdateButtonStatus()


    End Sub

    Public Sub InitialiseControls()
        '
        '  Fill the Text Align dropdown list with available options
        '
        ' Setter callback might trigger comboboxes onchange event and clear the other controls.
        ' So this use this flag to prevent that behavior.
        mvarFirstPass = True
        ' Items hold the enum names, so the selected text maps back to a ContentAlignment by name.
        Me.cboSelectTextAlign.Items.Add(ContentAlignment.BottomCenter.ToString)
        Me.cboSelectTextAlign.Items.Add(ContentAlignment.BottomLeft.ToString)
        Me.cboSelectTextAlign.Items.Add(ContentAlignment.BottomRight.ToString)
        Me.cboSelectTextAlign.Items.Add(ContentAlignment.MiddleCenter.ToString)
        Me.cboSelectTextAlign.Items.Add(ContentAlignment.MiddleLeft.ToString)
        Me.cboSelectTextAlign.Items.Add(ContentAlignment.MiddleRight.ToString)
        Me.cboSelectTextAlign.Items.Add(ContentAlignment.TopCenter.ToString)
        Me.cboSelectTextAlign.Items.Add(ContentAlignment.TopLeft.ToString)
        Me.cboSelectTextAlign.Items.Add(ContentAlignment.TopRight.ToString)
        ' Index 0 selects BottomCenter, the first item added. Each call appends nine more entries,
        ' because the list is never cleared.
        Me.cboSelectTextAlign.SelectedIndex = 0
        mvarFirstPass = False

    End Sub
End Class
End Namespace
