' Builds a parameter value from the checked members and measures in a tree view, and collapses
' nodes that hold only a placeholder child. PrepareMDX recurses through the nodes and appends
' unique names to mvarCurrentValue. The AfterExpand handler closes any node whose children were
' never filled in.
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
    Partial Public Class DialogParameterCurrentValue
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements IColorSchema

#Region "Variables"

#End Region

#Region "[Methods]"

        Private Sub PrepareMDX(ByVal MyNodes As TreeNodeCollection)
            For Each aNode As TreeNode In MyNodes
                Dim aIsSelected As Boolean
                Dim aHasChildren As Boolean
                Dim aIsDummy As Boolean

                ' Only checked nodes with a Tag count, and the type test is exact, so subclasses
                ' of Member or Measure are skipped.
                aIsSelected = aNode.Checked AndAlso aNode.Tag IsNot Nothing
                If (aIsSelected) Then
                    If aNode.Tag.GetType() Is GetType(Member) Then
                        ' Appends to whatever mvarCurrentValue already holds, so checking A and
                        ' then B gives "A,|B" and sets the brackets flag.
                        If Not String.IsNullOrEmpty(mvarCurrentValue) Then
                            mvarCurrentValue &= ",|"
                            mvarIsBracketsNeed = True
                        End If
                        mvarCurrentValue &= CType(aNode.Tag, Member).UniqueName
                    ElseIf aNode.Tag.GetType() Is GetType(Measure) Then
                        If Not String.IsNullOrEmpty(mvarCurrentValue) Then
                            mvarCurrentValue &= ",|"
                            mvarIsBracketsNeed = True
                        End If
                        mvarCurrentValue &= CType(aNode.Tag, Measure).UniqueName
                    End If
                End If

                aHasChildren = aNode.GetNodeCount(False) > 0
                If (aHasChildren) Then
                    ' A lone "_node_Dummy_" child marks children that are not loaded yet, so
                    ' recursion stops there.
                    aIsDummy = aNode.GetNodeCount(False) = 1 AndAlso aNode.Nodes(0).Text = "_node_Dummy_"
                    If Not aIsDummy Then
                        PrepareMDX(aNode.Nodes)
                    End If
                End If
            Next
        End Sub

        Private Sub tvAvailableMembers_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
            Dim aNode As TreeNode = e.Node
            Dim aIsDummy As Boolean

            aIsDummy = aNode Is Nothing
            If (aIsDummy) Then Return

            ' If expanding left only the placeholder, the node is collapsed again.
            aIsDummy = aNode.GetNodeCount(False) = 1 AndAlso aNode.Nodes(0).Text = "_node_Dummy_"
            If Not aIsDummy Then Return

            aNode.Collapse()
        End Sub

#End Region

    End Class
End Namespace
