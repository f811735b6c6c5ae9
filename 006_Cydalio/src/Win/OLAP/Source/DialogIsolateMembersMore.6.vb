' Keeps this dialog's look and its tree-view check boxes consistent. The ColorSchema property maps
' the shared color-schema enum onto the ribbon form's VisualStyle. It then recolors the three tree
' views from the resulting style and hands the same enum value to each option check box. The
' private handlers route Escape and Enter to the cancel and OK click handlers. They also cascade
' user check changes through a tree, using the mvarFirstPass flag to suppress cascading while it
' is set.
#Region "Imports statements"

Imports Cydalio.Common
Imports C1.Win.C1Ribbon

#End Region

Namespace Win.OLAP.Source
Partial Public Class DialogIsolateMembersMore
    Inherits C1RibbonForm
    Implements IColorSchema

#Region "Property set statement for Form color settings"


    ''' <summary>
    ''' The getter and setter use different mappings, so a value does not always read back as
    ''' written. For example, GrayscaleNormal sets Office2010Black, which the getter reports as
    ''' Office2007Blue.
    ''' </summary>
    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            ' Reports the form's current VisualStyle, not the value last assigned.
            Select Case Me.VisualStyle
                Case VisualStyle.Custom
                    Return Constants.ColorSchemaEnum.Custom
                Case VisualStyle.Office2007Blue
                    Return Constants.ColorSchemaEnum.Office2007Blue
                Case VisualStyle.Office2007Silver
                    Return Constants.ColorSchemaEnum.Office2007Silver
                Case VisualStyle.Office2007Black
                    Return Constants.ColorSchemaEnum.Office2007Black
                Case VisualStyle.Office2010Blue
                    Return Constants.ColorSchemaEnum.Office2010Blue
                Case VisualStyle.Office2010Silver
                    Return Constants.ColorSchemaEnum.Office2010Silver
                ' Any style not listed above, including Office2010Black, reads back as
                ' Office2007Blue.
                Case Else
                    Return Constants.ColorSchemaEnum.Office2007Blue
            End Select
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)


            '/// First we will set the visual style of the Dialog.

            Select Case CType(MyValue, Constants.ColorSchemaEnum)

                ' Enum values with no case here leave VisualStyle as it was, so the tree colors
                ' below are reapplied for the old style.
                Case Constants.ColorSchemaEnum.LightBlue

                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue

                Case Constants.ColorSchemaEnum.LightGreen

                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black

                Case Constants.ColorSchemaEnum.LightYellow

                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom

                Case Constants.ColorSchemaEnum.AquaGlass

                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue

                Case Constants.ColorSchemaEnum.GrayscaleNormal

                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black

                Case Constants.ColorSchemaEnum.DarkBlue

                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver

            End Select


            '/// And then we will set the colors of the tree views to match the visual style.

            Select Case Me.VisualStyle

                ' The trees are colored from the style actually in effect after the mapping above.
                ' A style without a case here, such as Office2010Silver, leaves the tree colors
                ' unchanged.
                Case C1.Win.C1Ribbon.VisualStyle.Custom

                    Me.treeviewCustomNodes.BackColor = Color.White
                    Me.treeviewCustomNodes.ForeColor = Color.Black

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue

                    Me.treeviewCustomNodes.ForeColor = Color.MidnightBlue
                    Me.treeviewCustomNodes.BackColor = Color.AliceBlue

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black

                    Me.treeviewCustomNodes.BackColor = Color.FromArgb(128, 128, 128)
                    Me.treeviewCustomNodes.ForeColor = Color.WhiteSmoke

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver

                    Me.treeviewCustomNodes.ForeColor = Color.Black
                    Me.treeviewCustomNodes.BackColor = Color.Gainsboro

                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue

                    Me.treeviewCustomNodes.ForeColor = Color.MidnightBlue
                    Me.treeviewCustomNodes.BackColor = Color.LightSteelBlue

                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black

                    Me.treeviewCustomNodes.BackColor = Color.FromArgb(128, 128, 128)
                    Me.treeviewCustomNodes.ForeColor = Color.WhiteSmoke

            End Select


            ' Same palette as treeviewCustomNodes, so both trees look identical under each style.
            Select Case Me.VisualStyle

                Case C1.Win.C1Ribbon.VisualStyle.Custom

                    Me.TreeView1.BackColor = Color.White
                    Me.TreeView1.ForeColor = Color.Black

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue

                    Me.TreeView1.ForeColor = Color.MidnightBlue
                    Me.TreeView1.BackColor = Color.AliceBlue

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black

                    Me.TreeView1.BackColor = Color.FromArgb(128, 128, 128)
                    Me.TreeView1.ForeColor = Color.WhiteSmoke

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver

                    Me.TreeView1.ForeColor = Color.Black
                    Me.TreeView1.BackColor = Color.Gainsboro

                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue

                    Me.TreeView1.ForeColor = Color.MidnightBlue
                    Me.TreeView1.BackColor = Color.LightSteelBlue

                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black

                    Me.TreeView1.BackColor = Color.FromArgb(128, 128, 128)
                    Me.TreeView1.ForeColor = Color.WhiteSmoke

            End Select


            ' Third copy of the same palette, applied to the visible-members tree.
            Select Case Me.VisualStyle

                Case C1.Win.C1Ribbon.VisualStyle.Custom

                    Me.treeVisibleMembers.BackColor = Color.White
                    Me.treeVisibleMembers.ForeColor = Color.Black

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue

                    Me.treeVisibleMembers.ForeColor = Color.MidnightBlue
                    Me.treeVisibleMembers.BackColor = Color.AliceBlue

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black

                    Me.treeVisibleMembers.BackColor = Color.FromArgb(128, 128, 128)
                    Me.treeVisibleMembers.ForeColor = Color.WhiteSmoke

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver

                    Me.treeVisibleMembers.ForeColor = Color.Black
                    Me.treeVisibleMembers.BackColor = Color.Gainsboro

                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue

                    Me.treeVisibleMembers.ForeColor = Color.MidnightBlue
                    Me.treeVisibleMembers.BackColor = Color.LightSteelBlue

                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black

                    Me.treeVisibleMembers.BackColor = Color.FromArgb(128, 128, 128)
                    Me.treeVisibleMembers.ForeColor = Color.WhiteSmoke

            End Select


            '/// Pass the color schema on to the option controls.

            Me.CheckBoxIncludeChildren.ColorSchema = MyValue
            ' The check boxes receive the raw enum value rather than the mapped VisualStyle, so
            ' each control does its own mapping.
            Me.CheckBoxTotal.ColorSchema = MyValue
            Me.CheckBoxUseParent.ColorSchema = MyValue
            Me.CheckBoxvbDetail.ColorSchema = MyValue
            Me.CheckBoxvbUseNodeNames.ColorSchema = MyValue
            Me.CheckBoxvbUseChildrenButIncludeParent.ColorSchema = MyValue
            Me.CheckBoxAvoidDuplicates.ColorSchema = MyValue

        End Set
    End Property

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Escape always cancels. Enter submits only while the OK button has focus, so Enter pressed in
    ''' another control is not treated as OK.
    ''' </summary>
    Private Sub OnFormKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Select Case e.KeyCode

            Case System.Windows.Forms.Keys.Escape

                ' The click handler is called directly with a Nothing sender, so it must not
                ' depend on its sender argument.
                change_quit_Click(Nothing, EventArgs.Empty)

            Case System.Windows.Forms.Keys.Enter

                If cmdOK.Focused Then change_OK_Click(Nothing, EventArgs.Empty)

        End Select

    End Sub


    ''' <summary>
    ''' Keeps a tree's check states consistent after a user toggles a node, then calls
    ''' UpdateCheckedAttribute once on the final state.
    ''' </summary>
    Private Sub OnTreeviewAfterCheck(ByVal MySender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)

        Dim bAllChecked As Boolean
        Dim tnChildNode As System.Windows.Forms.TreeNode

        ' While mvarFirstPass is set, check changes are accepted as they are, with no cascading
        ' and no UpdateCheckedAttribute call.
        If mvarFirstPass Then Exit Sub

        ' Only mouse clicks and key presses cascade. Setting Checked from code raises AfterCheck with
        ' TreeViewAction.Unknown, so the changes made below do not re-enter this logic and
        ' recurse.
        If e.Action = TreeViewAction.ByMouse OrElse e.Action = TreeViewAction.ByKeyboard Then

            ' A node with children pushes its new state down to every descendant.
            If e.Node.Nodes.Count > 0 Then

                '/// Checks or unchecks all child nodes as the node itself.

                CheckAllChildNodes(e.Node, e.Node.Checked)

            End If

            ' Clearing any node clears every ancestor up to the root, since a parent cannot stay
            ' checked with an unchecked descendant.
            If Not e.Node.Checked Then

                '/// Unchecks parent nodes

                UnCheckParentNodes(e.Node)

            ElseIf e.Node.Parent IsNot Nothing AndAlso e.Node.Nodes.Count = 0 Then

                '/// Checks parent node when all of its children are checked.

                bAllChecked = True

                ' Only a checked leaf re-evaluates its direct parent. For example, with three
                ' sibling leaves, two already checked, checking the third checks the parent. The
                ' grandparent is not re-evaluated.
                For Each tnChildNode In e.Node.Parent.Nodes

                    If Not tnChildNode.Checked Then

                        bAllChecked = False
                        Exit For

                    End If

                Next

                ' This also writes False when a sibling is unchecked. The change raises AfterCheck
                ' with an Unknown action, so it does not cascade further.
                e.Node.Parent.Checked = bAllChecked

            End If

            ' Runs after all cascading, so it sees the complete new check state of the tree.
            UpdateCheckedAttribute(Me)

        End If

    End Sub


    ''' <summary>
    ''' Depth-first recursion that gives every descendant, at any depth, the same state as the
    ''' starting node.
    ''' </summary>
    Private Sub CheckAllChildNodes(ByVal MyTreeNode As System.Windows.Forms.TreeNode, ByVal nodeChecked As Boolean)

        Dim tnl As System.Windows.Forms.TreeNode

        For Each tnl In MyTreeNode.Nodes

            ' Each assignment raises AfterCheck with an Unknown action, which the handler ignores,
            ' so the recursion is driven only from here.
            tnl.Checked = nodeChecked

            If tnl.Nodes.Count > 0 Then

                '/// If the current child node has child nodes, recursively check and uncheck the child nodes

                CheckAllChildNodes(tnl, nodeChecked)

            End If

        Next

    End Sub


    ''' <summary>
    ''' Takes the node whose check was cleared and walks upward, clearing each ancestor until the
    ''' root, whose Parent is Nothing. Any exception thrown along the way is swallowed, leaving the
    ''' ancestors above that point unchanged.
    ''' </summary>
    Private Sub UnCheckParentNodes(ByVal ParentNode As System.Windows.Forms.TreeNode)

        Try

            '/// Does the node have a parent node

            Dim tnParentNode As TreeNode = ParentNode.Parent

            '/// Check to see if the node is a parent node. If the parent node is null then return.

            While tnParentNode IsNot Nothing

                ' Setting Checked from code does not re-trigger the cascade, so only this loop
                ' clears the ancestors.
                tnParentNode.Checked = False

                tnParentNode = tnParentNode.Parent

            End While

        Catch Exc As Exception

        End Try

    End Sub

#End Region

End Class
End Namespace
