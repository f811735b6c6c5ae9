' Implements an MDX editing dialog that accepts a query only after it parses into a pivot
' definition against the current cube. OK and Enter run that check, set the dialog result flag and
' close the form, while Cancel and Escape clear the flag and close. The tooltip, license, image
' list and colour-scheme properties all read through to Caller, so Caller must be set before any
' of them is used. The status bar first shows placeholder names and then the names taken from
' Cube.
Imports System.ComponentModel
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PowerMDXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, IPivotTableEvents, ISuperToolTip, ILicense, IColorSchema, IImageList

#Region " Private Member Variables "

#End Region

#Region " Private Methods - Form Events "

    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        Dim mvarPivotData As PivotData
        Dim mvarResult As Boolean
        Dim mvarIsEmpty As Boolean

        ' Trimming before the empty test makes whitespace-only text count as empty, so "   " shows
        ' the no-MDX message and the dialog stays open.
        mvarIsEmpty = String.IsNullOrEmpty(Trim(Me.MdxEditor.Text))
        If mvarIsEmpty Then
            MessageBox.Show(My.Resources.NoMDXMessage, "PowerPanels",
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        ' The editor text is parsed against the current Cube, and the checks below read only the
        ' parsed result, not the raw text.
        mvarPivotData = New PivotData(Me.Cube,
                                      Me.MdxEditor.Text, False)

        mvarResult = False
        ' A query passes only with at least one measure, a column expression and a row expression.
        ' For example, a query with measures and columns but no rows gives False and shows "MDX is
        ' not correct."
        mvarResult = mvarPivotData.PivotMeasures.Count > 0 AndAlso
                     Not String.IsNullOrEmpty(mvarPivotData.ColumnsExpression)
        mvarResult = mvarResult AndAlso
                     Not String.IsNullOrEmpty(mvarPivotData.RowsExpression)

        mvarIsEmpty = Not mvarResult
        If mvarIsEmpty Then
            MessageBox.Show("MDX is not correct.", "PowerPanels",
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        ' The flag is set only after both checks pass, which tells this close apart from the
        ' Cancel path that sets it False.
        Me.mvarDialogOk = True

        Me.Close()
    End Sub

    Private Sub OnButtonCancelClick(ByVal MySender As Object,
                                    ByVal e As EventArgs) Handles ButtonCancel.Click
        Me.mvarDialogOk = False

        Me.Close()
    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs)

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Each getter dereferences Caller, so a Nothing Caller raises NullReferenceException here and
    ''' in the properties below.
    ''' </summary>
    Public ReadOnly Property C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            Return Me.Caller.C1SuperTooltip
        End Get
    End Property

    Public Property ShowToolTips As Boolean Implements ISuperToolTip.ShowToolTips
        Get
            Return Me.Caller.ShowToolTips
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public ReadOnly Property License As Cydalio.Common.Constants.LicenseEnum Implements ILicense.License
        Get
            Return Me.Caller.License
        End Get
    End Property

    Public ReadOnly Property ImageList32 As ImageList Implements IImageList.ImageList32
        Get
            Return Me.Caller.ImageList32
        End Get
    End Property

    Public ReadOnly Property ImageList16 As ImageList Implements IImageList.ImageList16
        Get
            Return Me.Caller.ImageList16
        End Get
    End Property

    Public ReadOnly Property ImageList24 As ImageList Implements IImageList.ImageList24
        Get
            Return Me.Caller.ImageList24
        End Get
    End Property

    Public Property ColorSchema As Cydalio.Common.Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Return Me.Caller.ColorSchema
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
        End Set
    End Property

    Friend Property FindString As String
        Get
            ' A Nothing value is turned into String.Empty and stored, so readers of FindString
            ' never receive Nothing.
            If String.IsNullOrEmpty(mvarFindString) Then
                mvarFindString = String.Empty
            End If
            Return mvarFindString
        End Get
        Set(ByVal value As String)
            mvarFindString = value
        End Set
    End Property

    Friend Property ReplaceString As String
        Get
            ' Same normalisation as FindString: Nothing becomes String.Empty and is kept.
            If String.IsNullOrEmpty(mvarReplaceString) Then
                mvarReplaceString = String.Empty
            End If
            Return mvarReplaceString
        End Get
        Set(ByVal value As String)
            mvarReplaceString = value
        End Set
    End Property

#End Region

#Region " Private Methods - Status Bar "

#Region " SetSatusBarMenus "
    ''' <summary>
    ''' With MySetProgressBar True, empty text sets the bar to 0 and any text sets it to 50. With
    ''' False the bar always goes to 0.
    ''' </summary>
    Public Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True) Implements IStatusBar.SetPanelProgress
        Me.SBPanelStatus.Text = MyText

        If MySetProgressBar Then
            If Me.SBPanelStatus.Text = "" Then
                Me.SBProgressBar.Value = 0
            Else
                Me.SBProgressBar.Value = 50
            End If
        Else
            Me.SBProgressBar.Value = 0
        End If

        ' Update repaints the status bar at once, so the new text shows even while the UI thread
        ' stays busy.
        Me.CVStatusBar.Update()
    End Sub

    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus
        ' Placeholders are written on every call, so names from an earlier cube are cleared when
        ' Cube is Nothing.
        Me.SBPanelServer.Text = "(" & My.Resources.NoServer & ")"
        Me.SBPanelDatabase.Text = "(" & My.Resources.NoDatabase & ")"
        Me.SBPanelCube.Text = "(" & My.Resources.NoCube & ")"

        Me.SBPanelServer.ToolTip = String.Empty
        Me.SBPanelDatabase.ToolTip = String.Empty
        Me.SBPanelCube.ToolTip = String.Empty

        ' The cube icon, image 34 of the 16-pixel list, is assigned only when none is set, so
        ' later calls keep the current image.
        If Me.SBPanelCube.SmallImage Is Nothing Then
            Me.SBPanelCube.SmallImage = Me.ImageList16.Images(34)
        End If

        ' The cube must be set before the real names replace
        ' the placeholders.
        If Me.Cube IsNot Nothing Then
            Me.SBPanelServer.Text = Me.Cube.Server.Name
            Me.SBPanelDatabase.Text = Me.Cube.Database.Name
            Me.SBPanelCube.Text = Me.Cube.Name
        End If
    End Sub

    Public Sub InitialiseExplorers() Implements IStatusBar.InitialiseExplorers

    End Sub
