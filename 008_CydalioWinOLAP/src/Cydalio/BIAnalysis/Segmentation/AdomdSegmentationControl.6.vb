' Handles the drill-to-descendant-level menu command for the selected segmentation node. It reads
' the target level from the clicked menu item, rewrites the node's filter members around that
' level and runs the node with the level's descendant MDX. Before rewriting, it stores clones of
' the node's member and filter members in the mvarTempMember and mvarTempMembers fields.
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.BIAnalysis.Segmentation
Namespace Global.Cydalio.BIAnalysis.Segmentation
Partial Public Class AdomdSegmentationControl
    Inherits SegmentationControl

#Region " Public Methods "
    ''' <summary>
    ''' Runs only when the sender is exactly a ToolStripMenuItem whose Tag is exactly an
    ''' SADescendantLevel; any other sender or tag returns silently.
    ''' </summary>
    Public Overrides Sub OnDescendentLevel(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim lvMenuItem As ToolStripMenuItem
        Dim lvSADescendantLevel As SADescendantLevel
        Dim lvSAMembers As SAMembers
        Dim lvMember As SAMember
        Dim lvMemberInFilter As Boolean

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then Exit Sub
        lvMenuItem = CType(MySender, ToolStripMenuItem)
        If lvMenuItem Is Nothing Then Exit Sub
        If lvMenuItem.Tag Is Nothing Then Exit Sub
        If lvMenuItem.Tag.GetType IsNot GetType(SADescendantLevel) Then Exit Sub
        lvSADescendantLevel = CType(lvMenuItem.Tag, SADescendantLevel)

        ' A node without a filter, or with an empty dimension list, cannot be drilled, so it is
        ' left untouched.
        If mvarSelectedNode Is Nothing Then Exit Sub
        If mvarSelectedNode.SAFilter Is Nothing Then Exit Sub
        If mvarSelectedNode.SAFilter.SADimensions Is Nothing Then Exit Sub
        If mvarSelectedNode.SAFilter.SADimensions.Count <= 0 Then Exit Sub

        ' Both backup fields are cleared first, so a call that exits early leaves them Nothing and
        ' not holding a previous node's values.
        lvSAMembers = New SAMembers
        mvarTempMember = Nothing
        mvarTempMembers = Nothing

        Select Case mvarSelectedNode.NodeType
            Case SANodeTypeEnum.Member
                If mvarSelectedNode.SAFilter.Members Is Nothing Then Exit Sub
                If mvarSelectedNode.SAFilter.Members.Count <= 0 Then Exit Sub

                ' Clones are taken before the filter and Tag are replaced below, so the stored
                ' copies keep the pre-drill state.
                mvarTempMember = CType(CType(mvarSelectedNode.Tag, SAMember).Clone, SAMember)
                mvarTempMembers = New SAMembers
                If mvarSelectedNode.SAFilter.Members.Count > 0 Then
                    For Each lvMember In mvarSelectedNode.SAFilter.Members
                        mvarTempMembers.Add(lvMember.Clone)
                    Next
                End If

                ' Example: the node member is at Month, the target is Region, and the filter holds
                ' Year, Region and Product. The list starts with the Month member, and the node
                ' Tag becomes the Region filter member. If no filter member is at the target
                ' level, the Tag is kept.
                If Not CType(mvarSelectedNode.Tag, SAMember).Level.Equals(lvSADescendantLevel.SALevel) Then
                    lvSAMembers.Add(CType(mvarSelectedNode.Tag, SAMember).Clone)
                    For Each lvMember In mvarSelectedNode.SAFilter.Members
                        If lvMember.Level.Equals(lvSADescendantLevel.SALevel) Then
                            mvarSelectedNode.Tag = lvMember.Clone
                            Exit For
                        End If
                    Next
                End If

                ' Members at the target level leave the filter, since that level is now expanded;
                ' in the example the result is Month, Year, Product.
                For Each lvMember In mvarSelectedNode.SAFilter.Members
                    If Not lvMember.Level.Equals(lvSADescendantLevel.SALevel) Then
                        lvSAMembers.Add(lvMember.Clone)
                    End If
                Next
                mvarSelectedNode.SAFilter.Members = lvSAMembers
                ' The filter must be replaced before execution so the query runs against the
                ' rewritten members.
                ExecuteSelectedNode(mvarSelectedNode, CStr(lvSADescendantLevel.GetDescendentLevelMDX))

            Case SANodeTypeEnum.SubMember
                If mvarSelectedNode.SAFilter.Members Is Nothing Then Exit Sub
                If mvarSelectedNode.SAFilter.Members.Count <= 0 Then Exit Sub
                If mvarSelectedNode.ParentNode Is Nothing Then Exit Sub
                If mvarSelectedNode.ParentNode.Tag Is Nothing Then Exit Sub
                ' A sub-member node also needs a parent node whose Tag is an SAMember; otherwise
                ' nothing changes.
                If mvarSelectedNode.ParentNode.Tag.GetType IsNot GetType(SAMember) Then Exit Sub

                mvarTempMember = CType(CType(mvarSelectedNode.Tag, SAMember).Clone, SAMember)
                mvarTempMembers = New SAMembers
                If mvarSelectedNode.SAFilter.Members.Count > 0 Then
                    For Each lvMember In mvarSelectedNode.SAFilter.Members
                        mvarTempMembers.Add(lvMember.Clone)
                    Next
                End If

                If Not CType(mvarSelectedNode.Tag, SAMember).Level.Equals(lvSADescendantLevel.SALevel) Then
                    lvSAMembers.Add(CType(mvarSelectedNode.Tag, SAMember).Clone)
                    lvMemberInFilter = False
                    For Each lvMember In mvarSelectedNode.SAFilter.Members
                        If lvMember.Level.Equals(lvSADescendantLevel.SALevel) Then
                            mvarSelectedNode.Tag = lvMember.Clone
                            lvMemberInFilter = True
                            Exit For
                        End If
                    Next
                End If

                For Each lvMember In mvarSelectedNode.SAFilter.Members
                    If Not lvMember.Level.Equals(lvSADescendantLevel.SALevel) Then
                        ' Unlike the Member case, a filter member is skipped when
                        ' lvSAMembers.Contains reports its Level as already present, which
                        ' prevents duplicates of the node's own member.
                        If Not lvSAMembers.Contains(lvMember.Level) Then
                            lvSAMembers.Add(lvMember.Clone)
                        End If
                    End If
                Next
                mvarSelectedNode.SAFilter.Members = lvSAMembers
                ExecuteSelectedNode(mvarSelectedNode, CStr(lvSADescendantLevel.GetDescendentLevelMDX))
        End Select
    End Sub
#End Region

#Region " Public Properties "

#End Region

End Class
End Namespace
