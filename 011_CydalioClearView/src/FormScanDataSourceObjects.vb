' Shows which report panels in a solution use a chosen OLAP data source, and lets the user accept
' that result. The constructor seeds the server, database and cube boxes from the data source it
' is given, and Find can swap in another one picked through DialogSelectDataSource. Scan rebuilds
' the tree from the solution's Reports folder; folder nodes get a placeholder child and are filled
' in BeforeExpand, so expanding the tree runs AddFolders, AddFiles and
' InitialiseSolutionFileObjects. Matching panels are bolded, checked and counted. The form is
' hidden rather than closed, so the caller can read DialogOk afterwards.
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.DirectoryServices
Imports System.Runtime.InteropServices
Imports Cydalio.Common
Imports Cydalio.Common.Base
Imports Cydalio.Common.DirectoryServicesManager
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Exceptions
Imports Cydalio.Common.FileManager
Imports Cydalio.Common.LibraryServicesManager
Imports Cydalio.Common.RegistryManager
Imports Cydalio.OlapServer
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls

Public Class FormScanDataSourceObjects
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISuperToolTip, ILicense

#Region "Declares"
    ''' <summary>
    ''' Starts True so the text assignments made while constructing do not run UpdateButtonStatus.
    ''' Scan sets it True again while the tree is rebuilt.
    ''' </summary>
    Private mvarFirstPass As Boolean = True
    Private mvarDialogOk As Boolean
    ''' <summary>
    ''' Set by CheckNodeSelected once any checked node tagged with a ReportPanelType exists; it is
    ''' one of the two conditions for enabling OK.
    ''' </summary>
    Private mvarNodeSelected As Boolean
    Private mvarSolution As Solution
    ''' <summary>
    ''' The data source being searched for. Panels match when their DataSourceID equals this
    ''' object's DataSourceID.
    ''' </summary>
    Private mvarFindDataSource As DataSource
    ''' <summary>
    ''' Number of matching panels found by the current scan; reset to zero at the start of each
    ''' scan.
    ''' </summary>
    Private mvarCount As Integer
    ''' <summary>
    ''' Created on first use and shared by every matching node, then disposed in OnFormDisposed.
    ''' </summary>
    Private mvarBoldFont As Font

    Dim mvarCaller As IPowerPanel
#End Region

#Region "Constructors"
    ''' <summary>
    ''' MyDataSource must not be Nothing and must reach a DataSourceClient with a Solution, because
    ''' both are dereferenced below without checks.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel,
                   ByVal MyDataSource As DataSource)
        ' A failure while loading a resource string is swallowed, so the remaining setup still
        ' runs.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.mvarCaller = MyCaller

        'Add any initialization after the InitializeComponent() call.
        Try
            'Buttons
            Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL

            'Labels
            Me.lblServer.Text = My.Resources.PowerPanels.ELEMENT_SERVER
            Me.lblDatabase.Text = My.Resources.PowerPanels.ELEMENT_DATABASE
            Me.lblCube.Text = My.Resources.PowerPanels.ELEMENT_CUBE

            Me.ButtonFindConnection.Text = My.Resources.PowerPanels.ELEMENT_FIND
            Me.ButtonScan.Text = My.Resources.PowerPanels.ELEMENT_SCAN

            'Groups
            Me.GroupSelected.Text = My.Resources.PowerPanels.ELEMENT_SELECT_DATA_SOURCE
            Me.GroupScan.Text = My.Resources.PowerPanels.DESCRIPTION_SCAN_SELECTED_DATASOURCE

            'Caption
            Me.Text = My.Resources.PowerPanels.ELEMENT_SCAN

        Catch ex As Exception

        End Try

        Me.KeyPreview = True

        Me.VisualStyle = PPCommonRoutines.FormSkin(Me.mvarCaller.ColorSchema)

        Me.tvLocation.ImageList = Me.mvarCaller.ImageList16

        AddHandler Me.tvLocation.AfterExpand, AddressOf SolutionSource_AfterExpand
        AddHandler Me.tvLocation.BeforeExpand, AddressOf SolutionSource_BeforeExpand

        ' The solution searched by Scan is the one that owns the initial data source; choosing
        ' another data source with Find does not change it.
        Me.mvarFindDataSource = MyDataSource

        Me.mvarSolution = CType(Me.mvarFindDataSource.DataSourceClient.Solution, Solution)

        Me.TextBoxFindServer.Text = Me.mvarFindDataSource.ServerName
        Me.TextBoxFindDatabase.Text = Me.mvarFindDataSource.DatabaseName
        Me.TextBoxFindCube.Text = Me.mvarFindDataSource.CubeName

        ' Button state is computed once here, after the text boxes are filled, instead of once per
        ' text change.
        Me.mvarFirstPass = False

        Me.UpdateButtonStatus()

    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property Caller As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    ''' <summary>
    ''' Exposes the inner TreeView of HsTreeView, on which every node operation in this form works.
    ''' </summary>
    Public ReadOnly Property tvLocation As TreeView
        Get
            Return CType(Me.HsTreeView.TreeView, TreeView)
        End Get
    End Property

    Public Overridable ReadOnly Property DialogOk As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property Solution As Solution
        Get
            Return mvarSolution
        End Get
    End Property
#End Region

#Region "Core Events"

#Region "MS SQL Windows"
    ''' <summary>
    ''' Recomputes button state on each edit, except while mvarFirstPass is set.
    ''' </summary>
    Private Sub OnTextBoxTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.mvarFirstPass Then
            Exit Sub
        End If

        Me.UpdateButtonStatus()
    End Sub

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        Me.mvarDialogOk = False

        ' Hiding rather than closing ends the modal display but keeps the form alive, so DialogOk
        ' and Solution can still be read.
        Me.Hide()

    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.mvarDialogOk = True

        Me.Hide()

    End Sub

    Private Sub OnButtonFindConnection(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonFindConnection.Click
        Dim DataSource As DataSource = Nothing
        Dim DataSourceClient As DataSourceClient
        Dim DialogSelectDataSource As DialogSelectDataSource

        ' Without a solution or a data-source client there is nothing to pick from, so the click
        ' does nothing.
        If Me.Solution Is Nothing Then
            Exit Sub
        End If

        DataSourceClient = CType(Me.Solution.DataSourceClient, DataSourceClient)

        If DataSourceClient Is Nothing Then
            Exit Sub
        End If

        ' The picker gets this form's image list and colour scheme, and the literal "MSOLAP"
        ' exactly as written.
        DialogSelectDataSource = New DialogSelectDataSource(DataSourceClient, CType(Me.Caller.ImageList16, ImageList), "MSOLAP", Me.Caller.ColorSchema, Me)

        Try
            DialogSelectDataSource.ShowToolTips = Me.ShowToolTips

            DialogSelectDataSource.ShowDialog(Me)

            ' The current data source is replaced only when the user accepts and a data source is
            ' actually returned. The Finally block disposes the picker whether or not ShowDialog
            ' throws.
            If DialogSelectDataSource.DialogOk AndAlso DialogSelectDataSource.DataSource IsNot Nothing Then
                DataSource = CType(DialogSelectDataSource.DataSource, DataSource)
            End If
        Finally
            If Not DialogSelectDataSource Is Nothing Then
                DialogSelectDataSource.Dispose()
            End If
        End Try

        If DataSource Is Nothing Then
            Exit Sub
        End If

        ' The boxes are refreshed, but the tree is not; its bold and checked marks still reflect
        ' the previous data source until Scan is pressed again.
        Me.mvarFindDataSource = DataSource

        Me.TextBoxFindServer.Text = Me.mvarFindDataSource.ServerName
        Me.TextBoxFindDatabase.Text = Me.mvarFindDataSource.DatabaseName
        Me.TextBoxFindCube.Text = Me.mvarFindDataSource.CubeName

    End Sub

    Private Sub OnButtonScan(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonScan.Click
        Dim mySolutionNode As TreeNode

        If Me.Solution Is Nothing Then
            Exit Sub
        End If

        Me.RLFoundObjects.Text = "0 object(s) found"

        Me.mvarCount = 0

        ' Suppresses button updates from text changes while the tree is rebuilt, so the state is
        ' computed once at the end.
        Me.mvarFirstPass = True

        Me.tvLocation.Nodes.Clear()

        ' BeginUpdate stops the tree from redrawing while nodes are added; it is paired with
        ' EndUpdate below.
        Me.tvLocation.BeginUpdate()

        mySolutionNode = Me.tvLocation.Nodes.Add(Me.Solution.DisplayName)

        With mySolutionNode
            .ImageIndex = 23
            .SelectedImageIndex = 23
            .Tag = Me.Solution
        End With

        AddReports(Me.Solution, mySolutionNode)

        ' Expanding every node fires BeforeExpand on each node that holds only a placeholder,
        ' which loads the real folders, files and panels. mvarCount is therefore complete only
        ' after this call. For example, two matching panels across any number of files give "2
        ' object(s) found".
        Me.tvLocation.ExpandAll()

        Me.tvLocation.EndUpdate()

        Me.mvarFirstPass = False

        If Me.mvarCount > 0 Then

            Me.RLFoundObjects.Text = Me.mvarCount.ToString & " object(s) found"

        End If

        ' Walks the fully loaded tree to decide whether any checked panel node exists, before
        ' enabling buttons.
        Me.CheckNodeSelected(Me.tvLocation.Nodes)

        Me.UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' Adds only the solution's Reports folder, with a placeholder child so its contents load on
    ''' first expand. If Reports is Nothing, the solution node stays empty.
    ''' </summary>
    Private Sub AddReports(ByVal MySolution As Solution, ByVal MySolutionNode As TreeNode)
        Dim myFolder As SolutionFolder
        Dim myTreeNode As TreeNode
        Dim Expand As Boolean

        myFolder = CType(MySolution.Reports, SolutionFolder)

        Expand = Not myFolder Is Nothing

        If Expand Then
            myTreeNode = New TreeNode(myFolder.DisplayName)

            With myTreeNode
                .ImageIndex = 9
                .SelectedImageIndex = 9
                .Tag = myFolder
            End With

            myTreeNode.Nodes.Add(New TreeNode("_node_Dummy_"))

            MySolutionNode.Nodes.Add(myTreeNode)
        End If
    End Sub

    ''' <summary>
    ''' The type tests use exact types, so a Tag whose type derives from Solution or SolutionFolder
    ''' adds nothing. Invalid folders are skipped, and each added folder gets its own placeholder
    ''' for lazy loading.
    ''' </summary>
    Private Sub AddFolders(ByVal MyParentNode As TreeNode)
        Dim myFolders As SolutionFolders
        Dim myFolder As SolutionFolder
        Dim myTreeNode As TreeNode

        If MyParentNode.Tag Is Nothing Then
            Exit Sub
        End If

        myFolders = Nothing

        Select Case True
            Case MyParentNode.Tag.GetType Is GetType(Solution)
                myFolders = New SolutionFolders
                myFolders.Add(CType(CType(MyParentNode.Tag, Solution).Reports, SolutionFolder))

            Case MyParentNode.Tag.GetType Is GetType(SolutionFolder)
                myFolders = CType(CType(MyParentNode.Tag, SolutionFolder).SolutionFolders, SolutionFolders)

        End Select

        If myFolders Is Nothing OrElse myFolders.Count <= 0 Then

            Exit Sub
        End If

        For Each myFolder In myFolders
            If myFolder.IsValid Then
                myTreeNode = New TreeNode(myFolder.DisplayName)

                With myTreeNode
                    .ImageIndex = 9
                    .SelectedImageIndex = 9
                    .Tag = myFolder
                End With

                myTreeNode.Nodes.Add(New TreeNode("_node_Dummy_"))

                MyParentNode.Nodes.Add(myTreeNode)
            End If
        Next myFolder
    End Sub

    ''' <summary>
    ''' Only SolutionFolder tags have files. Each valid file's panels are added at once instead of
    ''' lazily, so file nodes get no placeholder child.
    ''' </summary>
    Private Sub AddFiles(ByVal MyParentNode As TreeNode)
        Dim mySolutionFiles As SolutionFiles
        Dim mySolutionFile As SolutionFile
        Dim myTreeNode As TreeNode

        If MyParentNode.Tag Is Nothing Then
            Exit Sub
        End If

        mySolutionFiles = Nothing

        If MyParentNode.Tag.GetType Is GetType(SolutionFolder) Then
            mySolutionFiles = CType(CType(MyParentNode.Tag, SolutionFolder).SolutionFiles, SolutionFiles)
        End If

        If mySolutionFiles Is Nothing OrElse mySolutionFiles.Count <= 0 Then

            Exit Sub
        End If

        For Each mySolutionFile In mySolutionFiles
            If mySolutionFile.IsValid Then

                myTreeNode = New TreeNode(mySolutionFile.Name)

                With myTreeNode
                    .ImageIndex = 36
                    .SelectedImageIndex = 36
                    .Tag = mySolutionFile
                End With

                MyParentNode.Nodes.Add(myTreeNode)

                InitialiseSolutionFileObjects(myTreeNode, mySolutionFile)

            End If
        Next mySolutionFile
    End Sub

    ''' <summary>
    ''' Walks sheet types, then group types, then panel types, and adds one node per panel type
    ''' whose Tag is not Nothing. Any exception ends the walk but keeps the nodes already added and
    ''' the count already made.
    ''' </summary>
    Private Sub InitialiseSolutionFileObjects(ByVal MyParentNode As TreeNode,
                                                      ByVal MySolutionFile As SolutionFile)
        Dim mySheetTypes As ReportSheetTypes
        Dim mySheetType As ReportSheetType
        Dim myGroupTypes As ReportGroupTypes
        Dim myGroupType As ReportGroupType
        Dim myPanelTypes As ReportPanelTypes
        Dim myPanelType As ReportPanelType
        Dim myPanelTreeNode As TreeNode
        Dim myReportPanel As ReportPanel
        Dim Found As Boolean

        Try

            mySheetTypes = CType(MySolutionFile.ReportSheetTypes, ReportSheetTypes)

            For Each mySheetType In mySheetTypes
                myGroupTypes = mySheetType.ReportGroupTypes
                For Each myGroupType In myGroupTypes
                    myPanelTypes = myGroupType.ReportPanelTypes
                    If Not myPanelTypes Is Nothing AndAlso myPanelTypes.Count > 0 Then
                        For Each myPanelType In myPanelTypes

                            If myPanelType.Tag Is Nothing = False Then
                                myPanelTreeNode = New TreeNode(myPanelType.Text, 36, 36)

                                ' Only panels tagged with a ReportPanel get the panel type as
                                ' their node Tag. Other panels are still shown, but
                                ' CheckNodeSelected cannot count them.
                                If myPanelType.Tag Is Nothing = False AndAlso myPanelType.Tag.GetType Is GetType(ReportPanel) Then
                                    myReportPanel = CType(myPanelType.Tag, ReportPanel)

                                    myPanelTreeNode.Tag = myPanelType

                                    If myReportPanel.DataSource Is Nothing = False Then
                                        ' Matching is by DataSourceID only, not by the server,
                                        ' database or cube text shown in the boxes.
                                        Found = CType(myReportPanel.DataSource, DataSource).DataSourceID.Equals(Me.mvarFindDataSource.DataSourceID)

                                        If Found Then
                                            If Me.mvarBoldFont Is Nothing Then
                                                Me.mvarBoldFont = New Font(Me.tvLocation.Font, FontStyle.Bold)
                                            End If
                                            myPanelTreeNode.NodeFont = Me.mvarBoldFont

                                            myPanelTreeNode.Checked = True

                                            Me.mvarCount = Me.mvarCount + 1
                                        End If
                                    End If
                                End If

                                MyParentNode.Nodes.Add(myPanelTreeNode)
                            End If
                        Next myPanelType
                    End If
                Next myGroupType
            Next mySheetType

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Scan needs all three boxes to be non-blank after trimming. OK needs a selected panel and a
    ''' non-blank server.
    ''' </summary>
    Private Sub UpdateButtonStatus()
        Dim Result As Boolean

        Me.ButtonScan.Enabled = False

        Result = Me.TextBoxFindServer.Text.Trim.Length > 0
        Result = Result OrElse Me.TextBoxFindDatabase.Text.Trim.Length > 0
        Result = Result OrElse Me.TextBoxFindCube.Text.Trim.Length > 0

        ' From here on, Result is True exactly when the server text is non-blank; the following
        ' checks can only keep it True. For example, server "srv" with an empty cube disables Scan
        ' but can still enable OK.
        Result = False

        If Me.TextBoxFindServer.Text.Trim.Length > 0 Then
            Result = True
        Else
            Result = False
        End If

        If Result AndAlso Me.TextBoxFindDatabase.Text.Trim.Length > 0 Then
            Result = True
        End If

        If Result AndAlso Me.TextBoxFindCube.Text.Trim.Length > 0 Then
            Result = True
        End If

        Me.ButtonScan.Enabled = Me.TextBoxFindServer.Text.Trim.Length > 0 AndAlso Me.TextBoxFindDatabase.Text.Trim.Length > 0 AndAlso Me.TextBoxFindCube.Text.Trim.Length > 0

        Me.ButtonOK.Enabled = Me.mvarNodeSelected AndAlso Result

    End Sub

    ''' <summary>
    ''' Enter accepts only while OK is enabled, Escape cancels, and F1 goes to the help handler.
    ''' Each calls the button handler directly with a Nothing sender.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim MyKey As Keys = e.KeyCode

        If MyKey = Keys.Enter Then
            If Not Me.ButtonOK.Enabled Then
                Exit Sub
            End If

            Me.OnButtonOkClick(Nothing, EventArgs.Empty)

        ElseIf MyKey = Keys.Escape Then
            Me.OnButtonCancelClick(Nothing, EventArgs.Empty)

        ElseIf MyKey = Keys.F1 Then
            Me.OnButtonHelpClick(Nothing, EventArgs.Empty)

        End If
    End Sub
#End Region

#End Region

#Region "FAB Events"
    Private Sub SolutionSource_AfterExpand(ByVal sender As Object,
                                                    ByVal e As System.Windows.Forms.TreeViewEventArgs)
        Dim MyTreeNode As TreeNode = CType(e.Node, TreeNode)

        MyTreeNode = CType(e.Node, TreeNode)

        If MyTreeNode Is Nothing Then
            Exit Sub
        End If

        ' Collapses a node whose only child is still the placeholder, so it does not stay open
        ' showing that placeholder.
        If MyTreeNode.GetNodeCount(False) = 1 AndAlso CStr(MyTreeNode.Nodes(0).Text).Equals("_node_Dummy_") Then

            MyTreeNode.Collapse()
        End If
    End Sub

    Private Sub SolutionSource_BeforeExpand(ByVal sender As Object,
                                                    ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
        Dim MyTreeNode As TreeNode = CType(e.Node, TreeNode)

        If MyTreeNode Is Nothing Then
            Exit Sub
        End If

        ' Loads a node only while its single child is the placeholder. Nodes already loaded, or
        ' holding real children such as the solution node, are left alone. Clearing the
        ' placeholder first means a node with no folders or files ends up with no children.
        If Not MyTreeNode.GetNodeCount(False) = 1 Or Not MyTreeNode.Nodes(0).Text = "_node_Dummy_" Then
            Exit Sub
        End If

        MyTreeNode.Nodes.Clear()

        AddFolders(e.Node)

        AddFiles(e.Node)

    End Sub

    ''' <summary>
    ''' Recursive depth-first walk over every node. It only ever sets mvarNodeSelected to True and
    ''' never clears it.
    ''' </summary>
    Private Sub CheckNodeSelected(ByVal MyNodes As TreeNodeCollection)
        Dim myNode As TreeNode

        For Each myNode In MyNodes

            If myNode.Checked AndAlso myNode.Tag IsNot Nothing Then
                If myNode.Tag.GetType Is GetType(ReportPanelType) Then
                    mvarNodeSelected = True
                End If
            End If

            If myNode.Nodes.Count > 0 Then
                CheckNodeSelected(myNode.Nodes)
            End If

        Next myNode
    End Sub

    Private Sub MainInputPanel_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainInputPanel.Resize
        Try

            With Me.MainInputPanel
                ' The tree and text boxes grow only above the designed minimum size, keeping fixed
                ' margins. For example, a panel width of 600 gives the tree 503 and each text box
                ' 448, and a height of 500 gives the tree 373. Below the thresholds, sizes are
                ' left unchanged.
                If .Height > 402 Then
                    Me.HsTreeView.Height = Me.MainInputPanel.Height - 127
                End If

                If .Width > 492 Then
                    Me.HsTreeView.Width = Me.MainInputPanel.Width - 97
                    Me.TextBoxFindServer.Width = Me.MainInputPanel.Width - 152
                    Me.TextBoxFindDatabase.Width = Me.MainInputPanel.Width - 152
                    Me.TextBoxFindCube.Width = Me.MainInputPanel.Width - 152
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OnFormDisposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If Me.mvarBoldFont IsNot Nothing Then
            Me.mvarBoldFont.Dispose()
            Me.mvarBoldFont = Nothing
        End If
    End Sub
#End Region

#Region "ISuperTooltip"
    ''' <summary>
    ''' Reads the setting from the caller, so Caller must implement ISuperToolTip or the cast
    ''' throws. Values assigned through the setter are ignored.
    ''' </summary>
    Public Overridable Property ShowToolTips As Boolean Implements ISuperToolTip.ShowToolTips
        Get
            Return CType(Me.Caller, ISuperToolTip).ShowToolTips
        End Get
        Set(value As Boolean)

        End Set
    End Property

    Public Overridable ReadOnly Property C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            ' Uses the caller's tooltip component instead of owning one.
            Return CType(CType(Me.Caller, ISuperToolTip).C1SuperTooltip, C1.Win.C1SuperTooltip.C1SuperTooltip)
        End Get
    End Property

#End Region

#Region "ILicense"
    Public Overridable ReadOnly Property License As Constants.LicenseEnum Implements ILicense.License
        Get
            ' Reports the caller's license, so Caller must also implement ILicense.
            Return CType(Me.Caller, ILicense).License
        End Get
    End Property
#End Region


End Class
