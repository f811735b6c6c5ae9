' Sets up a SQL editor form for a data source opened by an IPowerPanel caller. The constructor
' hooks keyboard, drag-and-drop and mouse handlers on the editor's text area, then fills a ribbon
' menu with the server's databases and docks an object browser that reports table events back to
' this form. The interface properties return the caller's tooltip, license, color schema and image
' list settings, so the form follows the caller. The status bar methods show progress text and the
' server and database of the database picked in the ribbon.
Imports C1.C1Excel

Imports Cydalio.Win.Connection
Imports Cydalio.Win.Connection.Constants
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.SQL.Constants

Imports Cydalio.Solutions

Imports Cydalio.Common
Imports Cydalio.Common.Win32

Partial Public Class PowerSQLEditor
  Inherits C1.Win.C1Ribbon.C1RibbonForm
  Implements Cydalio.Win.OLAP.ISQLTableEvents
  Implements Cydalio.Common.ISuperToolTip
  Implements Cydalio.Common.IColorSchema
  Implements Cydalio.Common.ILicense
  Implements Cydalio.Common.IImageList
  Implements IStatusBar

  ''' <summary>
  ''' Order matters here: controls must exist before handlers are attached, and the caller must be
  ''' stored before its color schema picks the form skin.
  ''' </summary>
  Friend Sub New(ByRef MyCaller As IPowerPanel, MyDataSource As Cydalio.Solutions.DataSource)
    Me.InitializeComponent()

    AddHandler Me.KeyDown, AddressOf OnME_KeyDown
    Me.InitialiseControls()
    Me.InitialiseRibbon()
    Me.mvarCaller = MyCaller
    Me.mvarDataSource = MyDataSource
    Me.mvarIsNew = True
    Me.KeyPreview = True
    Me.VisualStyle = PPCommonRoutines.FormSkin(Me.mvarCaller.ColorSchema)
    Me.ClearDatabaseMenu()
    Me.MdxEditor.ActiveTextAreaControl.TextArea.AllowDrop = True
    AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.DragOver, AddressOf OnMdxEditorDragOver
    AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.DragDrop, AddressOf OnMdxEditorDragDrop
    AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.MouseUp, AddressOf OnActiveTextAreaMouseUp
    AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.MouseDown, AddressOf OnActiveTextAreaMouseDown
    AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.KeyUp, AddressOf OnActiveTextAreaKeyUp
    AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.KeyDown, AddressOf OnActiveTextAreaKeyDown
    ' Runs last because it reads the data source stored above.
    Me.InitialiseSQLEditor()
  End Sub
  ''' <summary>
  ''' Returns early, with only the menu cleared, when there is no data source or its connection
  ''' string is null or empty.
  ''' </summary>
  Public Sub InitialiseSQLEditor()
    Me.ClearDatabaseMenu()
    If Me.mvarDataSource Is Nothing Then
      Return
    End If
    If String.IsNullOrEmpty(Me.mvarDataSource.ConnectionString) Then
      Return
    End If
    ' Any exception from the server lookup onward is caught and ignored, so the menu keeps
    ' whatever items were added before the failure.
    Try

      Dim MyDBServer As Global.PowerPanels.DBServers.DBServer = Global.PowerPanels.DBServers.DBServer.GetServer(Me.mvarDataSource.ConnectionString, Global.PowerPanels.DBServers.ServerEnum.SqlServer)

      If Not MyDBServer Is Nothing Then
        If MyDBServer.DBDatabases.Count > 0 Then
          Dim CurrentDBDatabase As Global.PowerPanels.DBServers.DBDatabase

          For Each CurrentDBDatabase In MyDBServer.DBDatabases
            Dim ItemName As String
            Dim DefaultName As String
            Dim RB As CVRibbonButton

            RB = New CVRibbonButton(CurrentDBDatabase.Name)
            RB.Tag = CurrentDBDatabase
            AddHandler RB.Click, AddressOf OnRBSelectedDB
            Me.RSBSelectedDB.Items.Add(RB)
            ' An already chosen database wins the ribbon caption, matched by name ignoring case;
            ' only when none is chosen is the data source's own database name used.
            If Not Me.mvarDBDatabase Is Nothing Then
              If CurrentDBDatabase.Name.ToUpper.Equals(Me.mvarDBDatabase.Name.ToUpper) Then
                ItemName = CurrentDBDatabase.Name
                ' Example: a 25-character name shows its first 20 characters plus "...", 23
                ' characters in all, while a 20-character name is shown whole.
                If ItemName.Length > 20 Then
                  Me.RSBSelectedDB.Text = ItemName.Substring(0, System.Math.Min(20, ItemName.Length)) & "..."
                Else
                  Me.RSBSelectedDB.Text = CurrentDBDatabase.Name
                End If
                Me.RSBSelectedDB.Tag = CurrentDBDatabase
              End If
            ElseIf CurrentDBDatabase.Name.ToUpper.Equals(Me.mvarDataSource.DatabaseName.ToUpper) Then
              DefaultName = CurrentDBDatabase.Name
              If DefaultName.Length > 20 Then
                Me.RSBSelectedDB.Text = DefaultName.Substring(0, System.Math.Min(20, DefaultName.Length)) & "..."
              Else
                Me.RSBSelectedDB.Text = CurrentDBDatabase.Name
              End If
              Me.RSBSelectedDB.Tag = CurrentDBDatabase
            End If
          Next
        End If
        ' A new browser control is created and added to the panel on each call that finds a
        ' server.
        Me.mvarSQLDBObjectsSource = New SQLDBObjectsSource()
        Me.mvarSQLDBObjectsSource.DBConnection = Me.mvarDBDatabase
        Me.mvarSQLDBObjectsSource.Dock = DockStyle.Fill
        ' Passing the form as the event sink lets the browser call back through ISQLTableEvents.
        Me.mvarSQLDBObjectsSource.SQLTableEvents = Me
        Me.mvarSQLDBObjectsSource.DBServer = MyDBServer
        Me.PanelDimensions.Controls.Add(Me.mvarSQLDBObjectsSource)

        Me.InitialiseExplorers()
      End If
    Catch ex As Exception
    End Try
  End Sub
  Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
    Get
      Return Me.Caller.C1SuperTooltip
    End Get
  End Property
  ''' <summary>
  ''' The getter reads the caller's setting, and assigning a value has no effect on it.
  ''' </summary>
  Public Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
    Get
      Return Me.Caller.ShowToolTips
    End Get
    Set(value As Boolean)
    End Set
  End Property
  Public ReadOnly Property License() As Cydalio.Common.Constants.LicenseEnum Implements Cydalio.Common.ILicense.License
    Get
      Return Me.Caller.License
    End Get
  End Property
  Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
    Get
      Return Me.Caller.ColorSchema
    End Get
    Set(MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
    End Set
  End Property
  Public ReadOnly Property ImageList32() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList32
    Get
      Return Me.Caller.ImageList32
    End Get
  End Property
  Public ReadOnly Property ImageList16() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList16
    Get
      Return Me.Caller.ImageList16
    End Get
  End Property
  Public ReadOnly Property ImageList24() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList24
    Get
      Return Me.Caller.ImageList24
    End Get
  End Property
  ''' <summary>
  ''' Example: ("Loading") sets the bar to 50, () sets it to 0 because the text is empty, and
  ''' ("Loading", False) also sets it to 0.
  ''' </summary>
  Public Sub SetPanelProgress(Optional MyText As String = "", Optional MySetProgressBar As Boolean = True) Implements IStatusBar.SetPanelProgress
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
    ' Refresh repaints the status bar at once, so the text appears even while the UI thread stays
    ' busy.
    Me.CVStatusBar.Refresh()
  End Sub
  Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus
    Dim MyDBDatabase As Global.PowerPanels.DBServers.DBDatabase

    ' Placeholders are written first so that no stale names remain when nothing valid is selected.
    Me.SBPanelServer.Text = "(Server)"
    Me.SBPanelDatabase.Text = "(Database)"
    Me.SBPanelServer.ToolTip = String.Empty
    Me.SBPanelDatabase.ToolTip = String.Empty
    ' The test passes only when the tag's runtime type derives directly from DBDatabase, so a tag
    ' whose exact type is DBDatabase leaves the placeholders in place.
    If Not Me.RSBSelectedDB.Tag Is Nothing AndAlso Me.RSBSelectedDB.Tag.GetType.BaseType Is GetType(Global.PowerPanels.DBServers.DBDatabase) Then
      MyDBDatabase = CType(Me.RSBSelectedDB.Tag, Global.PowerPanels.DBServers.DBDatabase)
      Me.SBPanelServer.Text = MyDBDatabase.Server.Name
      Me.SBPanelDatabase.Text = MyDBDatabase.Name
    End If
  End Sub
  Public Sub InitialiseExplorers() Implements IStatusBar.InitialiseExplorers
  End Sub
End Class
