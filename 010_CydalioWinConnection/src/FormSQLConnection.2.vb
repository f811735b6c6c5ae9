' Sets up the connection dialog to edit an existing data source. The constructor fills the name,
' server and database fields from the given source and keeps both the source and its client. It
' then applies images, the user name and the colour schema before loading the server list.
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Common

Partial Public Class FormSQLConnection
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

#Region " "
    Public Sub New(ByRef MyDataSource As Solutions.DataSource, _
    ByVal MyImageList As ImageList, ByVal myColorSchema As ColorSchemaEnum)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Setup keyboard handler
        AddHandler Me.KeyDown, New KeyEventHandler(AddressOf DialogPopupCreateFile_KeyDown)

        ' translate labels, buttons etc into language specified
        Me.SetLanguage()

        ' The first-pass flag is True while the fields are filled, so UpdateButtonStatus runs once
        ' before any values are set and again at the end with the flag cleared.
        Me.mvarFirstPass = True
        Me.UpdateButtonStatus()

        Me.mvarDataSourceClient = MyDataSource.DataSourceClient
        Me.mvarDataSource = MyDataSource

        Me.txtDSName.Text = MyDataSource.DisplayName
        Me.CboServers.Text = MyDataSource.ServerName
        Me.CboDatabases.Text = MyDataSource.DatabaseName

        ' Edit mode is set here, and mvarDSName starts empty instead of taking DisplayName.
        mvarIsEdit = True
        Me.mvarDSName = String.Empty

        Me.SetImages(MyImageList)
        Me.textBoxUserName.Text = Me.GetUserName()
        Me.txtDSName.Visible = True

        Me.ColorSchema = myColorSchema

        ' This runs after the server and database text boxes are filled.
        Me.InitialiseServers("")

        ' Initialize mvarFirstPass
        Me.mvarFirstPass = False
        Me.UpdateButtonStatus()

    End Sub

#End Region

End Class
