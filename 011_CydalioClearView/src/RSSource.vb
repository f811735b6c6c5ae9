' A tree view of registered report servers and their folders and reports, with a right-click menu
' that changes with the kind of object a node holds. Each node's Tag holds its model object, and
' every handler decides what to do by the exact runtime type of that Tag. Branches load lazily: a
' lone child with the text "_node_Dummy_" marks a branch that is not loaded yet, and BeforeExpand
' swaps it for real children. Refresh and New Folder put that marker back or remove it. The owning
' panel, passed to the constructor, supplies the images, the solution client, the colour schema
' and the action runner.
Partial Public Class RSSource
   Inherits System.Windows.Forms.TreeView

   ''' <summary>
   ''' Set to the node that was right-clicked, cleared by every click and after its node is removed.
   ''' </summary>
   Private mvarSelectedNode As TreeNode
   ''' <summary>
   ''' Rebuilt on each right click by PrepareContextMenu, so it holds only the items for the current
   ''' node.
   ''' </summary>
   Private PopupMenu As ContextMenuStrip
   Private mvarFindNode As TreeNode

   'Context Menu Items
   Private WithEvents MenuRegister As ToolStripMenuItem
   Private WithEvents MenuUnregister As ToolStripMenuItem
   Private WithEvents MenuConnect As ToolStripMenuItem
   Private WithEvents MenuDisconnect As ToolStripMenuItem
   Private WithEvents MenuNewFolder As ToolStripMenuItem
   Private WithEvents MenuViewReport As ToolStripMenuItem
   Private WithEvents MenuCopy As ToolStripMenuItem
   Private WithEvents MenuPaste As ToolStripMenuItem
   Private WithEvents MenuEdit As ToolStripMenuItem
   Private WithEvents MenuDelete As ToolStripMenuItem
   Private WithEvents MenuRefresh As ToolStripMenuItem
   Private WithEvents MenuProperties As ToolStripMenuItem
   Private WithEvents MenuExecute As ToolStripMenuItem

   'Hold a reference
   Private mvarCaller As IPowerPanel

   ''' <summary>
   ''' The caller must be stored before AdjustColorSchema runs, because that method reads the colour
   ''' schema through Caller. The tree stays empty until InitialiseControlState is called.
   ''' </summary>
   Public Sub New(ByRef MyCaller As IPowerPanel)
      MyBase.New()

      mvarCaller = MyCaller

      Me.Font = New Font("Trebuchet MS", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
      mvarSelectedNode = Nothing
      Me.BorderStyle = System.Windows.Forms.BorderStyle.None
      Me.ItemHeight = 18
      Me.ShowLines = False
      Me.ShowNodeToolTips = False

      ' Must stay after the mvarCaller assignment, or Caller would be Nothing here.
      Me.AdjustColorSchema()
   End Sub

   ''' <summary>
   ''' Rebuilds the tree from scratch: it clears all nodes and creates the menu and its items anew.
   ''' Because the items are WithEvents fields, assigning new instances hooks the Click handlers to
   ''' them. Call it only once Caller's ImageList16 and SolutionClient are ready.
   ''' </summary>
   Friend Sub InitialiseControlState()

      Dim MyRootNode As TreeNode
      Dim MyRSServer As Cydalio.ReportingServices.ObjectModel.ReportServer
      Dim MyResult As Boolean

      Me.ImageList = Me.Caller.ImageList16
      Me.Nodes.Clear()

      PopupMenu = New ContextMenuStrip
      PopupMenu.Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)

      MenuRegister = New ToolStripMenuItem
      MenuUnregister = New ToolStripMenuItem
      MenuConnect = New ToolStripMenuItem
      MenuDisconnect = New ToolStripMenuItem
      MenuNewFolder = New ToolStripMenuItem
      MenuViewReport = New ToolStripMenuItem
      MenuExecute = New ToolStripMenuItem
      MenuCopy = New ToolStripMenuItem
      MenuPaste = New ToolStripMenuItem
      MenuEdit = New ToolStripMenuItem
      MenuDelete = New ToolStripMenuItem
      MenuRefresh = New ToolStripMenuItem
      MenuProperties = New ToolStripMenuItem

      'Register Context Menu
      MenuRegister.Text = My.Resources.PowerPanels.ELEMENT_REGISTER_NEW_REPORT_SERVER
      ' Unlike the other items, this caption is a fixed string and not a resource.
      MenuUnregister.Text = "UnRegister Report Server"

      'Connect Context Menu
      MenuConnect.Text = My.Resources.PowerPanels.ELEMENT_CONNECT

      'Disconnect Context Menu
      MenuDisconnect.Text = My.Resources.PowerPanels.ELEMENT_DISCONNECT

      'New Folder
      MenuNewFolder.Text = My.Resources.PowerPanels.ELEMENT_NEW_FOLDER

      MenuViewReport.Text = My.Resources.PowerPanels.ELEMENT_VIEW
      MenuExecute.Text = My.Resources.PowerPanels.ELEMENT_EXECUTE
      MenuCopy.Text = My.Resources.PowerPanels.ELEMENT_COPY
      MenuPaste.Text = My.Resources.PowerPanels.ELEMENT_PASTE
      MenuEdit.Text = My.Resources.PowerPanels.ELEMENT_EDIT
      MenuDelete.Text = My.Resources.PowerPanels.ELEMENT_DELETE
      MenuRefresh.Text = My.Resources.PowerPanels.ELEMENT_REFRESH
      MenuProperties.Text = My.Resources.PowerPanels.ELEMENT_PROPERTIES

      MyRootNode = New TreeNode("Registered Report Servers")
      MyRootNode.ImageIndex = 107
      MyRootNode.SelectedImageIndex = 107
      ' The root's Tag is the server collection itself, so PrepareContextMenu can tell the root
      ' apart and offer only Register on it.
      MyRootNode.Tag = Me.Caller.SolutionClient.ReportServers

      ' With no registered servers the root is still added, but without children.
      MyResult = Me.Caller.SolutionClient.ReportServers.Count > 0
      If MyResult Then
         For Each MyRSServer In Me.Caller.SolutionClient.ReportServers
            AddServer(MyRootNode, MyRSServer)
         Next
      End If

      ' Expanding before the root is added to the tree records the expanded state, so the first
      ' level shows at once.
      MyRootNode.Expand()
      Me.Nodes.Add(MyRootNode)

   End Sub

   ''' <summary>
   ''' Gives access to the panel that owns this tree. Every handler reaches the solution client,
   ''' images, colour schema and RunAction through it.
   ''' </summary>
   Public ReadOnly Property Caller() As IPowerPanel
      Get
         Return mvarCaller
      End Get
   End Property

