' Loads OLAP members into a WinForms TreeView beneath level and member nodes, and clears check
' marks throughout a tree. AddLevelMembers and AddMemberMembers read the parent node's Tag as a
' Level or a Member. They fetch its members either straight from the cube or through a selection
' method once a count reaches the hierarchy's MaxMembers, then add one node per member, tagged
' with that member. A child text "_node_Dummy_" is the placeholder that gives a node an expand
' glyph before its real children are loaded. UnSelectTreeViewNodes walks only the branches that
' hold real nodes.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors

Namespace Win.OLAP.Source


Partial Public Class DialogDesignHierarchy
    
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    
    Implements Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip
    
    
    
    Private Sub AddLevelMembers(ByRef MyTreeView As System.Windows.Forms.TreeView, ByVal ParentNode As System.Windows.Forms.TreeNode)

        Dim CallerLevel As Cydalio.Connectors.Olap.Level
        
        Dim Members As Cydalio.Connectors.Olap.Members

        Dim Member As Cydalio.Connectors.Olap.Member
        
        Dim SiblingNode As System.Windows.Forms.TreeNode

        Dim HasChildren As Boolean

        Dim HasLookOutMembers As Boolean

        HasLookOutMembers = (ParentNode Is Nothing)
        If HasLookOutMembers Then
            Return
        End If

        HasLookOutMembers = (ParentNode.Tag Is Nothing)
        If HasLookOutMembers Then
            Return
        End If

        ' The check needs the exact type, so a Tag whose type derives from Level also returns here
        ' without loading anything.
        HasLookOutMembers = Not (ParentNode.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Level))
        If HasLookOutMembers Then
            Return
        End If

        Me.Cursor = Cursors.WaitCursor
        CallerLevel = ParentNode.Tag
        Members = Nothing
        ' When the level holds at least MaxMembers members, SelectLevelMembers supplies the list
        ' instead of fetching every member from the cube.
        HasLookOutMembers = (CallerLevel.MemberCount >= CallerLevel.Hierarchy.MaxMembers)

        If HasLookOutMembers Then
            Members = Me.SelectLevelMembers(CallerLevel)
        Else
            Members = CallerLevel.Cube.Members(CallerLevel)
        End If

        ' BeginUpdate holds off repainting while many nodes are added; EndUpdate below releases
        ' it.
        MyTreeView.BeginUpdate()

        HasLookOutMembers = ((Members IsNot Nothing) _
                    AndAlso (Members.Count > 0))

        If HasLookOutMembers Then
            For Each Member In Members
                ' Members without a formula (Expression) get image 82, calculated ones image 84.
                HasChildren = String.IsNullOrEmpty(Member.Expression)
                If HasChildren Then
                    SiblingNode = New System.Windows.Forms.TreeNode(Member.Name, 82, 82)
                Else
                    SiblingNode = New System.Windows.Forms.TreeNode(Member.Name, 84, 84)
                End If
                SiblingNode.Tag = Member
                ParentNode.Nodes.Add(SiblingNode)
                ' HasChildren is reused here; a member with children gets a placeholder so it can
                ' be expanded and filled later.
                HasChildren = (Member.ChildCount > 0)
                If HasChildren Then
                    SiblingNode.Nodes.Add(New System.Windows.Forms.TreeNode("_node_Dummy_"))
                End If
            Next
        End If

        ' GetNodeCount(False) counts only direct children, including any that were present before
        ' this call; a node left with none still gets a placeholder.
        HasChildren = (ParentNode.GetNodeCount(False) = 0)
        If HasChildren Then
            ParentNode.Nodes.Add(New System.Windows.Forms.TreeNode("_node_Dummy_"))
        End If

        MyTreeView.EndUpdate()
        Me.Cursor = Cursors.Default
    End Sub
    
    Private Sub AddMemberMembers(ByRef MyTreeView As System.Windows.Forms.TreeView, ByVal ParentNode As System.Windows.Forms.TreeNode)

        Dim ParentMember As Cydalio.Connectors.Olap.Member
        
        Dim CalledMembers As Cydalio.Connectors.Olap.Members
        
        Dim HasChildren As Boolean

        Dim HasLookOutMembers As Boolean
        
        Dim MaxMembersCount As Integer
        
        Dim Member As Cydalio.Connectors.Olap.Member

        Dim ChildNode As System.Windows.Forms.TreeNode

        HasLookOutMembers = (ParentNode Is Nothing)
        If HasLookOutMembers Then
            Return
        End If

        HasLookOutMembers = (ParentNode.Tag Is Nothing)
        If HasLookOutMembers Then
            Return
        End If

        ' Only a Tag whose exact type is Member passes this check.
        HasLookOutMembers = Not (ParentNode.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Member))
        If HasLookOutMembers Then
            Return
        End If

        Me.Cursor = Cursors.WaitCursor
        ParentMember = ParentNode.Tag
        CalledMembers = Nothing
        ' ChildCount of exactly 1000 is treated as possibly capped, so the cube is asked for the
        ' true count. Example with MaxMembers 500: ChildCount 1000 and a true count of 300 gives
        ' 300 < 500, so all children load directly. A true count of 0 falls back to 1000, which
        ' goes to SelectMemberMembers. A ChildCount of 600 leaves MaxMembersCount at 1000, which
        ' also goes to SelectMemberMembers.
        HasLookOutMembers = (ParentMember.ChildCount >= ParentMember.Hierarchy.MaxMembers)

        If HasLookOutMembers Then
            MaxMembersCount = 1000
            HasLookOutMembers = (ParentMember.ChildCount = 1000)
            If HasLookOutMembers Then
                MaxMembersCount = ParentMember.Cube.GetTrueChildCount(ParentMember.UniqueName)
                HasLookOutMembers = (MaxMembersCount = 0)
                If HasLookOutMembers Then
                    MaxMembersCount = 1000
                End If
            End If
            HasLookOutMembers = (MaxMembersCount >= ParentMember.Hierarchy.MaxMembers)
            If HasLookOutMembers Then
                CalledMembers = Me.SelectMemberMembers(ParentMember)
            Else
                CalledMembers = ParentMember.Cube.Members(ParentMember)
            End If
        Else
            ' A child count below MaxMembers loads every child directly from the cube.
            CalledMembers = ParentMember.Cube.Members(ParentMember)
        End If

        MyTreeView.BeginUpdate()

        HasLookOutMembers = ((CalledMembers IsNot Nothing) _
                    AndAlso (CalledMembers.Count > 0))

        If HasLookOutMembers Then
            For Each Member In CalledMembers
                HasChildren = String.IsNullOrEmpty(Member.Expression)
                If HasChildren Then
                    ChildNode = New System.Windows.Forms.TreeNode(Member.Name, 82, 82)
                Else
                    ChildNode = New System.Windows.Forms.TreeNode(Member.Name, 84, 84)
                End If
                ChildNode.Tag = Member
                ParentNode.Nodes.Add(ChildNode)
                HasChildren = (Member.ChildCount > 0)
                If HasChildren Then
                    ChildNode.Nodes.Add(New System.Windows.Forms.TreeNode("_node_Dummy_"))
                End If
            Next
        End If

        HasChildren = (ParentNode.GetNodeCount(False) = 0)
        If HasChildren Then
            ParentNode.Nodes.Add(New System.Windows.Forms.TreeNode("_node_Dummy_"))
        End If

        MyTreeView.EndUpdate()
        Me.Cursor = Cursors.Default
    End Sub
    
    ''' <summary>
    ''' Clears Checked on every node in the collection, recursing into loaded branches. A node whose
    ''' only child is the placeholder is unchecked itself, but its placeholder is not visited.
    ''' </summary>
    Private Sub UnSelectTreeViewNodes(ByVal MyNodes As System.Windows.Forms.TreeNodeCollection)

        Dim tmpTreeNode As System.Windows.Forms.TreeNode

        Dim HasLookOutNodes As Boolean

        Dim HasTreeNodes As Boolean

        For Each tmpTreeNode In MyNodes

            tmpTreeNode.Checked = False

            HasTreeNodes = (tmpTreeNode.GetNodeCount(False) > 0)

            If HasTreeNodes Then

                ' The single "_node_Dummy_" child marks a branch that was never loaded, so there
                ' is nothing under it to clear.
                HasLookOutNodes = ((tmpTreeNode.GetNodeCount(False) = 1) _
                            AndAlso (tmpTreeNode.Nodes(0).Text = "_node_Dummy_"))

                If Not HasLookOutNodes Then

                    Me.UnSelectTreeViewNodes(tmpTreeNode.Nodes)

                End If

            End If

        Next

    End Sub
End Class
End Namespace
