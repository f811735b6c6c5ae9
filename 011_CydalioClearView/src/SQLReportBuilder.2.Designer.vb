' Left out (README): an older SQL editor (PowerSQLEditor is the built one): nothing that builds creates it.
Imports PowerPanels.DBServers

Partial Class SQLReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Win.OLAP.ISQLTableEvents
    Implements Cydalio.Common.IImageList
    Implements IStatusBar



    Friend Sub New(ByRef MyCaller As IPowerPanel, MyDataSource As Cydalio.Solutions.DataSource)
        MyBase.New()

        InitializeComponent()

        AddHandler Me.KeyDown, AddressOf OnME_KeyDown

        Me.InitialiseControls()

        mvarCaller = MyCaller
        mvarDataSource = MyDataSource

        Me.mvarIsNew = True

        Me.ShowToolTips = True

        Me.Text = Me.Caller.Text

        Me.InitialiseRibbon()

        Me.MdxEditor.AllowDrop = True
        AddHandler MdxEditor.DragOver, AddressOf OnMdxEditorDragOver
        AddHandler MdxEditor.DragDrop, AddressOf OnMdxEditorDragDrop
    End Sub
    
    Public Sub InitialiseControls()
        Try
            Dim myAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim myStream As IO.Stream = myAssembly.GetManifestResourceStream("PowerPanels24.ico")
            
            If myStream IsNot Nothing Then
                Me.Icon = New Icon(myStream)
            End If
        Catch ex As Exception
#If DEBUG Then
            BoxException(ex)
#End If
        End Try
    End Sub
    
    Public ReadOnly Property C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Get
            Return Me.Caller.C1SuperTooltip
        End Get
    End Property

    Public Property ShowToolTips As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            Return Me.Caller.ShowToolTips
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public ReadOnly Property License() As Cydalio.Common.Constants.LicenseEnum
        Get
            Return Me.Caller.License
        End Get
    End Property
    
    Public Property ColorSchema As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Return Me.Caller.ColorSchema
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
        End Set
    End Property

    Public ReadOnly Property ImageList32 As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList32
        Get
            Return Me.Caller.ImageList32
        End Get
    End Property

    Public ReadOnly Property ImageList16 As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList16
        Get
            Return Me.Caller.ImageList16
        End Get
    End Property

    Public ReadOnly Property ImageList24 As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList24
        Get
            Return Me.Caller.ImageList24
        End Get
    End Property

    Public Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True)
        Me.ToolStripStatusLabel1.Text = MyText

        If MySetProgressBar Then
            If Me.ToolStripStatusLabel1.Text <> "" Then
                Me.StatusProgressBar.Value = 50
            Else
                Me.StatusProgressBar.Value = 0
            End If
        Else
            Me.StatusProgressBar.Value = 0
        End If

        Me.StatusStrip1.Refresh()

    End Sub

    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus
        Dim myDB As DBDatabase

        Me.ssSP1.Text = "(Server)"
        Me.ToolStripDropDownButton1.Text = "(Database)"
        Me.ssSP1.ToolTipText = String.Empty
        Me.ToolStripDropDownButton1.ToolTipText = String.Empty

        If Me.DatabasesDropDownButton.Tag Is Nothing Then Exit Sub

        If Me.DatabasesDropDownButton.Tag.GetType.BaseType Is GetType(DBDatabase) Then
            myDB = Me.DatabasesDropDownButton.Tag
            Me.ssSP1.Text = myDB.DBServer.Name
            Me.ToolStripDropDownButton1.Text = myDB.Name
        End If

    End Sub

    Public Sub InitialiseExplorers() Implements IStatusBar.InitialiseExplorers

    End Sub
    
    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon
        If mvarDataSource Is Nothing Then Exit Sub
        If String.IsNullOrEmpty(mvarDataSource.ConnectionString) Then Exit Sub

        Try
            Dim myDBServer As DBServer = DBServer.GetDBServer(mvarDataSource.ConnectionString, ServerEnum.SQLServer)

            If myDBServer Is Nothing Then Exit Sub
            
            If myDBServer.Databases.Count > 0 Then
                For Each myDB As DBDatabase In myDBServer.Databases
                    
                    Dim myButton As New CVRibbonButton(myDB.Name)
                    myButton.Tag = myDB

                    AddHandler myButton.Click, AddressOf OnRBSelectedDB

                    Me.DatabasesDropDownButton.Items.Add(myButton)

                    If Me.mvarDBDatabase Is Nothing Then
                        If String.Equals(myDB.Name.ToUpper, mvarDataSource.DBDatabaseName.ToUpper) Then
                            Dim myDBName As String = myDB.Name

                            If myDBName.Length > 20 Then
                                Me.DatabasesDropDownButton.Text = myDBName.Substring(0, Math.Min(20, myDBName.Length)) & "..."
                            Else
                                Me.DatabasesDropDownButton.Text = myDB.Name
                            End If

                            Me.DatabasesDropDownButton.Tag = myDB
                        End If
                    Else
                        If String.Equals(myDB.Name.ToUpper, Me.mvarDBDatabase.Name.ToUpper) Then
                            Dim myDBName As String = myDB.Name

                            If myDBName.Length > 20 Then
                                Me.DatabasesDropDownButton.Text = myDBName.Substring(0, Math.Min(20, myDBName.Length)) & "..."
                            Else
                                Me.DatabasesDropDownButton.Text = myDB.Name
                            End If

                            Me.DatabasesDropDownButton.Tag = myDB
                        End If
                    End If
                Next
            End If

            mvarSQLDBObjectsSource = New Cydalio.Win.SQL.SQLDBObjectsSource With {.Caller = Me, .Dock = DockStyle.Fill, .Panel = Me.ExplorerPanel, .DBServer = myDBServer}
            Me.ExplorerContainer.Controls.Add(mvarSQLDBObjectsSource)

            Me.SetStatusBarMenus()
            Me.ResultsPanel.Caller = Me
            Me.SqlPanel.Caller = Me

        Catch ex As Exception
            Me.ResultsPanel.Caller = Me
            Me.SqlPanel.Caller = Me