#End Region

#Region " Initialise Ribbon "

#End Region

#End Region

#Region " Public Methods "

    Public Sub SetCursor(ByVal MyCursor As Cursor) Implements IStatusBar.SetCursor
        Me.Cursor = MyCursor
    End Sub

#End Region

#Region " Private Methods - Keyboard Routines "
    ''' <summary>
    ''' Enter goes to the OK handler, Escape to Cancel and F1 to Help. Any other key is ignored.
    ''' </summary>
    Private Sub OnME_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Dim mvarKey As Keys
        Dim mvarIsReturn As Boolean
        Dim mvarIsOther As Boolean

        mvarKey = e.KeyCode
        mvarIsReturn = (mvarKey = Keys.Return)

        If mvarIsReturn Then
            ' Enter does nothing while OK is disabled, so the keyboard cannot get past the
            ' button's state.
            mvarIsOther = Not Me.ButtonOK.Enabled
            If mvarIsOther Then
                Return
            End If
            ' Nothing is passed as the sender because the OK, Cancel and Help handlers never read
            ' their arguments.
            Me.OnButtonOkClick(Nothing, EventArgs.Empty)
        Else
            mvarIsOther = (mvarKey = Keys.Escape)
            If mvarIsOther Then
                Me.OnButtonCancelClick(Nothing, EventArgs.Empty)
            Else
                mvarIsOther = (mvarKey = Keys.F1)
                If mvarIsOther Then
                    Me.OnButtonHelpClick(Nothing, EventArgs.Empty)
                End If
            End If
        End If
    End Sub

#End Region

#Region " Private Methods - Close Form "

#Region " OnMeClosing "

#End Region

    Private Sub MenuHelp_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' This opens the help page in the default browser. Any exception from the launch is
            ' caught and ignored, so the form stays open.
            Process.Start("http://docs.vendor.example/help/mdx-editor")
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
