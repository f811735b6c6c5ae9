' Shows a tree of the registered report servers and their folders, so the user can pick a server
' or folder and optionally create a new folder under it. InitialiseControlState builds a root node
' and one collapsed node per server. Each server node gets a placeholder child so it can be
' expanded, and BeforeExpand swaps that placeholder for real folder nodes through AddFolders,
' connecting to the server on first use. Mouse clicks set mvarSelectedNode, which enables the
' Folder and OK buttons and is what SelectedItem returns. OK and Cancel only set DialogOk and hide
' the form, so the result stays readable afterwards.
Option Strict Off
Option Explicit On

Imports System.IO
Imports PowerPanels.Common.Constants
Imports Cydalio.Win.Controls

Imports Cydalio.Solutions
Imports PowerPanels.Repositories
Imports Cydalio.ReportingServices
Imports Cydalio.ReportingServices.ObjectModel
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.Constants

Public Class PopuRSExplorer
  Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Member Variables "
  ''' <summary>
  ''' Set True before InitializeComponent and False right after it, so it is True only while the
  ''' designer code runs.
  ''' </summary>
  Private mvarFirstPass As Boolean
  ''' <summary>
  ''' Written only by the OK and Cancel handlers, so it stays False if the form is hidden or closed
  ''' any other way.
  ''' </summary>
  Private mvarDialogOk As Boolean
  ''' <summary>
  ''' Caption of the placeholder child that marks a node whose children are not loaded yet. A node
  ''' counts as unloaded when its only child has this text, so a real folder with this exact name is
  ''' treated the same way.
  ''' </summary>
  Private Const DUMMY_NODE_CAPTION As String = "_Dummy_node_"
  ''' <summary>
  ''' The node last clicked that has a non-null Tag. It is reset to Nothing on every mouse down
  ''' before the hit test, so clicking empty space clears the selection.
  ''' </summary>
  Private mvarSelectedNode As System.Windows.Forms.TreeNode
  Private mvarCaller As IPowerPanel
#End Region

#Region "Constructors & Destructors"
  Public Sub New(ByRef MyCaller As Cydalio.ClearView.IPowerPanel)
    MyBase.New()

    mvarFirstPass = True

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call.
    mvarCaller = MyCaller
    ' The caller must be non-null here because its colour schema is read at once. The skin is
    ' applied after InitializeComponent has created the controls.
    Me.VisualStyle = PPCommonRoutines.FormSkin(mvarCaller.ColorSchema)

    mvarFirstPass = False
    mvarSelectedNode = Nothing

    Me.UpdateButtonStatus()
  End Sub

#End Region

#Region " Event Processing "
  Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
    ' Purpose : Handle cancel command button

    mvarDialogOk = False

    ' Hide rather than Close keeps the form, its tree and the selection alive for the caller to
    ' read.
    Me.Hide()
  End Sub

  Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
    ' Purpose : Handle Help click
  End Sub

  Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
    ' Purpose : Handle Ok click

    mvarDialogOk = True

    Me.Hide()
  End Sub
  Private Sub OnButtonFolder(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonFolder.Click
    ' Purpose : Handle Selection of new folder

    Dim mvarNewFolderName As String
    Dim mvarReportLocation As String
    Dim mvarParentPath As String

    Dim mvarForm As DialogRSFolder
    Dim mvarServer As ReportServer
    Dim mvarCatalogItem As CatalogItem
    Dim mvarProperty As Cydalio.ReportingServices.ReportingServices2005.Property

    mvarNewFolderName = ""
    mvarReportLocation = ""
    mvarParentPath = ""

    ' Needs a selected node whose Tag is a server or a folder. The root's Tag is the servers
    ' collection, which matches neither case below, so the method ends once mvarServer is checked.
    If mvarSelectedNode Is Nothing Then Exit Sub
    If mvarSelectedNode.Tag Is Nothing Then Exit Sub

    mvarForm = New DialogRSFolder(Me.Caller.ColorSchema)

    Try
      ' The dialog is disposed in Finally even if ShowDialog throws, and its name and location are
      ' copied out before that.
      mvarForm.ShowDialog(Me)
      If mvarForm.DialogOk Then
        mvarNewFolderName = mvarForm.ItemName
        mvarReportLocation = mvarForm.ItemLocation
      End If

    Finally
      If Not (mvarForm Is Nothing) Then mvarForm.Dispose()
    End Try

    ' A cancelled dialog or a blank name ends here, before any server call.
    If String.IsNullOrEmpty(mvarNewFolderName) Then Exit Sub

    Try
      ' A one-element property array whose Description carries the location text entered in the
      ' dialog.
      Dim mvarProperties() As ReportingServices2005.Property = New ReportingServices2005.Property(0) {}

      mvarProperty = New ReportingServices2005.Property()
      mvarProperty.Name = "Description"
      mvarProperty.Value = mvarReportLocation

      mvarProperties(0) = mvarProperty

      mvarServer = Nothing

      ' Select Case True runs the first case that is True. GetType Is matches the exact type only,
      ' so a subclass of ReportServer or Folder matches no case.
      Select Case True
        Case mvarSelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportServer)
          mvarServer = CType(mvarSelectedNode.Tag, ReportServer)
          ' A server's folders are created under the root path "/", and a folder's under its own
          ' catalog path.
          mvarParentPath = "/"
        Case mvarSelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Folder)
          mvarServer = CType(CType(mvarSelectedNode.Tag, Folder).Server, ReportServer)
          mvarParentPath = CType(mvarSelectedNode.Tag, Folder).CatalogItem.Path
      End Select

      If mvarServer Is Nothing Then Exit Sub
      If mvarParentPath = "" Then Exit Sub

      ' If the server call throws, the Catch below shows the message and the tree is left
      ' unchanged.
      mvarServer.CreateFolder(mvarNewFolderName, mvarParentPath, mvarProperties)

      mvarCatalogItem = Nothing

      ' Looks the new folder up by name on the parent object. If it is not found, the method exits
      ' without touching the cache or the tree.
      Select Case True
        Case mvarSelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportServer)
          mvarCatalogItem = CType(CType(mvarSelectedNode.Tag, ReportServer).GetCatalogItemByName(mvarNewFolderName), CatalogItem)
        Case mvarSelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Folder)
          mvarCatalogItem = CType(CType(mvarSelectedNode.Tag, Folder).GetCatalogItemByName(mvarNewFolderName), CatalogItem)
      End Select

      If mvarCatalogItem Is Nothing Then Exit Sub

      ' Adds the item to the parent's cached CatalogItems only if no item of that name is already
      ' there, so repeating the step does not duplicate it.
      Select Case True
        Case mvarSelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportServer)
          If Not CType(mvarSelectedNode.Tag, ReportServer).CatalogItems.Cast(Of CatalogItem).Any(Function(MyItem) MyItem.Name = mvarCatalogItem.Name) Then
            CType(mvarSelectedNode.Tag, ReportServer).CatalogItems.Add(mvarCatalogItem)
          End If
        Case mvarSelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Folder)
          If Not CType(mvarSelectedNode.Tag, Folder).CatalogItems.Cast(Of CatalogItem).Any(Function(MyItem) MyItem.Name = mvarCatalogItem.Name) Then
            CType(mvarSelectedNode.Tag, Folder).CatalogItems.Add(mvarCatalogItem)
          End If
      End Select

      ' If the parent was never expanded (its only child is the placeholder), the placeholder is
      ' replaced by a full load through AddFolders, which already picks up the new folder from
      ' CatalogItems. Otherwise only the single new node is appended.
      If mvarSelectedNode.GetNodeCount(False) = 1 Then
        If mvarSelectedNode.Nodes.Item(0).Text = DUMMY_NODE_CAPTION Then
          mvarSelectedNode.Nodes.Clear()
          Me.AddFolders(mvarSelectedNode)
          Exit Sub
        End If
      End If

      ' If the item is not a Folder, this cast throws and the Catch shows the message.
      Me.AddFolder(mvarSelectedNode, CType(mvarCatalogItem, Folder))

    Catch e1 As Exception
      MessageBox.Show(e1.Message, e1.Source)
    End Try

  End Sub
#End Region

#Region " Control State "
  Friend Sub InitialiseControlState()
    ' Purpose : Initialise Control State

    Dim mvarNode As System.Windows.Forms.TreeNode
    Dim mvarServer As ReportServer

    ' The image indices used below (107, 108, 9 and 10) index into this list supplied by the
    ' caller.
    Me.TreeViewControl.ImageList = CType(Me.Caller.ImageList16, ImageList)

    Me.TreeViewControl.Nodes.Clear()
    Me.TreeViewControl.BeginUpdate()

    mvarNode = New System.Windows.Forms.TreeNode("Registered Report Servers")
    mvarNode.ImageIndex = 107
    mvarNode.SelectedImageIndex = 107
    ' The root's Tag is the servers collection, so selecting it enables neither button.
    mvarNode.Tag = CType(Me.Caller.SolutionClient, SolutionClient).ReportServers

    ' With zero servers, the tree shows only the root.
    If CType(Me.Caller.SolutionClient, SolutionClient).ReportServers.Count > 0 Then
      For Each mvarServer In CType(Me.Caller.SolutionClient, SolutionClient).ReportServers
        AddServer(mvarNode, mvarServer)
      Next
    End If

    mvarNode.Expand()

    Me.TreeViewControl.Nodes.Add(mvarNode)
    Me.TreeViewControl.EndUpdate()

  End Sub

  ''' <summary>
  ''' Server nodes start collapsed with a placeholder child, which puts off connecting until the
  ''' user expands the node.
  ''' </summary>
  Private Sub AddServer(ByRef MyRootNode As System.Windows.Forms.TreeNode, ByRef MyServer As ReportServer)
    Dim mvarNewNode As System.Windows.Forms.TreeNode

    mvarNewNode = New System.Windows.Forms.TreeNode(MyServer.Name)
    mvarNewNode.ImageIndex = 108
    mvarNewNode.SelectedImageIndex = 108
    mvarNewNode.Tag = MyServer

    mvarNewNode.Nodes.Add(New System.Windows.Forms.TreeNode(DUMMY_NODE_CAPTION))
    mvarNewNode.Collapse()
    MyRootNode.Nodes.Add(mvarNewNode)

  End Sub

  ''' <summary>
  ''' Used only for a folder just created under an already loaded parent. It gets no placeholder
  ''' child, so it shows no expand glyph.
  ''' </summary>
  Private Sub AddFolder(ByRef MyRootNode As System.Windows.Forms.TreeNode, ByRef MyFolder As Folder)
    Dim mvarNewNode As System.Windows.Forms.TreeNode

    mvarNewNode = New System.Windows.Forms.TreeNode(MyFolder.Name)
    mvarNewNode.ImageIndex = 9
    mvarNewNode.SelectedImageIndex = 10
    mvarNewNode.Tag = MyFolder
    MyRootNode.Nodes.Add(mvarNewNode)

  End Sub

  ''' <summary>
  ''' Adds one node, with a placeholder child, for each Folder in the parent Tag's CatalogItems;
  ''' items that are not folders are skipped. Callers clear the placeholder first, so existing
  ''' children are not duplicated.
  ''' </summary>
  Private Sub AddFolders(ByVal MyParentNode As System.Windows.Forms.TreeNode)
    Dim mvarCatalogItem As Object
    Dim mvarFolderChildNode As System.Windows.Forms.TreeNode
    Dim mvarFolderNode As System.Windows.Forms.TreeNode
    Dim mvarReportServer As ReportServer
    Dim mvarCredentials As System.Net.ICredentials
    Dim mvarErrorInfo As ApplicationError
    Dim mvarFolder As Folder

    If MyParentNode.Tag Is Nothing Then Exit Sub

    ' If an exception escapes, this cursor is not reset here; the Catch in BeforeExpand restores
    ' it.
    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

    Select Case True
      Case MyParentNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportServer)
        mvarReportServer = CType(MyParentNode.Tag, ReportServer)

        ' On first expand, connects with Nothing for credentials.
        If Not mvarReportServer.IsConnected Then
          mvarErrorInfo = Nothing
          mvarCredentials = Nothing
          mvarReportServer.Connect(mvarCredentials, mvarErrorInfo)

          ' On a failed connect with error info, the placeholder is put back so a later expand
          ' tries again. If the connect fails without error info, nothing is added and the node
          ' stays empty.
          If Not mvarReportServer.IsConnected AndAlso Not (mvarErrorInfo Is Nothing) Then
            MessageBox.Show(mvarErrorInfo.Description, mvarErrorInfo.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
            mvarFolderChildNode = New System.Windows.Forms.TreeNode(DUMMY_NODE_CAPTION)
            MyParentNode.Nodes.Add(mvarFolderChildNode)
            Exit Select
          End If
        End If

        ' At server level, folder nodes use image 9 for both normal and selected, while nested
        ' folders switch to 10 when selected.
        If mvarReportServer.IsConnected AndAlso mvarReportServer.CatalogItems.Count > 0 Then
          For Each mvarCatalogItem In mvarReportServer.CatalogItems
            mvarFolderNode = Nothing

            If mvarCatalogItem.GetType Is GetType(Folder) Then
              mvarFolderNode = New System.Windows.Forms.TreeNode(CType(mvarCatalogItem, Folder).Name)
              mvarFolderNode.ImageIndex = 9
              mvarFolderNode.SelectedImageIndex = 9
              mvarFolderNode.Tag = mvarCatalogItem
              MyParentNode.Nodes.Add(mvarFolderNode)

              mvarFolderChildNode = New System.Windows.Forms.TreeNode(DUMMY_NODE_CAPTION)
              mvarFolderNode.Nodes.Add(mvarFolderChildNode)
            End If
          Next

          If MyParentNode.Nodes.Count > 0 Then MyParentNode.Expand()
        End If

      Case MyParentNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Folder)
        mvarFolder = CType(MyParentNode.Tag, Folder)

        ' A folder whose CatalogItems is Nothing is treated as having no children, and no
        ' connection check is made at this level.
        If Not (mvarFolder.CatalogItems Is Nothing) AndAlso mvarFolder.CatalogItems.Count > 0 Then
          For Each mvarCatalogItem In mvarFolder.CatalogItems
            If mvarCatalogItem.GetType Is GetType(Folder) Then
              mvarFolderNode = New System.Windows.Forms.TreeNode(CType(mvarCatalogItem, Folder).Name)
              mvarFolderNode.ImageIndex = 9
              mvarFolderNode.SelectedImageIndex = 10
              mvarFolderNode.Tag = mvarCatalogItem
              MyParentNode.Nodes.Add(mvarFolderNode)

              mvarFolderChildNode = New System.Windows.Forms.TreeNode(DUMMY_NODE_CAPTION)
              mvarFolderNode.Nodes.Add(mvarFolderChildNode)
            End If
          Next
        End If
    End Select

    Me.Cursor = System.Windows.Forms.Cursors.Default

  End Sub

  Private Sub UpdateButtonStatus()
    ' Purpose : Update button status dependent upon folder selected within tree view

  End Sub
