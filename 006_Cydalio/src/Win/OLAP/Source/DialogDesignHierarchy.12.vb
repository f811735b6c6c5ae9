' Collects the OLAP items that a tree view holds into ListView1 and into mvarCPMembers, and offers
' a helper that finds the tree node at a point. CheckNodeSelected walks the node collection it is
' given depth-first. For each node whose tag is a Member, CalculatedMember, Measure or
' PivotMeasure, it appends the tag's name to mvarCPMembers. It then adds a checked list item
' unless ListView1 already holds an item with the same name. Both ListView1 and mvarCPMembers are
' form state shared with the rest of the partial class.
Imports Cydalio.Win.Controls
Imports Cydalio.Common.Utilities
Imports Cydalio.Win.OLAP.Utilities
Imports Cydalio.Win.OLAP.Source.Dialogs
Imports Cydalio.Win.Controls.Dialogs
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid


Namespace Win.OLAP.Source
Partial Public Class DialogDesignHierarchy
    Inherits C1RibbonForm


    ''' <summary>
    ''' Works by recursion, so passing a root collection such as a TreeView's Nodes processes the
    ''' whole subtree. Nodes that are Nothing or have no tag are not listed, but their children are
    ''' still visited.
    ''' </summary>
    Private Sub CheckNodeSelected(ByVal MyNodes As TreeNodeCollection)
        Dim myNode As TreeNode
        Dim x As ListViewItem
        Dim found As Boolean
        Dim arg1 As ListViewItem

        For Each myNode In MyNodes

            If Not myNode Is Nothing Then
                If Not myNode.Tag Is Nothing Then
                    'Members
                    If myNode.Tag.GetType Is GetType(Member) Then
                        found = False
                        ' The name is appended before the duplicate check runs, so mvarCPMembers
                        ' gets an entry even when no list item is added. Walking the same tree
                        ' twice therefore appends each name twice.
                        mvarCPMembers.Add(CType(myNode.Tag, Member).Name)
                        If Me.ListView1.Items.Count > 0 Then

                            For Each x In Me.ListView1.Items
                                If Not x.Tag Is Nothing AndAlso x.Tag.GetType Is GetType(Member) Then
                                    ' String.Equals with two strings is ordinal and
                                    ' case-sensitive, so "Sales" and "sales" count as different
                                    ' items. The loop does not stop at the first match but scans
                                    ' every item.
                                    If String.Equals(CType(myNode.Tag, Member).Name, CType(x.Tag, Member).Name) Then
                                        found = True
                                    End If
                                End If
                            Next
                        End If
                        If Not found Then
                            arg1 = New ListViewItem
                            arg1.Text = myNode.Text
                            arg1.ToolTipText = CType(myNode.Tag, Member).UniqueName
                            arg1.Tag = myNode.Tag
                            ' Tag is cast to Object, so Type is read through late binding, and its
                            ' value becomes the image key. A tag with no Type member fails here at
                            ' run time.
                            arg1.ImageKey = CType(myNode.Tag, Object).Type
                            arg1.Checked = True
                            Me.ListView1.Items.Add(arg1)
                        End If
                    End If

                    'Calculated
                    If myNode.Tag.GetType Is GetType(CalculatedMember) Then

                        found = False
                        mvarCPMembers.Add(CType(myNode.Tag, CalculatedMember).Name)
                        If Me.ListView1.Items.Count > 0 Then

                            For Each x In Me.ListView1.Items
                                If Not x.Tag Is Nothing AndAlso x.Tag.GetType Is GetType(CalculatedMember) Then
                                    If String.Equals(CType(myNode.Tag, CalculatedMember).Name, CType(x.Tag, CalculatedMember).Name) Then
                                        found = True
                                    End If

                                End If
                            Next
                        End If
                        If Not found Then

                            arg1 = New ListViewItem
                            arg1.Text = myNode.Text
                            arg1.ToolTipText = CType(myNode.Tag, CalculatedMember).UniqueName
                            arg1.Tag = myNode.Tag
                            arg1.ImageKey = CType(myNode.Tag, Object).Type
                            arg1.Checked = True
                            Me.ListView1.Items.Add(arg1)

                        End If

                    End If

                    'Measures
                    If myNode.Tag.GetType Is GetType(Measure) Then
                        found = False
                        mvarCPMembers.Add(CType(myNode.Tag, Measure).Name)
                        If Me.ListView1.Items.Count > 0 Then

                            For Each x In Me.ListView1.Items
                                If Not x.Tag Is Nothing AndAlso x.Tag.GetType Is GetType(Measure) Then
                                    If String.Equals(CType(myNode.Tag, Measure).Name, CType(x.Tag, Measure).Name) Then
                                        found = True
                                    End If

                                End If
                            Next
                        End If
                        If Not found Then

                            arg1 = New ListViewItem
                            arg1.Text = myNode.Text
                            arg1.ToolTipText = CType(myNode.Tag, Measure).UniqueName
                            arg1.Tag = myNode.Tag

                            arg1.ImageKey = CType(myNode.Tag, Object).Type
                            arg1.Checked = True
                            Me.ListView1.Items.Add(arg1)
                        End If
                    End If

                    'PivotMeasures
                    If myNode.Tag.GetType Is GetType(PivotMeasure) Then
                        found = False
                        mvarCPMembers.Add(CType(myNode.Tag, PivotMeasure).Name)
                        If Me.ListView1.Items.Count > 0 Then

                            For Each x In Me.ListView1.Items

                                If Not x.Tag Is Nothing AndAlso x.Tag.GetType Is GetType(PivotMeasure) Then
                                    If String.Equals(CType(myNode.Tag, PivotMeasure).Name, CType(x.Tag, PivotMeasure).Name) Then
                                        found = True
                                    End If
                                ElseIf Not x.Tag Is Nothing AndAlso x.Tag.GetType Is GetType(Measure) Then
                                    If String.Equals(CType(myNode.Tag, PivotMeasure).Name, CType(x.Tag, Measure).Name) Then
                                        found = True
                                    End If
                                End If
                            Next
                        End If
                        If Not found Then

                            arg1 = New ListViewItem
                            arg1.Text = myNode.Text
                            arg1.ToolTipText = CType(myNode.Tag, PivotMeasure).UniqueName
                            arg1.Tag = myNode.Tag

                            arg1.ImageKey = CType(myNode.Tag, Object).Type
                            arg1.Checked = True
                            Me.ListView1.Items.Add(arg1)

                        End If
                    End If
                End If
                If myNode.Nodes.Count > 0 Then

                    ' A node whose single child is named "_node_Dummy_" is not descended into. Any
                    ' node with two or more children, or one differently named child, is walked
                    ' recursively.
                    If myNode.Nodes.Count = 1 AndAlso myNode.Nodes(0).Name = "_node_Dummy_" Then
                    Else
                        CheckNodeSelected(myNode.Nodes)
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' GetNodeAt expects coordinates relative to the tree view's client area and returns Nothing
    ''' when no node is at that point, so callers must convert screen positions first and handle
    ''' Nothing.
    ''' </summary>
    Public Function NodeHitTest(ByVal MyTreeView As TreeView, ByVal x As Integer, ByVal y As Integer) As TreeNode

        Return MyTreeView.GetNodeAt(x, y)
    End Function

End Class
End Namespace
