' Code-behind for a form that switches the data source of report panels picked in a checkable
' tree. Tooltip and license settings come from the Caller form. When a node's check changes, the
' selection state is recomputed across the whole tree and the form's controls are re-enabled to
' match, unless mvarFirstPass is set. Branches load lazily: a lone "_node_Dummy_" child is swapped
' for real folders and files on first expansion. ChangeDataSource then walks the tree and applies
' mvarReplaceDataSource to each checked panel.
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Configuration
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Olap
Imports Cydalio.Win.Sql
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.ReportingServices
Imports Cydalio.Win.OLAP.Source.FlexGrid.Formatters
Imports PowerPanels

Partial Public Class FormChangeDataSource
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.ISuperToolTip, Cydalio.Common.ILicense

#Region " ISuperToolTip Code "

    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Get
            ' Always forwards to the Caller form, so this form shows the same tooltip component as
            ' its owner.
            Return Me.Caller.C1SuperTooltip
        End Get
    End Property

    Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            ' Reads the Caller's setting; the setter discards any value, so the flag can only
            ' change on the Caller.
            Return Me.Caller.ShowToolTips
        End Get
        Set(ByVal Value As Boolean)
            '** Ignore **
        End Set
    End Property

#End Region

#Region " ILicense Code "

    Public ReadOnly Property License() As Cydalio.Common.Constants.LicenseEnum Implements Cydalio.Common.ILicense.License
        Get
            Return Me.Caller.License
        End Get
    End Property

#End Region

#Region " Private Drag & Drop Code "

    ''' <summary>
    ''' Depth-first walk that changes a node only if it is checked, its Tag is exactly a
    ''' ReportPanelType (subclasses fail the GetType test) and that type's Tag is a ReportPanel.
    ''' Children are visited even when their parent is unchecked.
    ''' </summary>
    Private Sub ChangeDataSource(ByVal MyNodes As TreeNodeCollection)
        Dim ThisTreeNode As TreeNode
        Dim ThisReportPanelType As ReportPanelType
        Dim ThisReportPanel As ReportPanel

        For Each ThisTreeNode In MyNodes
            If ThisTreeNode.Checked AndAlso Not ThisTreeNode.Tag Is Nothing Then
                If ThisTreeNode.Tag.GetType() Is GetType(ReportPanelType) Then
                    ThisReportPanelType = CType(ThisTreeNode.Tag, ReportPanelType)
                    If Not ThisReportPanelType.Tag Is Nothing AndAlso ThisReportPanelType.Tag.GetType() Is GetType(ReportPanel) Then
                        ThisReportPanel = CType(ThisReportPanelType.Tag, ReportPanel)
                        ThisReportPanel.ChangeDataSource(mvarReplaceDataSource)
                    End If
                End If
            End If

            If ThisTreeNode.Nodes.Count > 0 Then
                ChangeDataSource(ThisTreeNode.Nodes)
            End If
        Next

    End Sub

#End Region

#Region " Event Procedures "




    Private Sub tvLocation_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        Dim CanHelp As Boolean

        ' Check changes made while mvarFirstPass is set are ignored, so no selection state is
        ' computed for them.
        If mvarFirstPass Then
            Exit Sub
        End If

        ' Cleared before the tree is walked, so an empty tree leaves the flag False.
        mvarNodeSelected = False

        CanHelp = (HsTreeView.TreeView.Nodes.Count > 0)
        If CanHelp Then
            CheckNodeSelected(HsTreeView.TreeView.Nodes)
        End If

        Call EnableControls()
    End Sub



    ''' <summary>
    ''' Unchecks every ancestor but not the node itself. Each change raises AfterCheck again, and
    ''' any exception on the way is swallowed.
    ''' </summary>
    Private Sub UnCheckParentNodes(ByVal ParentNode As TreeNode)
        Dim NodeChecked As TreeNode

        Try
            NodeChecked = ParentNode.Parent

            Do While Not (NodeChecked Is Nothing)
                NodeChecked.Checked = False
                NodeChecked = NodeChecked.Parent
            Loop

        Catch ex As System.Exception

        End Try

    End Sub

    ''' <summary>
    ''' Gives every descendant at any depth the same check state as nodeChecked.
    ''' </summary>
    Private Sub CheckAllChildNodes(ByVal MyTreeNode As TreeNode, ByVal nodeChecked As Boolean)
        Dim MyNode As TreeNode
        Dim HasNodes As Boolean

        For Each MyNode In MyTreeNode.Nodes

            MyNode.Checked = nodeChecked

            HasNodes = MyNode.Nodes.Count > 0

            If HasNodes Then
                CheckAllChildNodes(MyNode, nodeChecked)
            End If
        Next
    End Sub

    Private Sub SolutionSource_AfterExpand(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        Dim MyTreeNode As TreeNode

        MyTreeNode = e.Node

        If MyTreeNode Is Nothing Then
            '** Ignore **
        ElseIf MyTreeNode.GetNodeCount(False) = 1 AndAlso String.Equals(MyTreeNode.Nodes(0).Text, "_node_Dummy_") Then
            MyTreeNode.Collapse()
        End If
    End Sub

    Private Sub SolutionSource_BeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs)
        Dim MyTreeNode As TreeNode

        MyTreeNode = e.Node

        If MyTreeNode Is Nothing Then
            Exit Sub
        End If

        ' A lone "_node_Dummy_" child marks a branch whose children are not loaded yet; it is
        ' removed and the node's folders and report files are filled in.
        If MyTreeNode.GetNodeCount(False) <> 1 Or MyTreeNode.Nodes(0).Text <> "_node_Dummy_" Then
            '** Ignore **
        Else
            ' The placeholder is removed before loading, so it never sits beside the real
            ' children.
            MyTreeNode.Nodes.Clear()
            AddFolders(e.Node)
            AddFiles(e.Node)
            Call UnCheckParentNodes(e.Node)
        End If

    End Sub

#End Region

End Class