#If DEBUG Then
            BoxException(ex)
#Else
            MessageBox.Show(ex.Message, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
#End If
        End Try
        
    End Sub

    Public ReadOnly Property Caller As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    Public ReadOnly Property DataSource As Cydalio.Solutions.DataSource
        Get
            Return Me.mvarDataSource
        End Get
    End Property
    
    Public Overridable ReadOnly Property IsNew() As Boolean
        Get
            Return Me.mvarIsNew
        End Get
    End Property
    
#Region " SQLTable Events "
    
    Public ReadOnly Property SQLTable As Cydalio.Win.OLAP.SQLTable Implements Cydalio.Win.OLAP.ISQLTableEvents.SQLTable
        Get
            If mvarSqlTable Is Nothing Then
                mvarSqlTable = New Cydalio.Win.OLAP.SQLTable(Me.DataSource, Me.AllowEditSQL, Me.DataSource.DBDatabaseName)
                mvarSqlTable.InitialiseControl()
                mvarSqlTable.AddListener(Me)
                mvarSqlTable.Settings = Me.Caller.Settings
                mvarSqlTable.Panel = Me.SqlPanel
                Me.SqlPanel.Controls.Add(mvarSqlTable)
            End If
            Return mvarSqlTable
        End Get
    End Property

    Public Sub OnSQLTableEvents(ByRef MySender As Cydalio.Win.OLAP.SQLTable, MyProperty As Cydalio.Win.OLAP.SQLTableEvents, ByRef MyData As Object) Implements Cydalio.Win.OLAP.ISQLTableEvents.OnSQLTableEvents
        Dim myPanelName As String
        Dim mySmartPanel As Cydalio.Win.Controls.SmartPanel
        Dim myException As Cydalio.Common.ErrorInfo.ApplicationError

        If MySender Is Nothing Then Exit Sub
        If MySender.Panel Is Nothing Then Exit Sub
        If MySender.Panel.GetType IsNot GetType(Cydalio.Win.Controls.SmartPanel) Then Exit Sub

        mySmartPanel = MySender.Panel
        myPanelName = mySmartPanel.Name

        If String.IsNullOrEmpty(myPanelName) Then Exit Sub

        Select Case MyProperty
            Case Cydalio.Win.OLAP.SQLTableEvents.Starting

            Case Cydalio.Win.OLAP.SQLTableEvents.NotStarted
                Me.SetPanelProgress("Ready", False)

            Case Cydalio.Win.OLAP.SQLTableEvents.AnalyzingQuery
                Me.SetPanelProgress("Analyzing query...", True)

            Case Cydalio.Win.OLAP.SQLTableEvents.ExecutingQuery
                Me.SetPanelProgress("Executing query...", True)

            Case Cydalio.Win.OLAP.SQLTableEvents.CancellingQuery
                Me.SetPanelProgress("Cancelling query...", True)

            Case Cydalio.Win.OLAP.SQLTableEvents.CancelledQuery
                Me.SetPanelProgress("Ready", False)

            Case Cydalio.Win.OLAP.SQLTableEvents.Finished
                Me.SetPanelProgress("Ready", False)

            Case Cydalio.Win.OLAP.SQLTableEvents.ExecutedQuery
                Me.SetPanelProgress("Displaying...", True)

            Case Cydalio.Win.OLAP.SQLTableEvents.Error
                If MyData Is Nothing Then
                    Me.SetPanelProgress("Ready", False)
                Else
                    myException = TryCast(MyData, Cydalio.Common.ErrorInfo.ApplicationError)

                    If Not String.IsNullOrEmpty(myException.Message) Then
                        MessageBox.Show(myException.Message, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    Me.SetPanelProgress("Ready", False)
                End If

        End Select

    End Sub

#End Region
    
End Class
