' A dialog that gathers a display name, an optional description and a parent report group, then
' asks that group to create a new report. One constructor starts with no parent, so the user must
' pick one through a group selection dialog; the other takes a parent group and fills in its name
' and repository. The OK button stays disabled until the display name, parent name and repository
' boxes all hold text. On OK the parent group's AddReport creates the report, and the form hides
' with DialogOk set to True. Because the form hides rather than closes, the caller reads DialogOk
' and Report afterwards.
Imports Cydalio.ClearView
Imports System.ComponentModel
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Constants
Imports PowerPanels.Repositories

Namespace Global.Cydalio.Win.Repository
Public Class FormRepositoryReport
    Implements Cydalio.Common.IColorSchema
    Private mvarPowerPanelsRepository As PowerPanelsRepository
    ''' <summary>
    ''' Group that will receive the new report. A constructor sets it, and picking a group in
    ''' btnSelectParent_Click replaces it.
    ''' </summary>
    Private mvarParentGroup As ReportGroup
    ''' <summary>
    ''' Set to True only after AddReport returns a report. Cancel sets it to False.
    ''' </summary>
    Private mvarDialogOk As Boolean
    Private ImageList16 As System.Windows.Forms.ImageList
    Private mvarReport As Report
    Private mvarCommand As String
    ''' <summary>
    ''' Passed to the group selection dialog. Only the first constructor assigns it.
    ''' </summary>
    Private mvarPowerPanelsRepositories As PowerPanelsRepositories

    ''' <summary>
    ''' Used when no parent is known yet. Parent and repository boxes start empty, so OK stays
    ''' disabled until a group is chosen.
    ''' </summary>
    Public Sub New(ByVal MyPowerPanelsRepositories As PowerPanelsRepositories, ByVal MyImageList As System.Windows.Forms.ImageList, ByVal myColorSchema As ColorSchemaEnum)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mvarPowerPanelsRepositories = MyPowerPanelsRepositories
        mvarParentGroup = Nothing
        mvarPowerPanelsRepository = Nothing
        ImageList16 = MyImageList
        ColorSchema = myColorSchema
        txtDisplayName.Focus()
        txtParentName.Text = String.Empty
        txtRepository.Text = String.Empty
        UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' MyParentGroup must not be Nothing, because its ObjectName is read. CType throws if its
    ''' Repository is not a PowerPanelsRepository.
    ''' </summary>
    Public Sub New(ByVal MyParentGroup As ReportGroup, ByVal MyImageList As System.Windows.Forms.ImageList, ByVal myColorSchema As ColorSchemaEnum)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mvarParentGroup = MyParentGroup
        mvarPowerPanelsRepository = CType(MyParentGroup.Repository, PowerPanelsRepository)
        ImageList16 = MyImageList
        ColorSchema = myColorSchema
        txtDisplayName.Focus()
        txtParentName.Text = mvarParentGroup.ObjectName
        txtRepository.Text = CType(mvarParentGroup.Repository, PowerPanelsRepository).DisplayName
        UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' Converts between the ribbon VisualStyle and ColorSchemaEnum in both directions. The getter
    ''' reports Black2007 for any style not listed. The setter leaves VisualStyle unchanged for an
    ''' enum value it does not match.
    ''' </summary>
    Public Property ColorSchema() As ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Select Case VisualStyle
                Case Global.C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Return ColorSchemaEnum.Silver
                Case Global.C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return ColorSchemaEnum.Blue
                Case Global.C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Return ColorSchemaEnum.Black
                Case Global.C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return ColorSchemaEnum.Silver2007
                Case Global.C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return ColorSchemaEnum.Blue2007
                Case Global.C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return ColorSchemaEnum.Black2007

                Case Else
                    Return ColorSchemaEnum.Black2007
            End Select
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            Select Case (MyValue)
                Case ColorSchemaEnum.Blue
                    VisualStyle = Global.C1.Win.C1Ribbon.VisualStyle.Office2010Blue

                Case ColorSchemaEnum.Black
                    VisualStyle = Global.C1.Win.C1Ribbon.VisualStyle.Office2010Black

                Case ColorSchemaEnum.Silver
                    VisualStyle = Global.C1.Win.C1Ribbon.VisualStyle.Office2010Silver

                Case ColorSchemaEnum.Blue2007
                    VisualStyle = Global.C1.Win.C1Ribbon.VisualStyle.Office2007Blue

                Case ColorSchemaEnum.Black2007
                    VisualStyle = Global.C1.Win.C1Ribbon.VisualStyle.Office2007Black

                Case ColorSchemaEnum.Silver2007
                    VisualStyle = Global.C1.Win.C1Ribbon.VisualStyle.Office2007Silver

            End Select

        End Set
    End Property

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property ParentGroup() As ReportGroup
        Get
            Return mvarParentGroup
        End Get
    End Property

    ''' <summary>
    ''' Derived from ParentGroup on every read, so choosing another parent also changes the
    ''' repository returned here.
    ''' </summary>
    Public ReadOnly Property PowerPanelsRepository() As PowerPanelsRepository
        Get
            If Me.ParentGroup Is Nothing Then
                Return Nothing
            Else
                Return CType(Me.ParentGroup.Repository, PowerPanelsRepository)
            End If
        End Get
    End Property

    Public Property Command() As String
        Get
            ' Turns Nothing into an empty string, so AddReport never receives Nothing as the
            ' command.
            If String.IsNullOrEmpty(mvarCommand) Then
                mvarCommand = String.Empty
            End If
            Return mvarCommand
        End Get
        Set(ByVal value As String)
            mvarCommand = value
        End Set
    End Property

    Public ReadOnly Property Report() As Report
        Get
            Return mvarReport
        End Get
    End Property

    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Hide()
    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click
    End Sub

    ''' <summary>
    ''' Returns silently when the name is only whitespace. UpdateButtonStatus counts spaces, so "  "
    ''' enables OK but nothing happens.
    ''' </summary>
    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError
        Try
            If (Me.txtDisplayName.Text.Trim().Equals(String.Empty)) Then
                Return
            End If

            If Me.PowerPanelsRepository Is Nothing Then
                Return
            End If

            ' AddReport gets the untrimmed display name. If it returns Nothing, the dialog stays
            ' open and DialogOk keeps its old value.
            If Not Me.ParentGroup Is Nothing Then
                MyError = Nothing
                Me.mvarReport = CType(Me.ParentGroup, ReportGroup).AddReport(Me.txtDisplayName.Text, Me.Command, MyError, Me.txtDescription.Text)

                If Not Me.mvarReport Is Nothing Then
                    mvarDialogOk = True
                    Me.Hide()
                End If
            End If
        Catch Ex As Exception
            ' Any exception is shown in a message box, and the dialog stays open for correction.
            System.Windows.Forms.MessageBox.Show(Me, Ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all four boxes. Setting parent or repository text in code also re-runs
    ''' the check.
    ''' </summary>
    Private Sub txtDisplayName_TextChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles txtDisplayName.TextChanged, txtParentName.TextChanged, txtRepository.TextChanged, txtDescription.TextChanged
        UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' Only length is tested, with no trimming. The description box plays no part in the rule.
    ''' </summary>
    Private Sub UpdateButtonStatus()
        Dim myEnabled As Boolean

        ButtonOK.Enabled = False
        myEnabled = Me.txtDisplayName.Text.Length > 0
        myEnabled = myEnabled AndAlso Me.txtParentName.Text.Length > 0
        myEnabled = myEnabled AndAlso Me.txtRepository.Text.Length > 0

        ButtonOK.Enabled = myEnabled
    End Sub

    ''' <summary>
    ''' Opens the group selection dialog modally and disposes it in Finally, even if ShowDialog
    ''' throws.
    ''' </summary>
    Private Sub btnSelectParent_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles btnSelectParent.Click
        Dim myParentGroup As ReportGroup
        Dim myForm As FormSelectRepositoryReportGroup

        myParentGroup = Nothing
        myForm = New FormSelectRepositoryReportGroup(mvarPowerPanelsRepositories, ImageList16, Me.ColorSchema)

        Try
            myForm.ShowDialog()
            If myForm.DialogOk Then
                myParentGroup = CType(myForm.ReportGroup, ReportGroup)
            End If
        Finally
            If Not myForm Is Nothing Then
                myForm.Dispose()
            End If
        End Try

        ' The current parent is replaced only when the user confirmed a group. Cancelling keeps
        ' the previous parent and text.
        If Not myParentGroup Is Nothing Then
            mvarParentGroup = myParentGroup
            txtParentName.Text = mvarParentGroup.ObjectName
            txtRepository.Text = CType(mvarParentGroup.Repository, PowerPanelsRepository).DisplayName
        End If
        UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' The name the report is published under, shown in the display name box.
    ''' </summary>
    Public WriteOnly Property DocumentName() As String
        Set(ByVal value As String)
            ' Setting this raises TextChanged, which runs UpdateButtonStatus again.
            txtDisplayName.Text = value
        End Set
    End Property
End Class
End Namespace
