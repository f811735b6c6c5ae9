' Fills the filter tree with one root node for a hierarchy and one checked child node per member,
' then refreshes the selected-member view. Each child's tag holds its member, or the calculated
' member stored under the same unique name when one exists. A child's image depends on whether the
' hierarchy has an all-member and whether the member is calculated. The first-pass flag stays set
' while the tree is built and is cleared just before the refresh.
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Ribbon

Namespace Win.OLAP.Source
Partial Public Class DialogIsolateMembersMore
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

    Public Sub InitialiseFilterMembers(ByVal MyHierarchy As Hierarchy, ByVal MyMembers As Members, ByVal MyCalculatedMembers As CalculatedMembers)
        ' The flag is raised before any node is created and lowered only after EndUpdate, so code
        ' that reads it sees the whole build as one pass.
        mvarFirstPass = True
        Me.tvFilterMembers.BeginUpdate()
        Try
            Dim tnUnit, tnMember As TreeNode
            Dim MyMember As Member
            'Lets start by putting some content in the filter drop down for us to be able to 
            'select and put items in the filter selection box
            tnUnit = New TreeNode(MyHierarchy.Caption)
            tnUnit.ImageIndex = 58
            tnUnit.SelectedImageIndex = 58
            tnUnit.Tag = MyHierarchy
            ' A null or empty AllMember selects the image pair 82 and 84 instead of 77 and 78; the
            ' member loops are otherwise alike.
            If Not String.IsNullOrEmpty(MyHierarchy.AllMember) Then
                ' With no calculated members the lookup by unique name is skipped, so every child
                ' keeps the plain member as its tag.
                If MyCalculatedMembers IsNot Nothing AndAlso MyCalculatedMembers.Count > 0 Then
                    For Each MyMember In MyMembers
                        tnMember = tnUnit.Nodes.Add(MyMember.Caption)
                        If MyMember.Caption IsNot Nothing Then
                            tnMember.ToolTipText = MyMember.Caption
                        End If
                        tnMember.Tag = MyMember
                        tnMember.ImageIndex = 77
                        ' A member found here gets the calculated image, and the node's tag is
                        ' replaced by the calculated member object.
                        If MyCalculatedMembers(MyMember.UniqueName) IsNot Nothing Then
                            tnMember.ImageIndex = 78
                            tnMember.Tag = MyCalculatedMembers(MyMember.UniqueName)
                        End If
                        tnMember.Checked = True
                    Next
                Else
                    For Each MyMember In MyMembers
                        tnMember = tnUnit.Nodes.Add(MyMember.Caption)
                        If MyMember.Caption IsNot Nothing Then
                            tnMember.ToolTipText = MyMember.Caption
                        End If
                        tnMember.Tag = MyMember
                        tnMember.ImageIndex = 77
                        tnMember.Checked = True
                    Next
                End If
            Else
                If MyCalculatedMembers IsNot Nothing AndAlso MyCalculatedMembers.Count > 0 Then
                    For Each MyMember In MyMembers
                        tnMember = tnUnit.Nodes.Add(MyMember.Caption)
                        If MyMember.Caption IsNot Nothing Then
                            tnMember.ToolTipText = MyMember.Caption
                        End If
                        tnMember.Tag = MyMember
                        tnMember.ImageIndex = 82
                        If MyCalculatedMembers(MyMember.UniqueName) IsNot Nothing Then
                            tnMember.ImageIndex = 84
                            tnMember.Tag = MyCalculatedMembers(MyMember.UniqueName)
                        End If
                        tnMember.Checked = True
                    Next
                Else
                    For Each MyMember In MyMembers
                        tnMember = tnUnit.Nodes.Add(MyMember.Caption)
                        If MyMember.Caption IsNot Nothing Then
                            tnMember.ToolTipText = MyMember.Caption
                        End If
                        tnMember.Tag = MyMember
                        tnMember.ImageIndex = 82
                        tnMember.Checked = True
                    Next
                End If
            End If
            ' An empty member collection leaves the root unchecked and collapsed, though it is
            ' still added.
            If tnUnit.Nodes.Count > 0 Then
                tnUnit.Checked = True
                tnUnit.Expand()
            End If
            Me.tvFilterMembers.Nodes.Add(tnUnit)
        Catch ex As Exception
            ' If anything throws, the error is shown and the root is not added, but the lines
            ' after the Try still end the update, clear the flag and refresh.
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.tvFilterMembers.EndUpdate()
        mvarFirstPass = False
        RefreshSelectedMembers()
    End Sub

End Class
End Namespace