#Region "Tree Helper routine"

   ''' <summary>
   ''' Adds a child node that shows the server's name and keeps the server object in its Tag. No
   ''' placeholder child is added here.
   ''' </summary>
   Private Sub AddServer(ByRef MyRootNode As TreeNode, ByRef MyServer As Cydalio.ReportingServices.ObjectModel.ReportServer)

      Dim MyTreeNode As TreeNode

      MyTreeNode = New TreeNode(MyServer.Name)
      MyTreeNode.ImageIndex = 108
      MyTreeNode.SelectedImageIndex = 108
      MyTreeNode.Tag = MyServer

      MyRootNode.Nodes.Add(MyTreeNode)

   End Sub

   ''' <summary>
   ''' Folder nodes use one image when closed and another when selected. The Folder object in the
   ''' Tag lets the menu handlers find its server and catalog path.
   ''' </summary>
   Private Sub AddFolder(ByRef MyRootNode As TreeNode, ByRef MyFolder As Cydalio.ReportingServices.ObjectModel.Folder)

      Dim MyTreeNode As TreeNode

      MyTreeNode = New TreeNode(MyFolder.Name)
      MyTreeNode.ImageIndex = 9
      MyTreeNode.SelectedImageIndex = 10
      MyTreeNode.Tag = MyFolder

      MyRootNode.Nodes.Add(MyTreeNode)

   End Sub

   ''' <summary>
   ''' Disables and removes every item first, then adds back only those that fit the selected node's
   ''' Tag type. If no case adds items, the menu stays empty and NodeMouseClick does not show it.
   ''' </summary>
   Private Sub PrepareContextMenu(ByVal MyDataObject As Object)

      Dim MyResult As Boolean

      Me.MenuRegister.Enabled = False
      Me.MenuUnregister.Enabled = False
      Me.MenuConnect.Enabled = False
      Me.MenuDisconnect.Enabled = False
      Me.MenuNewFolder.Enabled = False
      Me.MenuViewReport.Enabled = False
      Me.MenuExecute.Enabled = False
      Me.MenuCopy.Enabled = False
      Me.MenuPaste.Enabled = False
      Me.MenuDelete.Enabled = False
      Me.MenuRefresh.Enabled = False
      Me.MenuProperties.Enabled = False
      Me.MenuEdit.Enabled = False

      PopupMenu.Items.Clear()

      ' A node with no Tag gets an empty menu.
      MyResult = MyDataObject Is Nothing
      If MyResult Then Exit Sub

      ' Each case compares exact types with Is, so an object of a derived type matches no case and
      ' gets no menu.
      Select Case True
         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportServers)

            Me.MenuRegister.Enabled = True

            'DECLARED PopUp Menus
            PopupMenu.Items.Add(Me.MenuRegister)

         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportServer)

            ' Example: for a server with IsConnected False, Unregister, Connect and Properties are
            ' enabled, while Disconnect, New Folder and Refresh are not. The menu holds nine
            ' entries: six items and three separators.
            Me.MenuUnregister.Enabled = Not CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.ReportServer).IsConnected
            Me.MenuConnect.Enabled = Not CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.ReportServer).IsConnected
            Me.MenuDisconnect.Enabled = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.ReportServer).IsConnected
            Me.MenuNewFolder.Enabled = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.ReportServer).IsConnected
            Me.MenuRefresh.Enabled = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.ReportServer).IsConnected
            Me.MenuProperties.Enabled = True

            'DECLARED PopUp Menus
            PopupMenu.Items.Add(Me.MenuUnregister)
            PopupMenu.Items.Add(New ToolStripSeparator)
            PopupMenu.Items.Add(Me.MenuConnect)
            PopupMenu.Items.Add(Me.MenuDisconnect)
            PopupMenu.Items.Add(New ToolStripSeparator)
            PopupMenu.Items.Add(Me.MenuNewFolder)
            PopupMenu.Items.Add(New ToolStripSeparator)
            PopupMenu.Items.Add(Me.MenuRefresh)
            PopupMenu.Items.Add(Me.MenuProperties)

         ' Data source nodes and the report sub-item types below get no entries, so right-clicking
         ' them shows no menu.
         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.DataSource)

         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Folder)

            ' A folder's menu has four entries: New Folder, a separator, Delete and Refresh.
            Me.MenuNewFolder.Enabled = True
            Me.MenuDelete.Enabled = True
            Me.MenuRefresh.Enabled = True

            'DECLARED PopUp Menus
            PopupMenu.Items.Add(Me.MenuNewFolder)
            PopupMenu.Items.Add(New ToolStripSeparator)
            PopupMenu.Items.Add(Me.MenuDelete)
            PopupMenu.Items.Add(Me.MenuRefresh)

         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Report)

            ' A report's menu has six entries: View, a separator, Copy, a separator, Delete and
            ' Refresh.
            Me.MenuViewReport.Enabled = True
            Me.MenuCopy.Enabled = True
            Me.MenuDelete.Enabled = True
            Me.MenuRefresh.Enabled = True

            'DECLARED PopUp Menus
            PopupMenu.Items.Add(Me.MenuViewReport)
            PopupMenu.Items.Add(New ToolStripSeparator)
            PopupMenu.Items.Add(Me.MenuCopy)
            PopupMenu.Items.Add(New ToolStripSeparator)
            PopupMenu.Items.Add(Me.MenuDelete)
            PopupMenu.Items.Add(Me.MenuRefresh)

         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportDataSources)

         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportDataSource)

         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportDataSets)

         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportDataSet)

         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportParameters)

         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportParameter)

      End Select

   End Sub
