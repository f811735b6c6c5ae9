' Dialog that creates a new user group in the supplied repository from a display name and a
' description. The caller passes in the repository and a colour schema, shows the form, then reads
' DialogOk and UserGroup. The OK button asks the repository for a new group. The form hides itself
' instead of closing on success or cancel, so those properties stay readable afterwards.
Imports Cydalio.ClearView
Namespace Global.Cydalio.Win.Repository
Public Class FormRepositoryUserGroup
    Implements Cydalio.Common.IColorSchema

    Private mvarFirstPass As Boolean = True
    Private mvarPowerPanelsRepository As PowerPanels.Repositories.PowerPanelsRepository
    ''' <summary>
    ''' Stays Nothing until AddUserGroup returns a non-null group. Once it is set, later OK clicks
    ''' do not add another group.
    ''' </summary>
    Private mvarUserGroup As PowerPanels.Repositories.UserGroup
    ''' <summary>
    ''' True only when the dialog ended with a group in mvarUserGroup; Cancel resets it to False.
    ''' </summary>
    Private mvarDialogOk As Boolean
    Private ImageList16 As ImageList

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Security", "CA2122:DoNotIndirectlyExposeMethodsWithLinksDemands")> _
    Public Sub New(ByVal MyPowerPanelsRepository As PowerPanels.Repositories.PowerPanelsRepository, ByVal MyImageList As ImageList, ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.

        Me.mvarPowerPanelsRepository = MyPowerPanelsRepository
        Me.ImageList16 = MyImageList
        ' Goes through the ColorSchema setter, which maps the schema value onto the form's ribbon
        ' VisualStyle.
        Me.ColorSchema = myColorSchema

        txtDisplayName.Focus()

        Me.mvarFirstPass = False

        ' Sets the OK button's enabled state from the current display name text before any
        ' TextChanged event has fired.
        UpdateButtonStatus()
    End Sub

    Public Property ColorSchema() As Common.Constants.ColorSchemaEnum Implements Common.IColorSchema.ColorSchema
        Get
            Dim myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum

            ' Reverse of the setter's mapping. Any style not listed here is reported as
            ' Office2007Silver.
            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    myColorSchema = Common.Constants.ColorSchemaEnum.Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    myColorSchema = Common.Constants.ColorSchemaEnum.Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    myColorSchema = Common.Constants.ColorSchemaEnum.Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    myColorSchema = Common.Constants.ColorSchemaEnum.Office2007Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    myColorSchema = Common.Constants.ColorSchemaEnum.Office2007Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    myColorSchema = Common.Constants.ColorSchemaEnum.Office2007Silver
                Case Else
                    myColorSchema = Common.Constants.ColorSchemaEnum.Office2007Silver
            End Select

            Return myColorSchema
        End Get
        Set(ByVal MyValue As Common.Constants.ColorSchemaEnum)

            ' Schema values not matched below leave VisualStyle as it was.
            Dim myColorSchema As Integer = MyValue

            Select Case myColorSchema
                Case Common.Constants.ColorSchemaEnum.Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case Common.Constants.ColorSchemaEnum.Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                Case Common.Constants.ColorSchemaEnum.Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                Case Common.Constants.ColorSchemaEnum.Office2007Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case Common.Constants.ColorSchemaEnum.Office2007Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                Case Common.Constants.ColorSchemaEnum.Office2007Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
            End Select
        End Set
    End Property

    Public ReadOnly Property UserGroup() As PowerPanels.Repositories.UserGroup
        Get
            UserGroup = Me.mvarUserGroup
        End Get
    End Property

    Public ReadOnly Property DialogOk() As Boolean
        Get
            DialogOk = Me.mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property PowerPanelsRepository() As PowerPanels.Repositories.PowerPanelsRepository
        Get
            PowerPanelsRepository = Me.mvarPowerPanelsRepository
        End Get
    End Property

    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.mvarDialogOk = False
        ' Hidden rather than closed so the caller can still read DialogOk after the dialog
        ' returns.
        Me.Hide()
    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub

    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim myItem As PowerPanels.Repositories.UserGroup

        Try
            ' If AddUserGroup returned Nothing or threw, mvarUserGroup is still Nothing. The form
            ' then stays open and the next OK click tries again.
            If Me.mvarUserGroup Is Nothing Then
                myItem = mvarPowerPanelsRepository.AddUserGroup(Me.txtDisplayName.Text, Me.txtDescription.Text)
                If Not (myItem Is Nothing) Then
                    Me.mvarUserGroup = myItem
                End If
            End If
        Catch ex As Exception
            ' The error is shown and the dialog stays open, because mvarDialogOk is computed as
            ' False below.
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Success is judged only by whether a group now exists, not by whether the call above ran
        ' without error.
        Me.mvarDialogOk = Not (Me.mvarUserGroup Is Nothing)

        If Me.mvarDialogOk Then
            Me.Hide()
        End If

    End Sub

    ''' <summary>
    ''' Handles both text boxes, but only the display name decides the OK button's state.
    ''' </summary>
    Private Sub txtDisplayName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, txtDisplayName.TextChanged
        UpdateButtonStatus()
    End Sub

    Private Sub UpdateButtonStatus()
        ' Any non-empty text enables OK, including whitespace; for example, " " has length 1 and
        ' enables the button.
        Me.ButtonOK.Enabled = Me.txtDisplayName.Text.Length > 0
    End Sub

End Class
End Namespace
