' Fills the dialog's column-members tree with one root node for a hierarchy and one checked child
' for each of its members. Time hierarchies and other hierarchies follow the same steps and differ
' only in image indexes: 77 or 78 for time hierarchies, 82 or 84 for the rest. When calculated
' members are passed in, a member whose unique name matches one takes the alternate image, and its
' tag becomes the calculated member. Loading runs with mvarFirstPass raised and the tree's redraw
' held between BeginUpdate and EndUpdate.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class DialogIsolateMembersMore
    Inherits C1RibbonForm
    Implements IColorSchema

    Public Sub InitialiseColumnMembers(ByVal MyHierarchy As Hierarchy, ByVal MyMembers As Members, _
                                       ByVal MyCalculatedMembers As CalculatedMembers)

        ' The flag stays True for every Checked assignment below and is cleared only after
        ' EndUpdate.
        mvarFirstPass = True

        tvColumnMembers.BeginUpdate()

        Try

            Dim mvarTreeNode As TreeNode
            Dim mvarMember As Member

            'Construct the Column Fields Tree Node...
            mvarTreeNode = New TreeNode(MyHierarchy.Name)
            mvarTreeNode.ImageIndex = 58
            mvarTreeNode.SelectedImageIndex = 58
            mvarTreeNode.Tag = MyHierarchy

            If MyHierarchy.IsTimeHierarchy Then

                ' A Nothing or empty collection takes the plain branch, so Item lookups never run
                ' against a missing collection.
                If MyCalculatedMembers IsNot Nothing AndAlso MyCalculatedMembers.Count > 0 Then

                    For Each mvarMember In MyMembers

                        Dim mvarNewNode As TreeNode = mvarTreeNode.Nodes.Add(mvarMember.Name)

                        'Check for a caption first....
                        If mvarMember.Caption IsNot Nothing Then

                            ' The node text is always the member Name. The node key is set only
                            ' when Caption is non-null, and even then it is Name rather than
                            ' Caption, so uncaptioned nodes keep an empty key.
                            mvarNewNode.Name = mvarMember.Name

                        End If

                        mvarNewNode.Tag = mvarMember
                        mvarNewNode.ImageIndex = 77

                        'Check to see if a calculated member is available...
                        If MyCalculatedMembers.Item(mvarMember.UniqueName) IsNot Nothing Then

                            ' Example: a member whose UniqueName is found among the calculated
                            ' members ends with image 78 and the calculated member as its tag,
                            ' rather than 77 and the Member.
                            mvarNewNode.ImageIndex = 78
                            mvarNewNode.Tag = MyCalculatedMembers.Item(mvarMember.UniqueName)

                        End If

                        ' Every child starts checked, so the dialog opens with all members
                        ' selected.
                        mvarNewNode.Checked = True

                    Next

                Else

                    For Each mvarMember In MyMembers

                        Dim mvarNewNode As TreeNode = mvarTreeNode.Nodes.Add(mvarMember.Name)

                        'Check for a caption first....
                        If mvarMember.Caption IsNot Nothing Then

                            mvarNewNode.Name = mvarMember.Name

                        End If

                        mvarNewNode.Tag = mvarMember
                        mvarNewNode.ImageIndex = 77
                        mvarNewNode.Checked = True

                    Next

                End If

            Else

                ' If we have no calculated members, we need to load the tree
                ' only with normal members otherwise, we need to check for both.
                '####################################################################

                If MyCalculatedMembers IsNot Nothing AndAlso MyCalculatedMembers.Count > 0 Then

                    For Each mvarMember In MyMembers

                        Dim mvarNewNode As TreeNode = mvarTreeNode.Nodes.Add(mvarMember.Name)

                        'Check for a caption first....
                        If mvarMember.Caption IsNot Nothing Then

                            mvarNewNode.Name = mvarMember.Name

                        End If

                        mvarNewNode.Tag = mvarMember
                        ' Non-time hierarchies use 82 for plain members and 84 when a calculated
                        ' match replaces the tag.
                        mvarNewNode.ImageIndex = 82

                        'Check to see if a calculated member is available...
                        If MyCalculatedMembers.Item(mvarMember.UniqueName) IsNot Nothing Then

                            mvarNewNode.ImageIndex = 84
                            mvarNewNode.Tag = MyCalculatedMembers.Item(mvarMember.UniqueName)

                        End If

                        mvarNewNode.Checked = True

                    Next

                Else

                    ' This is the same as the branch above minus the calculated-member lookup, so
                    ' every node carries image 82 and the Member itself.
                    For Each mvarMember In MyMembers

                        Dim mvarNewNode As TreeNode = mvarTreeNode.Nodes.Add(mvarMember.Name)

                        'Check for a caption first....
                        If mvarMember.Caption IsNot Nothing Then

                            mvarNewNode.Name = mvarMember.Name

                        End If

                        mvarNewNode.Tag = mvarMember
                        mvarNewNode.ImageIndex = 82
                        mvarNewNode.Checked = True

                    Next

                End If

            End If

            ' With no members, the root is still added, but it stays unchecked and collapsed.
            If mvarTreeNode.Nodes.Count > 0 Then

                mvarTreeNode.Checked = True
                mvarTreeNode.Expand()

            End If

            'Now we can add the root node to the tree
            tvColumnMembers.Nodes.Add(mvarTreeNode)

        Catch ex As Exception

            ' An exception before the root is added means the partly built node is dropped and the
            ' tree gets nothing from this call.
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' EndUpdate sits outside the Try so the tree resumes drawing even after an error is
        ' reported.
        tvColumnMembers.EndUpdate()

        mvarFirstPass = False

        Me.ResumeLayout()

    End Sub
End Class
End Namespace