#End Region

#Region "TreeView Events"

   ''' <summary>
   ''' After a node expands, it collapses again if it still holds only the placeholder, so a branch
   ''' whose load left the marker in place does not stay open showing it.
   ''' </summary>
   Private Sub Me_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Me.AfterExpand

      Dim MyResult As Boolean

      MyResult = e.Node Is Nothing
      If MyResult Then Exit Sub

      ' AndAlso ensures Nodes(0) is read only when exactly one child exists.
      MyResult = e.Node.GetNodeCount(False) = 1 AndAlso e.Node.Nodes(0).Text.Equals("_node_Dummy_")
      If Not MyResult Then Exit Sub

      e.Node.Collapse()

   End Sub

   ''' <summary>
   ''' Lazy loading: this runs only when the single child is the placeholder. The placeholder is
   ''' cleared first so the loaded children replace it. A node already loaded, or one with no
   ''' children, is left as it is.
   ''' </summary>
   Private Sub Me_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles Me.BeforeExpand

      Dim MyResult As Boolean

      MyResult = e.Node Is Nothing
      If MyResult Then Exit Sub

      ' OrElse skips the Nodes(0) read whenever the count is not 1, so an empty node does not fail
      ' here.
      MyResult = e.Node.GetNodeCount(False) <> 1 OrElse e.Node.Nodes(0).Text <> "_node_Dummy_"
      If MyResult Then Exit Sub

      e.Node.Nodes.Clear()
      Me.AddFoldersandReports(e.Node)

   End Sub

   ''' <summary>
   ''' Only a left-button drag of a node whose Tag is exactly a Report starts a drag, and it offers
   ''' Copy only. The report is stored under its own runtime type as the data format, so a drop
   ''' target must ask for that type to read it.
   ''' </summary>
   Private Sub Me_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles Me.ItemDrag

      Dim MyDataObject As DataObject
      Dim MyEffects As DragDropEffects
      Dim SourceNode As TreeNode
      Dim MyResult As Boolean

      MyResult = Not e.Button = MouseButtons.Left
      If MyResult Then Exit Sub

      MyResult = Not e.Item.GetType Is GetType(TreeNode)
      If MyResult Then Exit Sub

      SourceNode = CType(e.Item, TreeNode)

      MyResult = SourceNode.Tag Is Nothing
      If MyResult Then Exit Sub

      Select Case True
         Case SourceNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Report)
            MyDataObject = New DataObject
            MyEffects = DragDropEffects.Copy

            MyDataObject.SetData(SourceNode.Tag.GetType, SourceNode.Tag)
            Me.DoDragDrop(MyDataObject, MyEffects)
      End Select

   End Sub

