' Lets the user point a data source at an OLAP server, database and cube, either editing an
' existing data source or creating one on a data source client. Both constructors follow the same
' order: designer setup, localized captions, copying state, filling the server list, then updating
' the buttons. mvarFirstPass stays True during setup so OnDataSourceChanged ignores change events
' raised while fields are being filled. The change handler disables Connect and OK whenever the
' server combo's text does not resolve to a registered server, and Cancel records a negative
' DialogOk before closing.
Imports Cydalio.Common
Imports Cydalio.Common.Business.Components
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Functions
Imports Cydalio.Common.languages
Imports Cydalio.Common.Settings
Imports Cydalio.Solutions
Imports Cydalio.OlapServer

Partial Public Class DialogCubeConnection
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

#Region "Properties"

#End Region

#Region "New"

    ''' <summary>
    ''' Edit-mode constructor: mvarIsEdit is True and the fields start with the given data source's
    ''' name, server, database and cube.
    ''' </summary>
    Public Sub New(ByRef MyDataSource As Cydalio.Solutions.DataSource, ByVal MyImageList As ImageList, ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        mvarFirstPass = True
        ' Initialise runs after InitializeComponent because it sets captions on designer-created
        ' controls.
        Initialise()

        mvarDataSourceClient = MyDataSource.DataSourceClient
        mvarDataSource = MyDataSource
        ' mvarCube is left unset when the data source reports no cube.
        If MyDataSource.IsCubeAvailable Then
            mvarCube = MyDataSource.Cube
        End If

        Me.txtDSName.Text = MyDataSource.DisplayName
        Me.CboServers.Text = MyDataSource.ServerName
        Me.txtDatabaseName.Text = MyDataSource.DatabaseName
        Me.txtCubeName.Text = MyDataSource.CubeName

        mvarIsEdit = True
        mvarDSName = String.Empty

        Me.ImageList16 = MyImageList
        ' Replaces the ELEMENT_SELECT caption that Initialise just gave this button.
        Me.ButtonConnect.Text = Me.ConnectButtonText
        ' Called while mvarFirstPass is still True, so change events fired while the server list
        ' is filled are ignored; the next line lifts the guard.
        InitialiseServers("")
        mvarFirstPass = False

        Me.C1SuperTooltip1.Active = True
        Me.KeyPreview = True
        Me.ColorSchema = myColorSchema

        UpdateButtonStatus()
        InitialiseEditMode()
        RestoreFromDataSource()

        ' Taken last, after RestoreFromDataSource, so these hold the database and cube names shown
        ' when the dialog opens.
        mvarDatabaseName = Me.txtDatabaseName.Text
        mvarCubeName = Me.txtCubeName.Text

    End Sub

    ''' <summary>
    ''' Create-mode constructor: no data source exists, so RestoreFromDataSource returns at once and
    ''' the name, server, database and cube fields keep their designer values.
    ''' </summary>
    Public Sub New(ByRef MyDataSourceClient As Cydalio.Solutions.DataSourceClient, ByVal MyImageList As ImageList, ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        mvarFirstPass = True
        Initialise()

        mvarDataSourceClient = MyDataSourceClient
        mvarDataSource = Nothing
        mvarIsEdit = False
        mvarDSName = String.Empty

        Me.ImageList16 = MyImageList
        Me.ButtonConnect.Text = Me.ConnectButtonText
        InitialiseServers("")
        mvarFirstPass = False

        Me.C1SuperTooltip1.Active = True
        Me.KeyPreview = True
        Me.ColorSchema = myColorSchema

        RestoreFromDataSource()
        UpdateButtonStatus()

    End Sub

#End Region

#Region "Default Style Handlers"

    ''' <summary>
    ''' Maps the ribbon form's VisualStyle to and from ColorSchemaEnum. A style not listed makes the
    ''' getter return the enum's default value, and an unlisted enum value makes the setter leave
    ''' VisualStyle unchanged.
    ''' </summary>
    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Dim Ret As ColorSchemaEnum
            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue : Ret = ColorSchemaEnum.Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black : Ret = ColorSchemaEnum.Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver : Ret = ColorSchemaEnum.Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black : Ret = ColorSchemaEnum.Office2010Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue : Ret = ColorSchemaEnum.Office2010Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver : Ret = ColorSchemaEnum.Office2010Silver
            End Select
            Return Ret
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            ' The enum is compared as an Integer against each member, so every listed member still
            ' maps to its style.
            Dim tmpValue As Integer = MyValue
            Select Case tmpValue
                Case ColorSchemaEnum.Black : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case ColorSchemaEnum.Blue : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case ColorSchemaEnum.Silver : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                Case ColorSchemaEnum.Office2010Black : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                Case ColorSchemaEnum.Office2010Blue : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case ColorSchemaEnum.Office2010Silver : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
            End Select
        End Set
    End Property

#End Region

#Region "Initialisation"

    Private Sub InitialiseEditMode()
    End Sub

    ''' <summary>
    ''' Shows the edited data source's name, server, database and cube; a new connection has none.
    ''' </summary>
    Private Sub RestoreFromDataSource()
        ' Nothing means create mode; the fields are left as they are.
        If mvarDataSource Is Nothing Then Exit Sub
        Me.txtDSName.Text = mvarDataSource.DisplayName
        Me.CboServers.Text = mvarDataSource.ServerName
        Me.txtDatabaseName.Text = mvarDataSource.DatabaseName
        Me.txtCubeName.Text = mvarDataSource.CubeName
    End Sub

    ''' <summary>
    ''' The registered server the combo names, or Nothing.
    ''' </summary>
    Private Function GetCurrentServer() As Cydalio.Connectors.Olap.Server
        ' Resolved from the combo's current text on each call, so typed text counts as well as a
        ' picked entry. OnDataSourceChanged treats Nothing as "no usable server".
        Return mvarDataSourceClient.OlapClient.Server(CboServers.Text, Nothing, False)
    End Function

    Private Sub Initialise()
        ' Any exception ends the remaining caption and tooltip assignments silently, leaving those
        ' controls with their designer text.
        Try
            Me.Text = My.Resources.PowerPanels.CubeConnect_Title

            ' initialise buttons
            Me.ButtonConnect.Text = My.Resources.PowerPanels.ELEMENT_SELECT

            ' initialise labels
            Me.GHDatabase.Text = My.Resources.PowerPanels.ELEMENT_DATABASE
            Me.GHName.Text = My.Resources.PowerPanels.CubeConnect_Labels_DataSource
            Me.GHCube.Text = My.Resources.PowerPanels.ELEMENT_CUBE

            ' initialise tooltips
            Me.GHDatabase.ToolTipText = My.Resources.PowerPanels.CubeConnect_Tooltips_Database
            Me.GHName.ToolTipText = My.Resources.PowerPanels.CubeConnect_Tooltips_DataSource
            Me.GHCube.ToolTipText = My.Resources.PowerPanels.CubeConnect_Tooltips_Cube
            Me.txtDatabaseName.ToolTipText = My.Resources.PowerPanels.CubeConnect_Tooltips_DatabaseName
            Me.txtCubeName.ToolTipText = My.Resources.PowerPanels.CubeConnect_Tooltips_CubeName
            Me.txtDSName.ToolTipText = My.Resources.PowerPanels.CubeConnect_Tooltips_DataSourceCombo

            Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
            Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
        Catch ex As Exception
        End Try
    End Sub


#End Region

#Region "Properties"

    ''' <summary>
    ''' Cancel sets this False before closing the form.
    ''' </summary>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            DialogOk = mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property DataSourceClient() As Cydalio.Solutions.DataSourceClient
        Get
            DataSourceClient = mvarDataSourceClient
        End Get
    End Property

    Public ReadOnly Property DataSource() As Cydalio.Solutions.DataSource
        Get
            DataSource = mvarDataSource
        End Get
    End Property

#End Region

#Region "Event Handlers"

    Private Sub OnDataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Skips events raised while a constructor is still filling the controls.
        If mvarFirstPass Then Exit Sub

        ' UpdateButtonStatus runs first, then its result for Connect and OK is overridden: both
        ' are enabled, then both disabled again if the combo names no registered server. For
        ' example, typing an unregistered name disables both, and picking a registered one enables
        ' them.
        UpdateButtonStatus()
        ButtonConnect.Enabled = True
        ButtonOK.Enabled = True
        If IsNothing(GetCurrentServer()) Then
            ButtonConnect.Enabled = False
            ButtonOK.Enabled = False
        End If
    End Sub

#End Region

#Region "Click Handlers"

    ''' <summary>
    ''' Records a negative result before closing, so a caller reading DialogOk after the form closes
    ''' sees False.
    ''' </summary>
    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Close()
    End Sub

#End Region

End Class
