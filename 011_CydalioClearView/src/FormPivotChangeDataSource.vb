' Dialog for choosing a new OLAP data source to swap in for an existing one. The constructor shows
' the current source's server, database and cube and takes the solution from that source's client.
' The replace button opens a data-source picker limited to "MSOLAP" sources and keeps the pick in
' ReplaceDataSource. Every edit to the six text boxes recomputes whether OK is enabled. OK and
' Cancel only set DialogOk and hide the form, so the caller reads DialogOk and ReplaceDataSource
' after the dialog returns; tooltip and license members all forward to the caller.
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Common
Imports Cydalio.ReportingServices
Imports C1.Win.C1Report
Imports C1.C1Excel
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports Cydalio.Win.Olap
Imports Cydalio.Common.Constants
Partial Public Class FormPivotChangeDataSource
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILicense

    Private mvarFirstPass As Boolean = True
    ''' <summary>
    ''' Set only by the OK and Cancel handlers, which hide rather than close the form, so the value
    ''' stays readable after ShowDialog returns.
    ''' </summary>
    Private mvarDialogOk As Boolean
    Private mvarSolution As Cydalio.Solutions.Solution
    Private mvarFindDataSource As Cydalio.Solutions.DataSource
    Private mvarReplaceDataSource As Cydalio.Solutions.DataSource
    Private mvarCaller As IPowerPanel

#Region " Constructor "

    ''' <summary>
    ''' MyCaller must not be Nothing, because its ColorSchema and its tooltip and license members
    ''' are read outside any error handling; MyDataSource's client must convert to DataSourceClient
    ''' to supply the solution.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel, ByVal MyDataSource As Cydalio.Solutions.DataSource)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mvarCaller = MyCaller

        ' Failures while loading the localized captions are swallowed, so the form still opens
        ' with whatever captions it already had.
        Try

            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL

            lblCurrentServer.Text = My.Resources.PowerPanels.ELEMENT_SERVER
            lblCurrentDatabase.Text = My.Resources.PowerPanels.ELEMENT_DATABASE
            lblCurrentCube.Text = My.Resources.PowerPanels.ELEMENT_CUBE

            lblReplaceServer.Text = My.Resources.PowerPanels.ELEMENT_SERVER
            lblReplaceDatabase.Text = My.Resources.PowerPanels.ELEMENT_DATABASE
            lblReplaceCube.Text = My.Resources.PowerPanels.ELEMENT_CUBE
            ButtonReplaceConnection.Text = My.Resources.PowerPanels.ELEMENT_REPLACE

            GroupCurrent.Text = My.Resources.PowerPanels.ELEMENT_CURRENT_DATASOURCE
            GroupReplace.Text = My.Resources.PowerPanels.ELEMENT_REPLACE_DATA_SOURCE
            Me.Text = My.Resources.PowerPanels.ELEMENT_CHANGE_DATASOURCE

        Catch ex As Exception
        End Try

        ' Lets the form's KeyDown handler see Enter, Escape and F1 before the focused control
        ' does.
        KeyPreview = True

        'Setting visual style 
        Me.VisualStyle = PPCommonRoutines.FormSkin(mvarCaller.ColorSchema)

        mvarFindDataSource = MyDataSource
        mvarSolution = CType(mvarFindDataSource.DataSourceClient, DataSourceClient).Solution

        ' Filling these boxes raises TextChanged, which reruns UpdateButtonStatus; the replace
        ' boxes are still empty, so OK starts disabled.
        TextBoxFindServer.Text = mvarFindDataSource.ServerName
        TextBoxFindDatabase.Text = mvarFindDataSource.DatabaseName
        TextBoxFindCube.Text = mvarFindDataSource.CubeName

        mvarFirstPass = False
        UpdateButtonStatus()

    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    Public ReadOnly Property ReplaceDataSource() As Cydalio.Solutions.DataSource
        Get
            Return mvarReplaceDataSource
        End Get
    End Property

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property Solution() As Cydalio.Solutions.Solution
        Get
            Return mvarSolution
        End Get
    End Property

#End Region

