' A dialog that creates a new report group, either at the root of a repository or under a parent
' group. One constructor takes a parent group and reads the repository from it; the other takes a
' repository and starts with no parent. The user may replace the parent through a nested selection
' dialog, and OK then adds the group through the parent if there is one, else through the
' repository. On success the new group is kept in ReportGroup, DialogOk is set and the form is
' hidden. ColorSchema maps to and from the form's VisualStyle.
Imports Cydalio.ClearView
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.ErrorInfo
Imports PowerPanels.Repositories


Namespace Global.Cydalio.Win.Repository
Public Class FormRepositoryReportGroup
    Implements Common.IColorSchema


    Private mvarPowerPanelsRepository As PowerPanelsRepository
    Private mvarReportGroup As ReportGroup
    Private mvarParentGroup As ReportGroup
    ''' <summary>
    ''' False until a group has actually been created by OK; Cancel sets it back to False.
    ''' </summary>
    Private mvarDialogOk As Boolean
    
    ''' <summary>
    ''' Passed on unchanged to the parent selection dialog.
    ''' </summary>
    Private ImageList16 As ImageList

    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Sub New(ByVal MyParentGroup As ReportGroup, ByVal MyImageList As ImageList, ByVal myColorSchema As ColorSchemaEnum)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mvarParentGroup = MyParentGroup
        ' The repository comes from the parent, so a Nothing parent fails here with a
        ' NullReferenceException.
        mvarPowerPanelsRepository = MyParentGroup.Repository
        ImageList16 = MyImageList
        ColorSchema = myColorSchema

        Me.txtDisplayName.Focus()
        Me.txtParentName.Text = mvarParentGroup.ObjectName
        Me.txtRepository.Text = mvarParentGroup.Repository.DisplayName

        ' Run once at construction so the OK button matches the display name box before any
        ' typing.
        UpdateButtonStatus()

    End Sub

    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Sub New(ByVal MyPowerPanelsRepository As PowerPanelsRepository, ByVal MyImageList As ImageList, ByVal myColorSchema As ColorSchemaEnum)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mvarParentGroup = Nothing
        ' With no parent, OK adds the new group at the repository root unless a parent is later
        ' chosen.
        mvarPowerPanelsRepository = MyPowerPanelsRepository
        ImageList16 = MyImageList
        ColorSchema = myColorSchema

        Me.txtDisplayName.Focus()
        Me.txtRepository.Text = mvarPowerPanelsRepository.DisplayName

        UpdateButtonStatus()

    End Sub

    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        mvarDialogOk = False
        ' Hiding ends a modal ShowDialog without disposing the form, so DialogOk and ReportGroup
        ' stay readable.
        Me.Hide()

    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub

    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim vError As ApplicationError
        Dim vErrorClass As ApplicationError

        Try

            ' A name of only spaces, such as "  ", passes UpdateButtonStatus (length 2) but trims
            ' to empty here, so clicking OK silently does nothing.
            If Me.txtDisplayName.Text.Trim.Equals(String.Empty) Then

                Exit Sub

            End If

            If Me.PowerPanelsRepository Is Nothing Then

                Exit Sub

            End If

            Dim MyResult As Boolean

            ' The parent chosen here may have been replaced by btnSelectParent after construction.
            If Me.ParentGroup Is Nothing Then

                vError = Nothing
                mvarReportGroup = Me.PowerPanelsRepository.AddReportGroup(Me.txtDisplayName.Text, vError, Me.txtDescription.Text)

                ' Success is judged only by whether a group came back; the error argument is not
                ' inspected.
                MyResult = Not mvarReportGroup Is Nothing

            Else

                vErrorClass = Nothing
                mvarReportGroup = Me.ParentGroup.AddReportGroup(Me.txtDisplayName.Text, vErrorClass, Me.txtDescription.Text)

                MyResult = Not mvarReportGroup Is Nothing

            End If

            ' On failure the dialog stays open with no message and DialogOk stays False.
            If Not MyResult Then

                Exit Sub

            End If

            mvarDialogOk = True

            Me.Hide()

        Catch ex As Exception

            ' Exceptions from the add calls are reported and the form stays open for another try.
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try


    End Sub

    ''' <summary>
    ''' Bound to three boxes, although only the display name decides the button state.
    ''' </summary>
    Private Sub txtDisplayName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDisplayName.TextChanged, txtParentName.TextChanged, txtDescription.TextChanged

        UpdateButtonStatus()

    End Sub

    Private Sub UpdateButtonStatus()

        ButtonOK.Enabled = False

        ' Uses the untrimmed length, unlike the check in OnButtonOkClick.
        ButtonOK.Enabled = Me.txtDisplayName.Text.Length > 0

    End Sub

    Public ReadOnly Property ReportGroup() As ReportGroup
        Get
            Return mvarReportGroup
        End Get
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


    Public ReadOnly Property PowerPanelsRepository() As PowerPanelsRepository
        Get
            Return mvarPowerPanelsRepository
        End Get
    End Property

    Private Sub btnSelectParent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectParent.Click

        Dim MyDialogForm As FormSelectRepositoryReportGroup
        ' This local shadows the field of the same name, so nothing in this handler changes
        ' DialogOk.
        Dim mvarDialogOk As Boolean
        Dim mvarDialogReportGroup As ReportGroup = Nothing

        ' Select Group...

        ' Create Dialog...
        MyDialogForm = New FormSelectRepositoryReportGroup(Me.PowerPanelsRepository, ImageList16, ColorSchema)

        ' Show Dialog and get report information...
        Try

            MyDialogForm.ShowDialog(Me)

            If MyDialogForm.DialogOk Then

                mvarDialogReportGroup = MyDialogForm.ReportGroup

            End If

        Finally

            ' The local is reused to hold whether the form exists before it is disposed.
            mvarDialogOk = Not MyDialogForm Is Nothing
            If mvarDialogOk Then MyDialogForm.Dispose()

        End Try

        ' Check for OK
        mvarDialogOk = Not mvarDialogReportGroup Is Nothing

        ' If Not OK then exit.
        If Not mvarDialogOk Then Exit Sub

        ' Only the parent changes; the repository stays the one this form was given, which is also
        ' the one the selection dialog browsed.
        mvarParentGroup = mvarDialogReportGroup

        Me.txtParentName.Text = mvarParentGroup.ObjectName


    End Sub

#Region " * Color Schema "

    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Property ColorSchema() As ColorSchemaEnum Implements Common.IColorSchema.ColorSchema

        Get
            ' A VisualStyle not listed below falls through, and the getter returns the enum's
            ' default value.
            Select Case Me.VisualStyle

                Case VisualStyle.Office2007Black
                    Return ColorSchemaEnum.Black2007

                Case VisualStyle.Office2007Blue
                    Return ColorSchemaEnum.Blue2007

                Case VisualStyle.Office2007Silver
                    Return ColorSchemaEnum.Silver2007

                Case VisualStyle.Office2010Black
                    Return ColorSchemaEnum.Black2010

                Case VisualStyle.Office2010Blue
                    Return ColorSchemaEnum.Blue2010

                Case VisualStyle.Office2010Silver
                    Return ColorSchemaEnum.Silver2010

            End Select

        End Get

        Set(ByVal MyValue As ColorSchemaEnum)

            ' A value not listed below leaves VisualStyle unchanged.
            Select Case MyValue

                Case ColorSchemaEnum.Black2007

                    Me.VisualStyle = VisualStyle.Office2007Black
                    Return

                Case ColorSchemaEnum.Blue2007

                    Me.VisualStyle = VisualStyle.Office2007Blue
                    Return

                Case ColorSchemaEnum.Silver2007

                    Me.VisualStyle = VisualStyle.Office2007Silver
                    Return

                Case ColorSchemaEnum.Black2010

                    Me.VisualStyle = VisualStyle.Office2010Black
                    Return

                Case ColorSchemaEnum.Blue2010

                    Me.VisualStyle = VisualStyle.Office2010Blue
                    Return

                Case ColorSchemaEnum.Silver2010

                    Me.VisualStyle = VisualStyle.Office2010Silver
                    Return

            End Select

        End Set

    End Property

#End Region

   
End Class
End Namespace
