' Adds a report group's node to the tree under its parent's node, loading placeholder branches on
' the way. AddReportGroup picks where to look: a root group goes under its repository's node, and
' any other group goes under its parent group's node, which FindParentNode finds. The two methods
' share mvarFindNode, which AddReportGroup clears before each search and FindParentNode sets on a
' match. A "_node_Dummy_" child marks a branch whose contents are not yet loaded; on a search
' path, AddReportGroupsAndReports fills it in.
Option Explicit On

Imports System.Resources
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports C1.C1Excel
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports PowerPanels.Repositories

Partial Public Class RepositorySource
    Inherits TreeView

#Region "(Context) Menus"

#Region "Repository Node"
#End Region

#Region "ReportGroup Node"
#End Region

#End Region

#Region "Main (public) Procedures and Functions"

#Region "Report Group Procedures and Functions"

#Region "Report Group Procedures"

    ''' <summary>
    ''' Quits when the group or its Parent is Nothing, and when no parent node is found. Adds
    ''' nothing if the parent node already holds a group with the same name.
    ''' </summary>
    Friend Sub AddReportGroup(ByVal MyReportGroup As Global.PowerPanels.Repositories.ReportGroup)
        Dim Matched As Boolean
        Dim MyNode As TreeNode
        Dim MyClearViewReportGroup As Global.PowerPanels.Repositories.ReportGroup
        Dim MyNewNode As TreeNode
        If MyReportGroup Is Nothing Then
            Exit Sub
        End If
        If MyReportGroup.Parent Is Nothing Then
            Exit Sub
        End If
        ' FindParentNode exits at once while mvarFindNode is set, so clearing it stops the last
        ' call's node from being reused.
        mvarFindNode = Nothing
        If MyReportGroup.Parent Is MyReportGroup Then
            ' A root group is its own Parent: its node goes under its repository's node, whose
            ' groups are loaded first as FindParentNode loads a group's.
            For Each MyNode In Me.Nodes
                If MyNode.Tag Is MyReportGroup.Repository Then mvarFindNode = MyNode
            Next
            If mvarFindNode IsNot Nothing AndAlso mvarFindNode.Nodes.Count = 1 AndAlso mvarFindNode.Nodes(0).Text.Equals("_node_Dummy_") Then
                AddReportGroupsAndReports(mvarFindNode)
            End If
        Else
            FindParentNode(MyReportGroup, Me.Nodes)
        End If
        If Not mvarFindNode Is Nothing AndAlso Not mvarFindNode.Tag Is Nothing Then
            Matched = False
            If mvarFindNode.Nodes.Count > 0 Then
                For Each MyNode In mvarFindNode.Nodes
                    ' The type test is an exact match, so report nodes and the untagged dummy are
                    ' skipped.
                    If Not MyNode.Tag Is Nothing AndAlso MyNode.Tag.GetType Is GetType(Global.PowerPanels.Repositories.ReportGroup) Then  'A report group node in my current node
                        MyClearViewReportGroup = CType(MyNode.Tag, Global.PowerPanels.Repositories.ReportGroup)
                        ' Names are compared in upper case, so "Sales" matches an existing "SALES"
                        ' and no second node is added.
                        If MyReportGroup.ObjectName.ToUpper.Equals(MyClearViewReportGroup.ObjectName.ToUpper) Then  'Check whether the report group has been inserted earlier
                            Matched = True
                        End If
                    End If
                Next
            End If
            If Not Matched Then
                MyNewNode = New TreeNode(MyReportGroup.ObjectName)
                ' Image indices 9 and 10 are the closed and selected icons for group nodes.
                MyNewNode.ImageIndex = 9
                MyNewNode.SelectedImageIndex = 10
                MyNewNode.Tag = MyReportGroup
                ' The dummy child makes the new node show as expandable before its contents are
                ' loaded.
                MyNewNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                mvarFindNode.Nodes.Add(MyNewNode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Searches depth-first for the node of the group named by MySource.Parent, comparing names
    ''' without regard to case. On a match it loads and expands that node, stores it in mvarFindNode
    ''' and returns.
    ''' </summary>
    Private Sub FindParentNode(ByVal MySource As Global.PowerPanels.Repositories.ReportGroup, Optional ByVal MyNodes As TreeNodeCollection = Nothing)
        If MySource Is Nothing Then
            Exit Sub
        End If
        'If we found a node, then just leave keeping the reference
        If Not mvarFindNode Is Nothing Then
            Exit Sub
        End If
        If MyNodes Is Nothing Then
            MyNodes = Me.Nodes
        End If
        Dim mvarNode As TreeNode
        Dim mvarNodeName As String
        For Each mvarNode In MyNodes
            If Not mvarNode.Tag Is Nothing Then
                ' Repository nodes are expanded so that their groups can be searched.
                If mvarNode.Tag.GetType Is GetType(PowerPanelsRepository) Then
                    If Not mvarNode.IsExpanded Then
                        mvarNode.Expand()
                    End If
                ElseIf mvarNode.Tag.GetType Is GetType(Global.PowerPanels.Repositories.ReportGroup) Then
                    mvarNodeName = CType(mvarNode.Tag, Global.PowerPanels.Repositories.ReportGroup).ObjectName
                    If MySource.Parent.ObjectName.ToUpper.Equals(mvarNodeName.ToUpper) Then
                        If Not mvarNode.IsExpanded Then
                            'Child nodes not yet initialised for the report group
                            If mvarNode.Nodes.Count = 1 AndAlso mvarNode.Nodes(0).Text.Equals("_node_Dummy_") Then
                                ' The dummy is cleared first so it does not stay beside the loaded
                                ' children.
                                mvarNode.Nodes.Clear()
                                AddReportGroupsAndReports(mvarNode)
                            End If
                            mvarNode.Expand()
                        End If
                        mvarFindNode = mvarNode
                        Exit Sub
                    ElseIf MySource.ObjectName.ToUpper.StartsWith(mvarNodeName.ToUpper) Then
                        If Not mvarNode.IsExpanded Then
                            If mvarNode.Nodes.Count = 1 AndAlso mvarNode.Nodes(0).Text.Equals("_node_Dummy_") Then
                                mvarNode.Nodes.Clear()
                                AddReportGroupsAndReports(mvarNode)
                            End If
                            mvarNode.Expand()
                        End If
                    End If
                End If
                ' Recursion enters any node with children. A dummy child has no Tag, so it is
                ' skipped.
                If mvarNode.Nodes.Count > 0 AndAlso mvarFindNode Is Nothing Then
                    FindParentNode(MySource, mvarNode.Nodes)
                End If
            End If
        Next
    End Sub

#End Region

#End Region

#End Region

End Class
