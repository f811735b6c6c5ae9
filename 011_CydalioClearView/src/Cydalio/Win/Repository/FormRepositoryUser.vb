' Dialog for adding one user to a chosen user group, either as a directory-backed user picked
' through a selection dialog or as a guest with a typed name and password. The caller builds it
' with a repository, an image list and a color schema, shows it, and after it hides reads DialogOk
' and User to get the created user. Every input change, picker result and mode toggle goes through
' UpdateButtonStatus, which fills the derived text boxes from the selected directory user and
' group and enables OK only when that mode's required fields are non-blank. Both the OK and Cancel
' buttons hide the form instead of closing it, so its properties stay readable by the caller.
Imports Cydalio.ClearView
Namespace Global.Cydalio.Win.Repository
Public Class FormRepositoryUser
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

#Region "NEW CODE "

#Region " Public Methods And Properties "

    Public Sub New(ByVal MyPowerPanelsRepository As PowerPanels.Repositories.PowerPanelsRepository, ByVal MyImageList As ImageList, ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)

        mvarFirstPass = True

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The repository and image list are stored after InitializeComponent and are handed on to
        ' the picker dialogs this form opens.
        mvarPowerPanelsRepository = MyPowerPanelsRepository
        ImageList16 = MyImageList
        ' Setting the schema here maps it onto the ribbon form's VisualStyle through the property
        ' setter below.
        Me.ColorSchema = myColorSchema

        'Add any initialization after the InitializeComponent() call.
        Me.txtName.Focus()
        mvarFirstPass = False
        ' Sets the initial OK state; with no group or directory user chosen yet, OK starts
        ' disabled.
        UpdateButtonStatus()

    End Sub

    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get

            Dim retColorSchema As Cydalio.Common.Constants.ColorSchemaEnum
            ' Custom is read back as Office2003, the reverse of the setter, so an Office2003 value
            ' round-trips. Any style not listed reads as Blue.
            Select Case Me.VisualStyle

                Case C1.Win.C1Ribbon.VisualStyle.Custom
                    retColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2003
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    retColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    retColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    retColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    retColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    retColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
                Case Else
                    retColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Blue
            End Select


            Return retColorSchema

        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            ' Enum values without a case here leave VisualStyle unchanged.
            Select Case MyValue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2003
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom

                Case Cydalio.Common.Constants.ColorSchemaEnum.Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case Cydalio.Common.Constants.ColorSchemaEnum.Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
            End Select


        End Set
    End Property

    Private mvarFirstPass As Boolean


    ''' <summary>
    ''' Stays False until the OK handler has created a user, and is reset to False by Cancel.
    ''' </summary>
    Private mvarDialogOk As Boolean
    Private mvarUserGroup As PowerPanels.Repositories.UserGroup

    ''' <summary>
    ''' Set only by the directory picker; the OK handler needs it in directory mode and exits
    ''' without it.
    ''' </summary>
    Private mvarADUser As ADUser

    ''' <summary>
    ''' Nothing until the OK handler creates a user; the OK handler only creates one while this is
    ''' still Nothing.
    ''' </summary>
    Private mvarUser As PowerPanels.Repositories.User
    Private mvarPowerPanelsRepository As PowerPanels.Repositories.PowerPanelsRepository
    Private ImageList16 As ImageList

    ReadOnly Property PowerPanelsRepository() As PowerPanels.Repositories.PowerPanelsRepository
        Get
            Return mvarPowerPanelsRepository
        End Get
    End Property

    ReadOnly Property User() As PowerPanels.Repositories.User
        Get
            Return mvarUser
        End Get
    End Property

    Property UserGroup() As PowerPanels.Repositories.UserGroup
        Get
            Return mvarUserGroup
        End Get
        Set(ByVal MyValue As PowerPanels.Repositories.UserGroup)
            mvarUserGroup = MyValue
            ' Refreshing here writes the group's ObjectName into txtUserGroup and re-evaluates OK.
            UpdateButtonStatus()
        End Set
    End Property


    ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Hide()
    End Sub
    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
    End Sub


    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' Without a group there is nothing to add the user to, so the click is ignored and the
        ' form stays open.
        If mvarUserGroup Is Nothing Then Exit Sub

        Dim isNewUser As Boolean
        Dim isNewADUser As Boolean


        Try
            isNewUser = (mvarUser Is Nothing)

            Dim guestDomain As String
            Dim guestAccount As String
            If isNewUser Then
                If ChkAD.Checked Then
                    isNewADUser = (mvarADUser Is Nothing)
                    ' In directory mode an enabled OK button does not guarantee a selection,
                    ' because the text boxes keep earlier values, so the missing directory user is
                    ' checked here.
                    If isNewADUser Then Exit Sub

                    ' Directory users are added with an empty password; the system name, domain
                    ' and account come from the boxes that UpdateButtonStatus filled.
                    mvarUser = mvarUserGroup.AddUser(txtName.Text, txtSystemName.Text, txtSystemDomain.Text, txtSystemAccount.Text, txtDescription.Text, "")
                Else
                    guestDomain = "GUEST"
                    ' For a guest name of "Ann", the account becomes "GUEST\Ann".
                    guestAccount = guestDomain & "\" & txtGuestName.Text

                    ' The guest name is passed as the system name, and the typed password is
                    ' passed through.
                    mvarUser = mvarUserGroup.AddUser(txtName.Text, txtGuestName.Text, guestDomain, guestAccount, txtDescription.Text, txtGuestPassword.Text)
                End If
            End If

        Catch
        End Try

        ' Any exception from AddUser is swallowed above, so a failed add shows up only as mvarUser
        ' still being Nothing, which keeps the form open with DialogOk False.
        If mvarUser Is Nothing Then
            mvarDialogOk = False

        Else
            mvarDialogOk = True
            Me.Hide()
        End If

    End Sub

    Private Sub UpdateButtonStatus()
        ' Despite its name, this flag holds whether OK should be enabled.
        Dim statusColor As Boolean = False

        If Me.ChkAD.Checked Then

            If mvarADUser IsNot Nothing Then
                Me.txtSystemName.Text = mvarADUser.SAMAccountName
                ' The domain is the one of the Windows account running this program, not one read
                ' from the selected directory user; a domain CORP and account name abc give the
                ' account CORP\abc.
                Me.txtSystemDomain.Text = Environment.UserDomainName
                Me.txtSystemAccount.Text = Environment.UserDomainName & "\" & mvarADUser.SAMAccountName
            End If

            If mvarUserGroup IsNot Nothing Then
                Me.txtUserGroup.Text = mvarUserGroup.ObjectName
            End If

            ' In directory mode the display name, group, system name, domain and account must all
            ' be non-blank after trimming.
            statusColor = (Me.txtName.Text.Trim.Length > 0) AndAlso (Me.txtUserGroup.Text.Trim.Length > 0)
            statusColor = statusColor AndAlso (Me.txtSystemName.Text.Trim.Length > 0)
            statusColor = statusColor AndAlso (Me.txtSystemDomain.Text.Trim.Length > 0)
            statusColor = statusColor AndAlso (Me.txtSystemAccount.Text.Trim.Length > 0)

        Else

            If mvarUserGroup IsNot Nothing Then
                Me.txtUserGroup.Text = mvarUserGroup.ObjectName
            End If

            ' In guest mode only the guest name, group and password are required; the display name
            ' is not checked.
            statusColor = (Me.txtGuestName.Text.Trim.Length > 0)
            statusColor = statusColor AndAlso (Me.txtUserGroup.Text.Trim.Length > 0)
            statusColor = statusColor AndAlso (Me.txtGuestPassword.Text.Trim.Length > 0)

        End If

        Me.ButtonOK.Enabled = statusColor

    End Sub


#End Region

#End Region

#Region "reusable code"

#Region "events handlers"

    Private Sub ButtonScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonScan.Click
        Dim selectedADUser As ADUser = Nothing
        Dim aForm As FormSelectADUsers
        aForm = New FormSelectADUsers(ImageList16, Me.ColorSchema)
        Try
            ' Modal; if the picker is cancelled, selectedADUser stays Nothing.
            aForm.ShowDialog(Me)
            If aForm.DialogOk Then
                selectedADUser = aForm.ADUser
            End If

        Finally
            ' The picker is disposed in Finally so it is released even if showing it throws.
            If aForm IsNot Nothing Then aForm.Dispose()
        End Try

        ' A cancelled scan overwrites any earlier selection with Nothing, while the system text
        ' boxes keep their earlier values.
        mvarADUser = selectedADUser

        UpdateButtonStatus()

    End Sub

    Private Sub ButtonSelectUserGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectUserGroup.Click

        Dim selectedUserGroup As PowerPanels.Repositories.UserGroup
        Dim aForm As FormSelectUserGroup

        selectedUserGroup = Nothing
        ' The picker is given this form's repository and current schema so it lists the same
        ' repository's groups in the same style.
        aForm = New FormSelectUserGroup(Me.PowerPanelsRepository, ImageList16, Me.ColorSchema)

        Try
            aForm.ShowDialog(Me)

            If aForm.DialogOk Then
                selectedUserGroup = aForm.UserGroup

            End If

        Finally
            If aForm IsNot Nothing Then aForm.Dispose()
        End Try

        ' Cancelling clears the earlier group. UpdateButtonStatus only writes the name when a
        ' group is set, so txtUserGroup keeps the old name and the OK handler's group check is
        ' what blocks the add.
        mvarUserGroup = selectedUserGroup
        UpdateButtonStatus()


    End Sub

    ''' <summary>
    ''' This handler is shared by the three boxes a user types into; the system boxes are filled by
    ''' code and are not hooked.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged, txtGuestName.TextChanged, txtGuestPassword.TextChanged
        UpdateButtonStatus()
    End Sub

    Private Sub ChkAD_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAD.CheckedChanged
        Dim state As Boolean

        state = Me.ChkAD.Checked
        If state Then

            ' Directory mode shows the system boxes and the scan button and hides the guest
            ' inputs; the guest branch below does the reverse.
            Me.GroupActiveDirectory.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            Me.lblADUser.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            Me.lblADDomain.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            Me.lblADSystem.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            Me.txtSystemName.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            Me.txtSystemDomain.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            Me.txtSystemAccount.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            Me.ButtonScan.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            Me.GroupGuest.Visibility = C1.Win.C1InputPanel.Visibility.Collapsed
            ' The second assignment wins, so the guest group ends Hidden, the same as the else
            ' branch uses for the directory group.
            Me.GroupGuest.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            Me.lblGuestUser.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            Me.lblGuestPassword.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            Me.txtGuestName.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            Me.txtGuestPassword.Visibility = C1.Win.C1InputPanel.Visibility.Hidden

        Else

            Me.GroupActiveDirectory.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            Me.lblADUser.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            Me.lblADDomain.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            Me.lblADSystem.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            Me.txtSystemName.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            Me.txtSystemDomain.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            Me.txtSystemAccount.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            Me.ButtonScan.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            Me.GroupGuest.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            Me.lblGuestUser.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            Me.lblGuestPassword.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            Me.txtGuestName.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            Me.txtGuestPassword.Visibility = C1.Win.C1InputPanel.Visibility.Visible

        End If

        ' Each mode requires a different set of fields, so the OK state is recomputed after every
        ' toggle.
        UpdateButtonStatus()

    End Sub

#End Region

#End Region

End Class

End Namespace
