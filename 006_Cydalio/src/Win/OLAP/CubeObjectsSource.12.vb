' Fills the tree view with the members of an OLAP level, or of a hierarchy's first level, one node
' per member with the Member object stored in Tag. Both overloads fetch members the same way:
' through SelectLevelMembers when the level's MemberCount reaches the hierarchy's MaxMembers,
' otherwise straight from the cube. A node whose member has children gets a "_node_Dummy_" child
' so it shows an expand glyph without its real children being loaded. The hierarchy overload also
' loads real children when the level holds a single member. Exceptions are shown in a message box
' rather than rethrown.
Imports Cydalio.Common
Imports Cydalio.Connectors
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Conversion
Imports Cydalio.Common.Data
Imports C1.Win.C1Input
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP
Partial Public Class CubeObjectsSource
    Inherits TreeView

#Region "Update Tree-View"
    Protected Overridable Sub AddMembers(ByRef MyLevel As Level)
        ' The tree is cleared before the Nothing check, so passing Nothing leaves an empty tree.
        Me.Nodes.Clear()
        Me.BeginUpdate()
        Try
            ' Exit Sub inside Try still runs the Finally block, so EndUpdate always pairs with
            ' BeginUpdate.
            If MyLevel Is Nothing Then Exit Sub

            Dim MyMembers As Members = Nothing
            ' The comparison is inclusive. With MaxMembers 500, a level of 500 members goes
            ' through SelectLevelMembers, while 499 members are read directly from the cube.
            If MyLevel.MemberCount >= MyLevel.Hierarchy.MaxMembers Then
                MyMembers = SelectLevelMembers(MyLevel)
            Else
                MyMembers = MyLevel.Cube.Members(MyLevel)
            End If

            If Not MyMembers Is Nothing AndAlso MyMembers.Count > 0 Then

                Dim myTreeNode As TreeNode
                Dim myMember As Member
                Dim HasChildren As Boolean

                For Each myMember In MyMembers
                    ' Image index 82 is used for members with an empty Expression and 84 for all
                    ' others. The hierarchy overload applies the same choice.
                    If String.IsNullOrEmpty(myMember.Expression) Then
                        myTreeNode = New TreeNode(myMember.Caption, 82, 82)
                    Else
                        myTreeNode = New TreeNode(myMember.Caption, 84, 84)
                    End If
                    myTreeNode.Tag = myMember
                    Me.Nodes.Add(myTreeNode)

                    HasChildren = (myMember.ChildCount > 0)
                    ' The placeholder only makes the node expandable. No real child members are
                    ' fetched here.
                    If HasChildren Then myTreeNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.EndUpdate()
        End Try
    End Sub
    Protected Overridable Sub AddMembers(ByRef MyHierarchy As Hierarchy)
        Try
            Me.Nodes.Clear()

            If MyHierarchy Is Nothing Then Exit Sub
            If MyHierarchy.Levels Is Nothing Then Exit Sub
            If MyHierarchy.Levels.Count <= 0 Then Exit Sub

            ' Only the first level of the hierarchy is shown. Deeper levels appear only through
            ' the child nodes added below.
            Dim MyLevel As Level = MyHierarchy.Levels(0)
            If MyLevel Is Nothing Then Exit Sub

            Dim MyMembers As Members = Nothing
            If MyLevel.MemberCount >= MyLevel.Hierarchy.MaxMembers Then
                MyMembers = SelectLevelMembers(MyLevel)
            Else
                MyMembers = MyLevel.Cube.Members(MyLevel)
            End If

            If Not MyMembers Is Nothing AndAlso MyMembers.Count > 0 Then

                Dim myTreechNode As TreeNode
                Dim myMember As Member
                Dim mySubChildrenCount As Integer
                For Each myMember In MyMembers
                    If myMember.Expression = "" Then
                        myTreechNode = New TreeNode(myMember.Caption, 82, 82)
                    Else
                        myTreechNode = New TreeNode(myMember.Caption, 84, 84)
                    End If

                    myTreechNode.Tag = myMember
                    Me.Nodes.Add(myTreechNode)

                    ' This branch is taken only when the level has exactly one member. That lone
                    ' member's children are loaded immediately instead of waiting for the node to
                    ' be expanded.
                    If MyMembers.Count = 1 AndAlso MyMembers(0).ChildCount > 0 Then
                        Dim myMemberMember As Member
                        Dim myTreeNode As TreeNode

                        ' Only a ChildCount of exactly 1000 triggers an exact count. Any other
                        ' positive value is compared against MaxMembers as 1000.
                        mySubChildrenCount = 1000
                        If MyMembers(0).ChildCount = 1000 Then
                            mySubChildrenCount = MyMembers(0).TrueChildCount
                            ' For an Integer, comparing with Nothing means comparing with zero, so
                            ' a TrueChildCount of 0 falls back to 1000. For example, with
                            ' TrueChildCount 2500 and MaxMembers 2000, no children are fetched and
                            ' only a placeholder is added.
                            If mySubChildrenCount = Nothing Then mySubChildrenCount = 1000
                        End If

                        If mySubChildrenCount <= MyMembers(0).Hierarchy.MaxMembers Then
                            Dim mySubMembers As Members = Nothing
                            mySubMembers = MyMembers(0).Cube.Members(MyMembers(0))
                            If Not mySubMembers Is Nothing AndAlso mySubMembers.Count > 0 Then
                                For Each myMemberMember In mySubMembers
                                    If myMemberMember.Expression = "" Then
                                        myTreeNode = New TreeNode(myMemberMember.Caption, 82, 82)
                                    Else
                                        myTreeNode = New TreeNode(myMemberMember.Caption, 84, 84)
                                    End If
                                    myTreeNode.Tag = myMemberMember
                                    myTreechNode.Nodes.Add(myTreeNode)
                                    If myMemberMember.ChildCount > 0 Then
                                        myTreeNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                                    End If
                                Next
                            End If
                        Else
                            ' This case has too many children to load, so the node gets just a
                            ' placeholder and remains expandable.
                            myTreechNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                        End If
                        If myTreechNode.Nodes.Count > 0 Then myTreechNode.Expand()
                    ElseIf myMember.ChildCount > 0 Then
                        myTreechNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' This line sits outside the Try block, so it also runs after an exception and expands
        ' whatever first node was added.
        If Me.Nodes.Count > 0 Then Me.Nodes(0).Expand()
    End Sub

#End Region

End Class
End Namespace