#Region " Events "

    Protected Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Hide()
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        mvarDialogOk = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Uses the same picker flow as the replace button, but stores the pick as the source to find
    ''' and refreshes the find boxes instead.
    ''' </summary>
    Private Sub OnButtonFindConnection(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim MyDataSource As Cydalio.Solutions.DataSource = Nothing

        If Solution Is Nothing Then Return

        Dim MyDataSourceClient As DataSourceClient = CType(Solution.DataSourceClient, DataSourceClient)

        If MyDataSourceClient Is Nothing Then Return

        Using MyDialog As New DialogSelectDataSource(MyDataSourceClient, Caller.ImageList16, "MSOLAP", Caller.ColorSchema, Me)

            MyDialog.ShowToolTips = Me.ShowToolTips

            MyDialog.ShowDialog(Me)

            If MyDialog.DialogOk AndAlso MyDialog.DataSource IsNot Nothing Then
                MyDataSource = CType(MyDialog.DataSource, Cydalio.Solutions.DataSource)
            End If

        End Using

        ' A cancelled picker, or one that returned no source, leaves the current selection and
        ' text boxes unchanged.
        If MyDataSource Is Nothing Then Return
        mvarFindDataSource = MyDataSource
        TextBoxFindServer.Text = MyDataSource.ServerName
        TextBoxFindDatabase.Text = MyDataSource.DatabaseName
        TextBoxFindCube.Text = MyDataSource.CubeName

    End Sub

    Private Sub OnButtonReplaceConnection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReplaceConnection.Click

        Dim MyDataSource As Cydalio.Solutions.DataSource = Nothing

        If Solution Is Nothing Then Return

        Dim MyDataSourceClient As DataSourceClient = CType(Solution.DataSourceClient, DataSourceClient)

        If MyDataSourceClient Is Nothing Then Return

        ' The picker is disposed when the Using block ends, so the chosen source is copied out
        ' before that point.
        Using MyDialog As New DialogSelectDataSource(MyDataSourceClient, Caller.ImageList16, "MSOLAP", Caller.ColorSchema, Me)

            MyDialog.ShowToolTips = Me.ShowToolTips

            MyDialog.ShowDialog(Me)

            If MyDialog.DialogOk AndAlso MyDialog.DataSource IsNot Nothing Then
                MyDataSource = CType(MyDialog.DataSource, Cydalio.Solutions.DataSource)
            End If

        End Using

        If MyDataSource Is Nothing Then Return
        mvarReplaceDataSource = MyDataSource
        TextBoxReplaceServer.Text = MyDataSource.ServerName
        TextBoxReplaceDatabase.Text = MyDataSource.DatabaseName
        TextBoxReplaceCube.Text = MyDataSource.CubeName

    End Sub

    Private Sub OnTextBoxTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFindServer.TextChanged, TextBoxFindDatabase.TextChanged, TextBoxFindCube.TextChanged, TextBoxReplaceServer.TextChanged, TextBoxReplaceDatabase.TextChanged, TextBoxReplaceCube.TextChanged

        UpdateButtonStatus()

    End Sub

    ''' <summary>
    ''' Enter acts only while OK is enabled, so the keyboard cannot accept an input that
    ''' UpdateButtonStatus rejected; Escape always cancels.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Dim MyKeys As Keys = e.KeyCode

        If MyKeys = Keys.Enter Then
            If ButtonOK.Enabled Then
                OnButtonOkClick(Nothing, EventArgs.Empty)
            End If
        ElseIf MyKeys = Keys.Escape Then
            OnButtonCancelClick(Nothing, EventArgs.Empty)
        ElseIf MyKeys = Keys.F1 Then
            OnButtonHelpClick(Nothing, EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' OK starts disabled, so every early return leaves it disabled.
    ''' </summary>
    Private Sub UpdateButtonStatus()

        Dim MyValue As Boolean

        ButtonOK.Enabled = False

        ' All six fields must contain more than whitespace; emptiness is checked on trimmed text.
        MyValue = (TextBoxFindServer.Text.Trim.Length > 0) AndAlso (TextBoxReplaceServer.Text.Trim.Length > 0) AndAlso _
                  (TextBoxFindDatabase.Text.Trim.Length > 0) AndAlso (TextBoxReplaceDatabase.Text.Trim.Length > 0) AndAlso _
                  (TextBoxFindCube.Text.Trim.Length > 0) AndAlso (TextBoxReplaceCube.Text.Trim.Length > 0)

        If Not MyValue Then Return

        If MyValue Then
            ' Blocks a replacement that is identical to the source being found. For example, find
            ' "srv1"/"Sales"/"Cube" against replace "SRV1"/"sales"/"CUBE" matches when uppercased
            ' and disables OK. This comparison does not trim, so "srv1 " and "srv1" count as
            ' different.
            MyValue = Not (TextBoxFindServer.Text.ToUpper.Equals(TextBoxReplaceServer.Text.ToUpper) AndAlso _
                        TextBoxFindDatabase.Text.ToUpper.Equals(TextBoxReplaceDatabase.Text.ToUpper) AndAlso _
                        TextBoxFindCube.Text.ToUpper.Equals(TextBoxReplaceCube.Text.ToUpper))
        End If

        ButtonOK.Enabled = MyValue

    End Sub

    Private Sub MainInputPanel_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainInputPanel.Resize

        Try
            ' Widths are changed only when the panel is wider than 492, so a narrower panel keeps
            ' the last widths set. For example, a 600-wide panel gives each box 600 - 152 = 448.
            Dim MyValue As Boolean = (MainInputPanel.Width > 492)
            If MyValue Then
                TextBoxFindServer.Width = MainInputPanel.Width - 152
                TextBoxFindDatabase.Width = MainInputPanel.Width - 152
                TextBoxFindCube.Width = MainInputPanel.Width - 152
                TextBoxReplaceServer.Width = MainInputPanel.Width - 152
                TextBoxReplaceDatabase.Width = MainInputPanel.Width - 152
                TextBoxReplaceCube.Width = MainInputPanel.Width - 152
            End If

        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region " ISuperToolTip Interface "

    ''' <summary>
    ''' The value always comes from the caller, and the setter discards any assignment, so the
    ''' picker dialogs inherit the caller's tooltip setting.
    ''' </summary>
    Public Overridable Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips
        Get
            Return Me.Caller.ShowToolTips
        End Get
        Set(ByVal value As Boolean)
            ' No code required here.
        End Set
    End Property

    ''' <summary>
    ''' Shares the caller's tooltip component instead of creating one for this form.
    ''' </summary>
    Public Overridable ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            Return Me.Caller.C1SuperTooltip
        End Get
    End Property

#End Region

#Region " ILicense Interface "

    ' Implement the ILicense Interface
    Public Overridable ReadOnly Property License() As Constants.LicenseEnum Implements ILicense.License
        Get
            ' The license level is read from the caller each time, so it follows the caller's
            ' current value.
            Return Me.Caller.License
        End Get
    End Property

#End Region

End Class