#Region "Mouse Action"

   ''' <summary>
   ''' Any click first clears the remembered node. Left clicks end here and leave the normal
   ''' selection to the tree. Only a right click on a node with a Tag selects it and opens the menu.
   ''' Other buttons do nothing.
   ''' </summary>
   Private Sub Me_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles Me.NodeMouseClick

      Dim MyPoint As Point
      Dim MyResult As Boolean
      Dim Visible As Boolean

      mvarSelectedNode = Nothing

      MyResult = e.Button = System.Windows.Forms.MouseButtons.Left
      If MyResult Then Exit Sub

      MyResult = e.Button = System.Windows.Forms.MouseButtons.Right
      If Not MyResult Then Exit Sub

      If e.Node.Tag Is Nothing Then Exit Sub

      ' The node is selected before the menu is built, because PrepareContextMenu and every menu
      ' handler read Me.SelectedNode, not the event's node.
      Me.SelectedNode = e.Node
      mvarSelectedNode = e.Node

      PrepareContextMenu(e.Node.Tag)

      Visible = PopupMenu.Items.Count > 0
      If Visible Then
         ' The event's coordinates are relative to the control, so they are converted to screen
         ' coordinates for Show.
         MyPoint = New Point(e.X, e.Y)
         PopupMenu.Show(Me.PointToScreen(MyPoint))
      End If

   End Sub

#End Region
#End Region

#Region "Context Menu Handler"

   ''' <summary>
   ''' Offered only on the root node, so the new server node is added directly under the root.
   ''' </summary>
   Private Sub OnMenuRegister(ByVal sender As Object, ByVal e As EventArgs) Handles MenuRegister.Click

      Dim MyResult As Boolean
      Dim MyRSServer As Cydalio.ReportingServices.ObjectModel.ReportServer
      Dim MyServerName As String
      Dim MyServerUrl As String
      Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError

      MyServerName = ""
      MyServerUrl = ""

      MyResult = Me.SelectedNode Is Nothing
      If MyResult Then Exit Sub

      'Open the RegisterRS Dialog
      Using MyFrmSaveRS As New DialogSaveReportServer(Me.Caller.ColorSchema)
         MyFrmSaveRS.ShowDialog(Me)

         'Check for a Dialog OK
         MyResult = MyFrmSaveRS.DialogOk
         ' If the dialog is cancelled, both strings stay empty and the checks below end the
         ' method.
         If MyResult Then
            MyServerName = MyFrmSaveRS.ItemName
            MyServerUrl = MyFrmSaveRS.ItemLocation
         End If
      End Using

      ' Both a name and a URL are required, and nothing is registered if either is empty.
      MyResult = String.IsNullOrEmpty(MyServerName)
      If MyResult Then Exit Sub

      MyResult = String.IsNullOrEmpty(MyServerUrl)
      If MyResult Then Exit Sub

      'Register a new report server
      MyError = Nothing
      MyRSServer = Nothing
      ' RegisterReportServer returns success and fills MyRSServer and MyError through its
      ' arguments. A node is added only on success with a server returned. A failure is shown only
      ' if an error object came back.
      MyResult = Me.Caller.SolutionClient.RegisterReportServer(MyRSServer, MyServerName, MyServerUrl, MyError)

      If MyResult Then
         If Not MyRSServer Is Nothing Then
            AddServer(Me.SelectedNode, MyRSServer)
            Me.SelectedNode.Expand()
         End If
      ElseIf MyError IsNot Nothing Then
         MessageBox.Show(MyError.Description, MyError.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
      End If

   End Sub

   ''' <summary>
   ''' Asks for confirmation, with No as the default button, then disconnects and unregisters the
   ''' selected server.
   ''' </summary>
   Private Sub OnMenuUnregister(ByVal sender As Object, ByVal e As EventArgs) Handles MenuUnregister.Click

      Dim MyResult As Boolean
      Dim MyRSServer As Cydalio.ReportingServices.ObjectModel.ReportServer

      MyResult = Me.SelectedNode Is Nothing
      If MyResult Then Exit Sub

      MyResult = Me.SelectedNode.Tag Is Nothing
      If MyResult Then Exit Sub

      MyResult = Not Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportServer)
      If MyResult Then Exit Sub

      MyRSServer = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.ReportServer)

      Try
         Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
         Dim MyName As String = "'" & MyRSServer.Name & "'"

         MyName = MyName & " will be Removed."
         MyResult = MessageBox.Show(MyName, "Unregister", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No
         If MyResult Then Exit Sub

         ' Disconnects through the same handler as the menu item. It works on SelectedNode, so the
         ' Nothing sender does not matter.
         OnMenuDisconnect(Nothing, EventArgs.Empty)

         MyResult = Me.Caller.SolutionClient.UnRegisterReportServer(MyRSServer, MyError)
         ' The node is removed only after a successful unregister. A failure that raises no
         ' exception leaves the node and shows no message.
         If MyResult Then
            'Delete the Report Server Node
            Me.SelectedNode.Remove()
            mvarSelectedNode = Nothing
         End If

      Catch ex As Exception
         MessageBox.Show(ex.Message, "Unregister", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End Try

   End Sub

   ''' <summary>
   ''' Guards: acts only on a node whose Tag is exactly a ReportServer. The disconnect is passed to
   ''' the caller, cast to IReportingServices, so the caller must implement that interface or the
   ''' cast throws.
   ''' </summary>
   Private Sub OnMenuDisconnect(ByVal MySender As Object, ByVal e As EventArgs) Handles MenuDisconnect.Click

      Dim MyResult As Boolean

      'Check for Report Server Selected Node
      MyResult = Me.SelectedNode Is Nothing
      If MyResult Then Exit Sub

      MyResult = Me.SelectedNode.Tag Is Nothing
      If MyResult Then Exit Sub

      MyResult = Not Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportServer)
      If MyResult Then Exit Sub

      'Tell the main Client to disconnect from the server
      CType(Me.Caller, IReportingServices).Disconnect(CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.ReportServer))

      ' Child nodes are removed, once the server was disconnected, without adding a placeholder,
      ' so BeforeExpand will not reload this branch on a later expand.
      If Not CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.ReportServer).IsConnected Then Me.SelectedNode.Nodes.Clear()

   End Sub

   ''' <summary>
   ''' Passes the selected Report object to the caller's RunAction, which decides how to show it.
   ''' </summary>
   Private Sub OnMenuViewReport(ByVal sender As Object, ByVal e As EventArgs) Handles MenuViewReport.Click

      Dim MyResult As Boolean

      'Check for a Report Node selected
      MyResult = Me.SelectedNode Is Nothing
      If MyResult Then Exit Sub

      MyResult = Me.SelectedNode.Tag Is Nothing
      If MyResult Then Exit Sub

      MyResult = Not Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Report)
      If MyResult Then Exit Sub

      'Call the Main Screen - and show the view screen
      Me.Caller.RunAction(Me.SelectedNode.Tag)

   End Sub

   ''' <summary>
   ''' Checks for a selected node with a Tag. Neither case below runs any code.
   ''' </summary>
   Private Sub OnMenuExecute(ByVal sender As Object, ByVal e As EventArgs) Handles MenuExecute.Click

      Dim MyResult As Boolean

      'Check for a Report Node selected
      MyResult = Me.SelectedNode Is Nothing
      If MyResult Then Exit Sub

      MyResult = Me.SelectedNode.Tag Is Nothing
      If MyResult Then Exit Sub

      Select Case True
         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Report)

         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportDataSet)

      End Select

   End Sub

   ''' <summary>
   ''' Creates a folder under a server node (at the catalog root) or under a folder node (at that
   ''' folder's path), using the dialog's name and putting the dialog's location text into a
   ''' Description property.
   ''' </summary>
   Private Sub OnMenuNewFolder(ByVal MySender As Object, ByVal e As EventArgs) Handles MenuNewFolder.Click

      Dim MyFolderItemName As String
      Dim MyFolderItemLocation As String
      Dim MyFolderPath As String
      Dim MyResult As Boolean
      Dim MyCheck As Boolean

      Dim MyServer As Cydalio.ReportingServices.ObjectModel.ReportServer
      Dim MySubFolder As Cydalio.ReportingServices.ObjectModel.CatalogItem
      Dim ReportProperty As Cydalio.ReportingServices.ReportingServices2005.Property

      MyFolderItemName = ""
      MyFolderItemLocation = ""
      MyFolderPath = ""

      MyResult = Me.SelectedNode Is Nothing
      If MyResult Then Exit Sub

      MyResult = Me.SelectedNode.Tag Is Nothing
      If MyResult Then Exit Sub

      Using MyFrmSaveFolder As New DialogRSFolder(Me.Caller.ColorSchema)
         MyFrmSaveFolder.ShowDialog(Me)

         MyResult = MyFrmSaveFolder.DialogOk
         If MyResult Then
            MyFolderItemName = MyFrmSaveFolder.ItemName
            MyFolderItemLocation = MyFrmSaveFolder.ItemLocation
         End If
      End Using

      ' Only the name is required here. An empty location gives an empty description.
      MyResult = String.IsNullOrEmpty(MyFolderItemName)
      If MyResult Then Exit Sub

      Try
         Dim ItemParameters(0) As Cydalio.ReportingServices.ReportingServices2005.Property

         ReportProperty = New Cydalio.ReportingServices.ReportingServices2005.Property
         ReportProperty.Name = "Description"
         ReportProperty.Value = MyFolderItemLocation
         ItemParameters(0) = ReportProperty

         MyServer = Nothing

         Select Case True
            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportServer)
               MyServer = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.ReportServer)
               ' Example: creating "Sales" on a server node calls CreateFolder("Sales", "/", ...),
               ' while under a folder it uses that folder's CatalogItem.Path as the parent.
               MyFolderPath = "/"

            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Folder)
               MyServer = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.Folder).Server
               MyFolderPath = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.Folder).CatalogItem.Path
         End Select

         MyResult = MyServer Is Nothing
         If MyResult Then Exit Sub

         ' Any other Tag type leaves the path empty and the server Nothing, so the method ends
         ' before calling the server.
         MyResult = MyFolderPath = ""
         If MyResult Then Exit Sub

         'Call the Create Folder routine
         MyServer.CreateFolder(MyFolderItemName, MyFolderPath, ItemParameters)

         MySubFolder = Nothing

         ' The new folder is looked up by name on the parent object to get a catalog item for it.
         ' If the lookup finds nothing, no node is added even though the folder now exists on the
         ' server.
         Select Case True
            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportServer)
               MySubFolder = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.ReportServer).GetCatalogItemByName(MyFolderItemName)

            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Folder)
               MySubFolder = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.Folder).GetCatalogItemByName(MyFolderItemName)
         End Select

         MyResult = MySubFolder Is Nothing
         If MyResult Then Exit Sub

         ' The new folder goes into the parent's cached CatalogItems only if no item of its name is
         ' there (a first read of them lists it already), so the lookup's new item is no duplicate.
         Select Case True
            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportServer)
               MyCheck = Not CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.ReportServer).CatalogItems.Cast(Of Cydalio.ReportingServices.ObjectModel.CatalogItem).Any(Function(MyItem) MyItem.Name = MySubFolder.Name)
               If MyCheck Then
                  CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.ReportServer).CatalogItems.Add(MySubFolder)
               End If

            Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Folder)
               MyResult = Not CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.Folder).CatalogItems.Cast(Of Cydalio.ReportingServices.ObjectModel.CatalogItem).Any(Function(MyItem) MyItem.Name = MySubFolder.Name)
               If MyResult Then
                  CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.Folder).CatalogItems.Add(MySubFolder)
               End If
         End Select

         ' If the branch is still unloaded, the placeholder is replaced by a full load, which
         ' already includes the new folder. Appending a node as well would show it twice.
         MyCheck = Me.SelectedNode.GetNodeCount(False) = 1
         If MyCheck Then
            MyResult = Me.SelectedNode.Nodes(0).Text = "_node_Dummy_"
            If MyResult Then
               Me.SelectedNode.Nodes.Clear()
               Me.AddFoldersandReports(Me.SelectedNode)
               Exit Sub
            End If
         End If

         ' In an already loaded branch, only the new folder node is appended, so nodes that are
         ' already open are kept.
         AddFolder(Me.SelectedNode, CType(MySubFolder, Cydalio.ReportingServices.ObjectModel.Folder))

      Catch ex As Exception
         MessageBox.Show(ex.Message, "New Folder", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End Try

   End Sub

   ''' <summary>
   ''' Deletes a folder or report on the server by its catalog path, after confirmation, then
   ''' removes its node. Other Tag types end the method.
   ''' </summary>
   Private Sub OnMenuDelete(ByVal sender As Object, ByVal e As EventArgs) Handles MenuDelete.Click

      Dim MyResult As Boolean
      Dim MyItemName As String
      Dim MyServer As Cydalio.ReportingServices.ObjectModel.ReportServer
      Dim MyDialog As Form

      MyResult = Me.SelectedNode Is Nothing
      If MyResult Then Exit Sub

      MyResult = Me.SelectedNode.Tag Is Nothing
      If MyResult Then Exit Sub

      MyResult = MessageBox.Show("Are you sure you want to delete the selected item ?", _
                                 "ReportServer Object", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No
      If MyResult Then Exit Sub

      'Delete the items
      MyItemName = ""
      MyServer = Nothing

      Select Case True
         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Folder)
            MyServer = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.Folder).Server
            MyItemName = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.Folder).CatalogItem.Path

         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Report)
            MyServer = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.Report).Server
            MyItemName = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.Report).CatalogItem.Path

         Case Else
            Exit Sub
      End Select

      MyResult = MyServer Is Nothing
      If MyResult Then Exit Sub

      MyResult = MyItemName = ""
      If MyResult Then Exit Sub

      ' The wait cursor is set on the owning form when there is one, otherwise on the tree itself.
      ' The Finally block resets the same target.
      MyDialog = Me.FindForm
      MyResult = Not MyDialog Is Nothing
      If MyResult Then
         MyDialog.Cursor = Cursors.WaitCursor
      Else
         Me.Cursor = Cursors.WaitCursor
      End If

      Try
         ' The delete runs inside a batch: the header carrying the new batch ID is attached to the
         ' server, DeleteItem is queued under it, and ExecuteBatch commits it.
         Dim MyEnt As New Cydalio.ReportingServices.ReportingServices2005.BatchHeader
         MyEnt.BatchID = MyServer.CreateBatch()
         MyServer.BatchHeaderValue = MyEnt
         MyServer.DeleteItem(MyItemName)
         MyServer.ExecuteBatch()

         ' The node is removed only after ExecuteBatch returns. If anything throws, the node stays
         ' and the error is shown.
         Me.SelectedNode.Remove()
         mvarSelectedNode = Nothing

      Catch ex As Exception
         MessageBox.Show(ex.Message, "ReportServer Object", MessageBoxButtons.OK, MessageBoxIcon.Error)

      Finally
         ' The header is cleared so that later calls on this shared server object are not added
         ' to the finished or failed batch.
         MyServer.BatchHeaderValue = Nothing
         MyResult = Not MyDialog Is Nothing
         If MyResult Then
            MyDialog.Cursor = Cursors.Default
         Else
            Me.Cursor = Cursors.Default
         End If
      End Try

   End Sub

   ''' <summary>
   ''' Clears the server's or folder's cached catalog items and resets its branch to an unloaded,
   ''' collapsed placeholder, so the next expand reloads through BeforeExpand.
   ''' </summary>
   Private Sub OnMenuRefresh(ByVal sender As Object, ByVal e As EventArgs) Handles MenuRefresh.Click

      Dim MyTempNode As TreeNode
      Dim MyServer As Cydalio.ReportingServices.ObjectModel.ReportServer
      Dim MyTempFolderNode As TreeNode
      Dim MyFolder As Cydalio.ReportingServices.ObjectModel.Folder
      Dim MyResult As Boolean

      MyResult = Me.SelectedNode Is Nothing
      If MyResult Then Exit Sub

      MyResult = Me.SelectedNode.Tag Is Nothing
      If MyResult Then Exit Sub

      Select Case True
         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportServer)
            MyServer = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.ReportServer)

            Try
               ' Reading CatalogItems may throw; that case counts as nothing to clear, so the
               ' refresh still goes on.
               MyResult = Not MyServer.CatalogItems Is Nothing AndAlso MyServer.CatalogItems.Count > 0
            Catch ex As Exception
               MyResult = False
            End Try
            If MyResult Then
               MyServer.CatalogItems.Clear()
            End If

            Me.SelectedNode.Nodes.Clear()
            ' Adding the placeholder back is what makes BeforeExpand reload this branch, since it
            ' acts only on a lone "_node_Dummy_" child.
            MyTempNode = New TreeNode("_node_Dummy_")
            Me.SelectedNode.Nodes.Add(MyTempNode)
            Me.SelectedNode.Collapse()

         Case Me.SelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Folder)
            MyFolder = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.Folder)

            Try
               MyResult = Not MyFolder.CatalogItems Is Nothing AndAlso MyFolder.CatalogItems.Count > 0
            Catch ex As Exception
               MyResult = False
            End Try
            If MyResult Then
               MyFolder.CatalogItems.Clear()
            End If

            ' Same reset for folders: the cache is cleared, the children are swapped for the
            ' placeholder and the node is collapsed.
            Me.SelectedNode.Nodes.Clear()
            MyTempFolderNode = New TreeNode("_node_Dummy_")
            Me.SelectedNode.Nodes.Add(MyTempFolderNode)
            Me.SelectedNode.Collapse()
      End Select

   End Sub
#End Region

#Region " Color Schemas "
   ''' <summary>
   ''' Adjust Color Schema of the base Panel namely TreeView Object
   ''' </summary>
   ''' <remarks></remarks>
   Friend Sub AdjustColorSchema()
      Dim MyColorSchema As Integer

      MyColorSchema = Me.Caller.ColorSchema
      ' Sets the back and fore colours for each known schema value. Any other value leaves the
      ' current colours unchanged. Both Black schemas use a fixed mid-grey, RGB 128,128,128, as
      ' the back colour.
      Select Case MyColorSchema
         Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Blue
            Me.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2007
            Me.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Blue_Control_ForeColor

         Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Silver
            Me.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Silver_Control_ForeColor
            Me.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2007

         Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Black
            Me.BackColor = Color.FromArgb(128, 128, 128)
            Me.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Black_Control_ForeColor

         Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
            Me.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Blue_Control_ForeColor
            Me.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2010

         Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Silver
            Me.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Silver_Control_ForeColor
            Me.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2010

         Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
            Me.BackColor = Color.FromArgb(128, 128, 128)
            Me.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Black_Control_ForeColor
      End Select
   End Sub

#End Region

End Class
