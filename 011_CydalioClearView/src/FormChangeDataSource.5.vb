' Walks the tree of nodes to set a flag when any checked node is tagged with a ReportPanelType,
' and keeps the tree view and find/replace text boxes sized to the input panel.
Imports Cydalio.Solutions

Partial Public Class FormChangeDataSource
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Common.ISuperToolTip
    Implements Common.ILicense

    Private Sub CheckNodeSelected(ByVal MyNodes As TreeNodeCollection)
        Dim MyNode As TreeNode
        ' The flag is only ever set to True here, so the caller must clear it before a fresh scan.
        If mvarNodeSelected Then
            Exit Sub
        End If
        For Each MyNode In MyNodes
            If MyNode.Checked AndAlso MyNode.Tag IsNot Nothing Then
                ' Only an exact type match counts, so a tag of a derived type is ignored.
                If MyNode.Tag.GetType() Is GetType(ReportPanelType) Then
                    mvarNodeSelected = True
                End If
            End If
            ' Recursion makes checked nodes at any depth count.
            If MyNode.Nodes.Count > 0 Then
                CheckNodeSelected(MyNode.Nodes)
            End If
        Next
    End Sub

    Private Sub MainInputPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Me.MainInputPanel.Height > 402 Then
                ' For example, a panel height of 500 gives a tree height of 279.
                Me.HsTreeView.Height = Me.MainInputPanel.Height - 221
            End If
            If Me.MainInputPanel.Width > 492 Then
                Me.HsTreeView.Width = Me.MainInputPanel.Width - 97
                ' The boxes stay 55 pixels narrower than the tree, so a width of 600 gives 503 and
                ' 448.
                Me.TextBoxFindServer.Width = Me.MainInputPanel.Width - 152
                Me.TextBoxFindDatabase.Width = Me.MainInputPanel.Width - 152
                Me.TextBoxFindCube.Width = Me.MainInputPanel.Width - 152
                Me.TextBoxReplaceServer.Width = Me.MainInputPanel.Width - 152
                Me.TextBoxReplaceDatabase.Width = Me.MainInputPanel.Width - 152
                Me.TextBoxReplaceCube.Width = Me.MainInputPanel.Width - 152
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
