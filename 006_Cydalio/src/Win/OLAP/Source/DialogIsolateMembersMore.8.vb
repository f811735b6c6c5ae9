Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Constants.SkinColorConstants
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data

Namespace Win.OLAP.Source
Partial Public Class DialogIsolateMembersMore
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    Private Sub UpdateButtonStatus()
        If GetButtonStatus() Then
            ButtonOk.Enabled = True
        Else
            ButtonOk.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Get the status of the button
    ''' </summary>
    ''' <returns>button status</returns>
    ''' <remarks>if there are no nodes checked then return false; else true</remarks>
    Private Function GetButtonStatus() As Boolean
        ' IsSelected is shared with the recursion and must be cleared before each scan, or an
        ' earlier result would keep Confirm enabled.
        IsSelected = False
        ' Only descendants of the root nodes are tested. A checked root node never enables Confirm
        ' by itself.
        For Each node As TreeNode In TreeView1.Nodes
            CheckNodeSelected(node)
            If (IsSelected) Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Set as Isselected if the member or calculated member is checked
    ''' </summary>
    ''' <param name="parentNode">parent node</param>
    Private Sub CheckNodeSelected(ByVal parentNode As TreeNode)
        Dim node As TreeNode
        ' Once a match is found, the rest of the recursion exits without visiting further nodes.
        If Not IsSelected Then
            For Each node In parentNode.Nodes
                If node.Checked Then
                    ' A checked node with any other Tag does not count, but its subtree is still
                    ' searched.
                    If (TypeOf node.Tag Is Member) Or (TypeOf node.Tag Is CalculatedMember) Then
                        IsSelected = True
                        Exit Sub
                    End If
                End If
                CheckNodeSelected(node)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Check / uncheck all child nodes
    ''' </summary>
    ''' <param name="parentNode">parent node whose child nodes are checked</param>
    ''' <param name="nodeChecked">boolean value to check or uncheck the nodes</param>
    Private Sub CheckAllChildNodes(ByVal parentNode As TreeNode, ByVal nodeChecked As Boolean)
        Dim node As TreeNode
        For Each node In parentNode.Nodes
            node.Checked = nodeChecked
            CheckAllChildNodes(node, nodeChecked)
        Next node
    End Sub

    ''' <summary>
    ''' uncheck all parents node for a node
    ''' </summary>
    ''' <param name="selectedNode">selected node</param>
    Private Sub UnCheckParentNodes(ByVal selectedNode As TreeNode)
        If Not selectedNode Is Nothing Then
            If selectedNode.Parent Is Nothing Then
                Exit Sub
            Else
                ' Stops at the first unchecked parent, so ancestors above it are left as they are.
                If DirectCast(selectedNode.Parent, TreeNode).Checked Then
                    selectedNode.Parent.Checked = False
                    UnCheckParentNodes(selectedNode.Parent)
                End If
            End If
        End If
    End Sub

    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeView1.AfterCheck
        ' Programmatic changes to Checked raise AfterCheck with Unknown. The label toggle in
        ' TreeView1_MouseClick is one of them, so it runs the child and parent cascade itself.
        If e.Action <> TreeViewAction.Unknown Then
            'If e.Action is Unknown that means a node is Checked or Unchecked internally by the code and not by the user.
            'This part must not be executed then, to avoid the events to be fired recursively.
            CheckAllChildNodes(DirectCast(e.Node, TreeNode), DirectCast(e.Node, TreeNode).Checked)
            UnCheckParentNodes(DirectCast(e.Node, TreeNode))
        End If
        ' Runs for every AfterCheck, including each node changed by the cascade, so the button
        ' state is recomputed once per changed node.
        UpdateButtonStatus()
    End Sub


    Private Sub TreeView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseClick
        Dim tn As TreeNode = TreeView1.GetNodeAt(e.X, e.Y)
        TreeView1.SelectedNode = tn
        If tn Is Nothing Then
            Exit Sub
        End If
        Dim selBounds As Rectangle = tn.Bounds
        ' Bounds covers only the label, so clicks on the check box or the expand glyph are not
        ' toggled a second time here.
        If e.X >= selBounds.Left AndAlso e.X <= selBounds.Right AndAlso e.Y >= selBounds.Top AndAlso e.Y <= selBounds.Bottom Then
            tn.Checked = Not tn.Checked
            CheckAllChildNodes(tn, tn.Checked)
            UnCheckParentNodes(tn)
        End If
    End Sub

#Region "IColorSchema implementation"
    ''' <summary>
    ''' Get color schema
    ''' </summary>
    ''' <value>color schema tree view
    ''' <list type="bullet">
    ''' <item>black</item>
    ''' <item>blue</item>
    ''' <item>silver</item>
    ''' </list>
    ''' </value>
    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Return Me.TreeView1.ColorSchema
        End Get
        Set(ByVal value As Cydalio.Common.Constants.ColorSchemaEnum)
            Me.TreeView1.ColorSchema = value
            Select Case value
                Case Cydalio.Common.Constants.ColorSchemaEnum.Blue
                    Me.VisualStyle = VisualStyle.Office2010Blue
                    Me.TreeView1.BackColor = BackColor_Blue2007
                    Me.TreeView1.ForeColor = Blue_Control_ForeColor
                Case Cydalio.Common.Constants.ColorSchemaEnum.Silver
                    Me.VisualStyle = VisualStyle.Office2010Silver
                    Me.TreeView1.BackColor = Silver_Control_ForeColor
                    Me.TreeView1.ForeColor = BackColor_Silver2007
                Case Cydalio.Common.Constants.ColorSchemaEnum.Black
                    Me.VisualStyle = VisualStyle.Office2010Black
                    Me.TreeView1.BackColor = Black_Control_ForeColor
                    Me.TreeView1.ForeColor = Silver_Control_ForeColor
            End Select

            ' For Black this overrides both tree colours set above. Silver keeps the form's
            ' BackColor unchanged.
            Select Case value
                Case Cydalio.Common.Constants.ColorSchemaEnum.Blue
                    Me.BackColor = BackColor_Blue2010
                Case Cydalio.Common.Constants.ColorSchemaEnum.Black
                    Me.BackColor = BackColor_Silver2010
                    Me.TreeView1.BackColor = Silver_Control_ForeColor
                    Me.TreeView1.ForeColor = BackColor_Silver2007
            End Select
        End Set
    End Property
#End Region

End Class
End Namespace
