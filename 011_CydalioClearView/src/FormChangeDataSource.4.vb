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
            Return C1ClearView1.C1SuperTooltip
        End Get
    End Property

    Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            Return C1ClearView1.ShowToolTips
        End Get
        Set(ByVal Value As Boolean)
            '** Ignore **
        End Set
    End Property

#End Region

#Region " ILicense Code "

    Public ReadOnly Property License() As Cydalio.Common.Constants.LicenseEnum Implements Cydalio.Common.ILicense.License
        Get
            Return C1ClearView1.License
        End Get
    End Property

#End Region

#Region " Private Drag & Drop Code "

    Private Sub ChangeDataSource(ByVal MyNodes As TreeNodeCollection)
        Dim ThisTreeNode As TreeNode
        Dim ThisReportPanelType As ReportPanelType
        Dim ThisReportPanel As ReportPanel

        For Each ThisTreeNode In MyNodes
            If ThisTreeNode.Checked AndAlso Not ThisTreeNode.Tag Is Nothing Then
                If ThisTreeNode.Tag.GetType() Is GetType(ReportPanelType) Then
                    ThisReportPanelType = CType(ThisTreeNode.Tag, ReportPanelType)
                    ' Only panels whose type is exactly ReportPanel are repointed; a subclass
                    ' fails this GetType comparison and is skipped.
                    If Not ThisReportPanelType.Tag Is Nothing AndAlso ThisReportPanelType.Tag.GetType() Is GetType(ReportPanel) Then
                        ThisReportPanel = CType(ThisReportPanelType.Tag, ReportPanel)
                        ThisReportPanel.ChangeDataSource(mvarReplaceDataSource)
                    End If
                End If
            End If

            ' Recursion runs under unticked nodes as well, so a ticked panel deep in an
            ' unticked branch is still changed.
            If ThisTreeNode.Nodes.Count > 0 Then
                ChangeDataSource(ThisTreeNode.Nodes)
            End If
        Next

    End Sub

#End Region

#Region " Event Procedures "

    Private Sub OnTextBoxTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Call UpdateButtonStatus()
    End Sub

    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Return
                ' Return only acts when Create File is enabled, matching what a mouse click
                ' allows.
                If RoundedButtonCreateFile.Enabled Then
                    RoundedButtonCreateFile_Click(Nothing, EventArgs.Empty)
                End If
            Case Keys.Escape
                RoundedButtonClose_Click(Nothing, EventArgs.Empty)
            Case Keys.F1
                RoundedButtonHelp_Click(Nothing, EventArgs.Empty)
        End Select
    End Sub

    Private Sub UpdateButtonStatus()
        Dim CanOK As Boolean
        Dim CanHelp As Boolean

        Me.RoundedButtonOK.Enabled = False

        CanOK = (TextBoxAppends.Text.Trim.Length > 0) OrElse (TextBoxName.Text.Trim.Length > 0) OrElse (TextBoxExtension.Text.Trim.Length > 0) OrElse (TextBoxLocation.Text.Trim.Length > 0) OrElse (ComboBoxLocation.Text.Trim.Length > 0) OrElse (ComboBoxDirectory.Text.Trim.Length > 0)
        CanOK = False

        ' From here on, Create File needs non-blank Appends and Name, and the two later checks
        ' can only keep CanOK True once it is already True.
        CanHelp = (TextBoxAppends.Text.Trim.Length > 0) AndAlso (TextBoxName.Text.Trim.Length > 0)
        If CanHelp Then
            CanOK = True
        Else
            CanOK = False
        End If

        CanHelp = CanOK AndAlso (TextBoxExtension.Text.Trim.Length > 0) AndAlso (TextBoxLocation.Text.Trim.Length > 0)
        If CanHelp Then
            CanOK = True
        End If

        CanHelp = CanOK AndAlso (ComboBoxLocation.Text.Trim.Length > 0) AndAlso (ComboBoxDirectory.Text.Trim.Length > 0)
        If CanHelp Then
            CanOK = True
        End If

        ' OK depends only on Appends, Extension and the location combo, not on any tree tick.
        ' Text that is only whitespace counts as empty here.
        Me.RoundedButtonOK.Enabled = ((TextBoxAppends.Text.Trim.Length > 0) AndAlso (TextBoxExtension.Text.Trim.Length > 0) AndAlso (ComboBoxLocation.Text.Trim.Length > 0))
        Me.RoundedButtonCreateFile.Enabled = mvarNodeSelected AndAlso CanOK
    End Sub

    Private Sub tvLocation_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        Dim CanHelp As Boolean

        ' Skips the tree scan while mvarFirstPass is set.
        If mvarFirstPass Then
            Exit Sub
        End If

        ' Cleared before the scan, so unticking the last node disables Create File again.
        mvarNodeSelected = False

        CanHelp = (tvLocation.Nodes.Count > 0)
        If CanHelp Then
            CheckNodeSelected(tvLocation.Nodes)
        End If

        Call UpdateButtonStatus()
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
        ' removed and the node is recorded in tvExpandEvents so the real children can be
        ' filled in.
        If MyTreeNode.GetNodeCount(False) <> 1 Or MyTreeNode.Nodes(0).Text <> "_node_Dummy_" Then
            '** Ignore **
        Else
            MyTreeNode.Nodes.Clear()
            tvExpandEvents = e.Node
            ' Ancestors are unticked because the newly loaded children start out unticked.
            Call UnCheckParentNodes(e.Node)
        End If

    End Sub

    Private Sub UnCheckParentNodes(ByVal ParentNode As TreeNode)
        Dim NodeChecked As TreeNode

        Try
            NodeChecked = ParentNode.Parent

            ' Walks up to the root; any exception is swallowed and leaves the rest of the
            ' chain as it is.
            Do While Not (NodeChecked Is Nothing)
                NodeChecked.Checked = False
                NodeChecked = NodeChecked.Parent
            Loop

        Catch ex As System.Exception

        End Try

    End Sub

    Private Sub CheckAllChildNodes(ByVal MyTreeNode As TreeNode, ByVal nodeChecked As Boolean)
        Dim MyNode As TreeNode
        Dim HasNodes As Boolean

        For Each MyNode In MyTreeNode.Nodes

            ' Setting Checked raises AfterCheck for each child, so the button state is
            ' recomputed as the ticks spread.
            MyNode.Checked = nodeChecked

            HasNodes = MyNode.Nodes.Count > 0

            If HasNodes Then
                CheckAllChildNodes(MyNode, nodeChecked)
            End If
        Next
    End Sub

#End Region

End Class