#End Region

#Region " Tree View Event Procesing "

  ''' <summary>
  ''' GetNodeAt matches the whole row, but the Bounds check accepts only points over the node's
  ''' label. A click in the indent, or to the right of the text, returns Nothing.
  ''' </summary>
  Private Function NodeHitTest(ByVal x As Integer, ByVal y As Integer) As System.Windows.Forms.TreeNode
    ' Purpose : Perform hit test

    Dim retval As Boolean
    Dim mvarNode As System.Windows.Forms.TreeNode
    Dim mvarRect As Rectangle
    Dim mvarClickPoint As Point

    ' Return the node at the current point if there is one...
    mvarNode = Me.TreeViewControl.GetNodeAt(x, y)

    ' See if point is within the item bounds...
    If Not (mvarNode Is Nothing) Then
      mvarClickPoint = New Point
      mvarClickPoint.X = x
      mvarClickPoint.Y = y
      mvarRect = mvarNode.Bounds

      retval = mvarRect.Contains(mvarClickPoint)
      If Not retval Then
        NodeHitTest = Nothing
      Else
        NodeHitTest = mvarNode
      End If

    Else
      NodeHitTest = Nothing
    End If

  End Function

  Private Sub OnTreeViewControlMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewControl.MouseDown
    ' Purpose : Handle mouse click within treeview

    Dim mvarNode As System.Windows.Forms.TreeNode

    ' Both buttons are disabled and the selection cleared first, so a missed click leaves nothing
    ' selected.
    Me.ButtonFolder.Enabled = False
    Me.ButtonOK.Enabled = False
    mvarSelectedNode = Nothing

    ' Select the item on which our mouse currently has focus
    mvarNode = NodeHitTest(e.X, e.Y)

    If mvarNode Is Nothing Then Exit Sub
    If mvarNode.Tag Is Nothing Then Exit Sub

    ' Select the node
    Me.TreeViewControl.SelectedNode = mvarNode
    mvarSelectedNode = mvarNode

    ' Enable menu options depending on selection
    Select Case True
      ' The servers collection is selectable but leaves both buttons disabled.
      Case mvarSelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportServers)

      Case mvarSelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportServer)
        ' A server enables the buttons only once it is connected, which happens after it has been
        ' expanded successfully.
        Me.ButtonFolder.Enabled = CType(mvarSelectedNode.Tag, ReportServer).IsConnected
        Me.ButtonOK.Enabled = CType(mvarSelectedNode.Tag, ReportServer).IsConnected

      Case mvarSelectedNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Folder)
        Me.ButtonFolder.Enabled = True
        Me.ButtonOK.Enabled = True
    End Select

  End Sub
  Private Sub OnTreeViewBeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeViewControl.BeforeExpand
    Dim mvarNode As System.Windows.Forms.TreeNode

    mvarNode = CType(e.Node, System.Windows.Forms.TreeNode)
    If mvarNode Is Nothing Then Exit Sub

    ' Acts only when the node's sole child is the placeholder, which is the first expand or a
    ' retry after a failed connect.
    If Not (mvarNode.GetNodeCount(False) = 1) Or Not (mvarNode.Nodes.Item(0).Text = DUMMY_NODE_CAPTION) Then Exit Sub

    ' The placeholder is removed before loading. If AddFolders throws, the cursor is reset and the
    ' node may be left with no children.
    mvarNode.Nodes.Clear()
    Try
      Me.AddFolders(mvarNode)
    Catch e1 As Exception
      Me.Cursor = System.Windows.Forms.Cursors.Default
      MessageBox.Show(e1.Message, e1.Source)
    End Try

  End Sub
  Private Sub OnTreeViewAfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewControl.AfterExpand
    Dim mvarNode As System.Windows.Forms.TreeNode

    mvarNode = CType(e.Node, System.Windows.Forms.TreeNode)
    mvarNode = CType(e.Node, System.Windows.Forms.TreeNode)
    If mvarNode Is Nothing Then Exit Sub

    ' A node that still holds only the placeholder after expanding, for example after a failed
    ' connect, is collapsed again so the user can retry.
    If mvarNode.GetNodeCount(False) = 1 AndAlso mvarNode.Nodes.Item(0).Text = DUMMY_NODE_CAPTION Then
      mvarNode.Collapse()
    End If

  End Sub
#End Region

#Region " Public Property "
  Public ReadOnly Property Caller() As IPowerPanel
    Get
      Caller = mvarCaller
    End Get
  End Property
  Public ReadOnly Property DialogOk() As Boolean
    Get
      DialogOk = mvarDialogOk
    End Get
  End Property

  ''' <summary>
  ''' Returns the selected node's Tag, which is the servers collection, a ReportServer or a Folder,
  ''' or Nothing when no node is selected.
  ''' </summary>
  Public ReadOnly Property SelectedItem As Object
    Get
      If mvarSelectedNode Is Nothing Then Return Nothing
      If mvarSelectedNode.Tag Is Nothing Then Return Nothing
      Return mvarSelectedNode.Tag
    End Get
  End Property

#End Region

End Class
