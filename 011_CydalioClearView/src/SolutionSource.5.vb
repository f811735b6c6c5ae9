' Shows solution items in a tree and fills branches only when they are opened, using a single
' child labelled "_node_Dummy_" as a placeholder for contents not yet loaded. The before-expand
' routine swaps that placeholder for real children through LoadChildNodes and ExpandNode, and the
' after-expand routine closes any node that still holds only the placeholder.
' InitialiseDataSources works on the shared mvarSelectedNode and rebuilds data-source nodes under
' a client node, or under every client child of a solution node. The label-edit routine checks the
' new text, then passes the rename to the object stored in the node's Tag, and cancels and reopens
' the editor when the rename is refused.
Partial Public Class SolutionSource
    Inherits System.Windows.Forms.TreeView
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILicense

    ''' <summary>
    ''' Does nothing when there is no selected node or its Tag is Nothing. Types are compared
    ''' exactly, so a Tag whose type derives from DataSourceClient or Solution matches neither case
    ''' and nothing changes.
    ''' </summary>
    Friend Sub InitialiseDataSources()
        Dim lobjClient As Cydalio.Solutions.DataSourceClient
        Dim lobjDS As Cydalio.Solutions.DataSource
        Dim lvntDS As System.Windows.Forms.TreeNode
        Dim lobjClientDS As Cydalio.Solutions.DataSource
        Dim lvntClientDS As System.Windows.Forms.TreeNode

        If mvarSelectedNode Is Nothing Then Exit Sub
        If mvarSelectedNode.Tag Is Nothing Then Exit Sub

        Select Case True
            Case (mvarSelectedNode.Tag.GetType Is GetType(Cydalio.Solutions.DataSourceClient))
                ' The old children are cleared before the list is checked, so a client with no
                ' data sources ends up with no child nodes and is not expanded.
                mvarSelectedNode.Nodes.Clear()
                Me.BeginUpdate()
                lobjClient = CType(mvarSelectedNode.Tag, Cydalio.Solutions.DataSourceClient)

                If Not lobjClient.DataSources Is Nothing AndAlso lobjClient.DataSources.Count > 0 Then
                    For Each lobjDS In lobjClient.DataSources
                        lvntDS = mvarSelectedNode.Nodes.Add(lobjDS.DisplayName)
                        ' Image index 6 marks a data-source node and is used in both the normal
                        ' and the selected state.
                        lvntDS.SelectedImageIndex = 6
                        lvntDS.ImageIndex = 6
                        ' The Tag keeps the DataSource, so a later label edit on this node takes
                        ' the DataSource rename branch.
                        lvntDS.Tag = lobjDS
                    Next
                    mvarSelectedNode.Expand()
                End If

                Me.EndUpdate()

            ' Only direct children whose Tag is exactly a DataSourceClient are rebuilt. Other
            ' children of the solution node are left as they are.
            Case (mvarSelectedNode.Tag.GetType Is GetType(Cydalio.Solutions.Solution))
                If mvarSelectedNode.Nodes.Count > 0 Then
                    For Each lvntClientNode As System.Windows.Forms.TreeNode In mvarSelectedNode.Nodes
                        If Not lvntClientNode.Tag Is Nothing AndAlso lvntClientNode.Tag.GetType Is GetType(Cydalio.Solutions.DataSourceClient) Then
                            lvntClientNode.Nodes.Clear()
                            ' Each client node gets its own BeginUpdate/EndUpdate pair, and the
                            ' pair closes whether or not data sources are added.
                            Me.BeginUpdate()
                            Dim lobjNodeClient As Cydalio.Solutions.DataSourceClient = CType(lvntClientNode.Tag, Cydalio.Solutions.DataSourceClient)

                            If Not lobjNodeClient.DataSources Is Nothing AndAlso lobjNodeClient.DataSources.Count > 0 Then
                                For Each lobjClientDS In lobjNodeClient.DataSources
                                    lvntClientDS = lvntClientNode.Nodes.Add(lobjClientDS.DisplayName)
                                    lvntClientDS.SelectedImageIndex = 6
                                    lvntClientDS.ImageIndex = 6
                                    lvntClientDS.Tag = lobjClientDS
                                Next
                                lvntClientNode.Expand()
                            End If

                            Me.EndUpdate()
                        End If
                    Next
                End If
        End Select
    End Sub

    Private Function IsDummyNode(ByVal MyNode As System.Windows.Forms.TreeNode) As Boolean
        Dim lblnMatchDummy As Boolean

        ' True only for exactly one child with the placeholder text. A node holding the
        ' placeholder plus one real child has a count of 2 and returns False.
        lblnMatchDummy = (MyNode.Nodes.Count = 1 AndAlso MyNode.Nodes(0).Text = "_node_Dummy_")

        If lblnMatchDummy Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub SolutionSource_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        Dim lvntCurrentNode As System.Windows.Forms.TreeNode
        Dim lblnMatch As Boolean

        lvntCurrentNode = CType(e.Node, System.Windows.Forms.TreeNode)
        If lvntCurrentNode Is Nothing Then Exit Sub

        ' If a node is still holding only the placeholder after it expands, it has no real
        ' children to show, so it is closed again.
        lblnMatch = (lvntCurrentNode.GetNodeCount(False) = 1 AndAlso lvntCurrentNode.Nodes(0).Text.Equals("_node_Dummy_"))

        If lblnMatch Then
            lvntCurrentNode.Collapse()
        End If
    End Sub

    Private Sub SolutionSource_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs)
        Dim lobjDS As Cydalio.Solutions.DataSource
        Dim lllngAppError As Cydalio.Common.ErrorInfo.ApplicationError
        Dim llngErrType As Cydalio.Common.ErrorInfo.ApplicationError
        Dim lobjSolutionFolder As Cydalio.Solutions.SolutionFolder
        Dim lllngErrorInfo As Cydalio.Common.ErrorInfo.ApplicationError
        Dim lobjSolutionFile As Cydalio.Solutions.SolutionFile
        Dim lblnIsBlank As Boolean
        Dim lblnIsValidName As Boolean
        Dim lblnIsAllowed As Boolean

        ' A Nothing label means the edit ended without a change. Label editing is then switched
        ' off for the whole tree.
        lblnIsBlank = (e.Label Is Nothing)

        If lblnIsBlank Then
            Me.LabelEdit = False
            Exit Sub
        End If

        ' A label of only spaces, such as "   ", trims to length 0 and is treated as blank.
        lblnIsBlank = (String.IsNullOrEmpty(e.Label) OrElse e.Label.Length = 0 OrElse Trim(e.Label).Length = 0)

        If lblnIsBlank Then
            ' CancelEdit keeps the old text. BeginEdit then reopens the editor so the user can
            ' enter another name.
            e.CancelEdit = True
            System.Windows.Forms.MessageBox.Show("Blank name", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Node.BeginEdit()
            Exit Sub
        End If

        lblnIsValidName = CheckItemName(e.Label, True)

        ' When CheckItemName rejects the name, no message is shown here. The edit is cancelled and
        ' reopened.
        If Not lblnIsValidName Then
            e.CancelEdit = True
            e.Node.BeginEdit()
            Exit Sub
        End If

        Select Case True
            Case (e.Node.Tag.GetType Is GetType(Cydalio.Solutions.DataSource))
                lobjDS = CType(e.Node.Tag, Cydalio.Solutions.DataSource)
                lllngAppError = Nothing

                ' A data source that has no owning client cannot be renamed. The edit is cancelled
                ' and the editor is not reopened.
                If lobjDS.DataSourceClient Is Nothing Then
                    e.CancelEdit = True
                    Exit Sub
                End If

                lblnIsAllowed = lobjDS.DataSourceClient.RenameDatasource(e.Label, lobjDS, lllngAppError)

                If Not lblnIsAllowed Then
                    e.CancelEdit = True
                    e.Node.BeginEdit()
                Else
                    e.Node.EndEdit(False)
                End If

            Case (e.Node.Tag.GetType Is GetType(Cydalio.Solutions.SolutionFolder))
                lobjSolutionFolder = CType(e.Node.Tag, Cydalio.Solutions.SolutionFolder)
                llngErrType = Nothing

                lblnIsAllowed = lobjSolutionFolder.RenameFolder(e.Label, llngErrType)

                If Not lblnIsAllowed Then
                    e.CancelEdit = True
                    e.Node.BeginEdit()
                Else
                    e.Node.EndEdit(False)
                End If

            Case (e.Node.Tag.GetType Is GetType(Cydalio.Solutions.SolutionFile))
                lobjSolutionFile = CType(e.Node.Tag, Cydalio.Solutions.SolutionFile)
                lllngErrorInfo = Nothing

                lblnIsAllowed = lobjSolutionFile.RenameFile(e.Label, lllngErrorInfo)

                If Not lblnIsAllowed Then
                    e.CancelEdit = True
                    e.Node.BeginEdit()
                Else
                    e.Node.EndEdit(False)
                    ' Only file renames tell the containing form. The form must implement
                    ' ISolutionClientObjects for this cast to succeed.
                    CType(Me.FindForm, ISolutionClientObjects).OnRenameSolutionFile(lobjSolutionFile)
                End If

            Case Else
                ' Nodes whose Tag is of any other type keep their old label.
                e.CancelEdit = True
        End Select
    End Sub

    Private Sub SolutionSource_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
        Dim lvntCurrent As System.Windows.Forms.TreeNode
        Dim lbytIsValidNode As Boolean

        lvntCurrent = CType(e.Node, System.Windows.Forms.TreeNode)
        If lvntCurrent Is Nothing Then Exit Sub

        ' The node counts as already loaded when it does not have exactly one child, or when its
        ' first child is not the placeholder. Expansion then goes ahead with the children it
        ' already has.
        lbytIsValidNode = (Not (lvntCurrent.GetNodeCount(False) = 1) Or Not (lvntCurrent.Nodes(0).Text = "_node_Dummy_"))

        If lbytIsValidNode Then Exit Sub

        ' The placeholder is removed before LoadChildNodes runs, so it does not remain next to the
        ' real children.
        lvntCurrent.Nodes.Clear()
        LoadChildNodes(e.Node)
        ExpandNode(e.Node)
    End Sub

End Class
