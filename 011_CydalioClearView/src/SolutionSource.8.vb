' Context-menu handlers for the solution tree: one creates a folder under a selected solution
' folder, and two add or edit OLAP and SQL Server connections. Each handler reads a Tag (the menu
' item's Tag for folders, otherwise the Tag of mvarSelectedNode), dispatches on its exact type,
' and shows a modal dialog. It acts only when the dialog reports DialogOk. A new folder goes into
' the parent's SolutionFolders and gets a tree node under Me.SelectedNode, while a connection
' change rebuilds the data sources with InitialiseDataSources and then calls ExpandAll.
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Forms

Imports Cydalio.Solutions

Partial Public Class SolutionSource
    Inherits TreeView
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILicense

    Private Sub OnMenuNewFolder(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim objmen As ToolStripMenuItem
        Dim objsol As Solution
        Dim objfld, objnew As SolutionFolder
        Dim objrsr As SolutionFolders
        Dim objnod As TreeNode
        Dim blnres, blnhit As Boolean

        If MySender Is Nothing Then Exit Sub

        ' The Is comparison on GetType matches only the exact type, so a class derived from
        ' ToolStripMenuItem is ignored.
        If Not MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub

        objmen = MySender

        If objmen Is Nothing Then Exit Sub

        If objmen.Tag Is Nothing Then Exit Sub

        objsol = Nothing

        objfld = Nothing

        ' Only a Tag whose type is exactly SolutionFolder sets both objfld and objsol. Any other
        ' Tag leaves them Nothing, and the method exits at the checks below.
        If objmen.Tag.GetType Is GetType(SolutionFolder) Then

            objfld = objmen.Tag

            objsol = objfld.Solution

        End If

        If objsol Is Nothing Then Exit Sub

        If objfld Is Nothing Then Exit Sub

        ' A folder is only created for a solution that has a location.
        If String.IsNullOrEmpty(objsol.DisplayLocation) Then Exit Sub

        objnew = Nothing

        ' The dialog starts at the parent folder's location. Its result is read inside the Using
        ' block because the form is disposed at End Using.
        Using objfrm As New DialogFolder(Me.ColorSchema, objfld.DisplayLocation)

            objfrm.ShowDialog(Me)

            blnres = objfrm.DialogOk

            If blnres = True Then

                ' The location as the disk lists it, so the parent's folders, read from disk when it had none, hold it once.
                objnew = New SolutionFolder(objsol, objfld, New IO.DirectoryInfo(objfrm.ItemLocation).FullName)

            End If

        End Using

        ' Only a confirmed dialog whose folder is valid changes the folder collection and the tree.
        blnres = Not objnew Is Nothing AndAlso objnew.IsValid

        If blnres = True Then

            ' If the parent has no folder collection, the new folder is not stored there, but a
            ' tree node can still be added below.
            objrsr = objfld.SolutionFolders

            If Not objrsr Is Nothing Then

                objrsr.Add(objnew)

            End If

            If Not Me.SelectedNode Is Nothing Then

                ' A single child with the text "_node_Dummy_" marks a node whose children are not
                ' yet built. The method exits here rather than place a real child beside that
                ' placeholder.
                blnhit = Me.SelectedNode.GetNodeCount(False) = 1 AndAlso Me.SelectedNode.Nodes(0).Text = "_node_Dummy_"

                If blnhit = True Then Exit Sub

                objnod = New Windows.Forms.TreeNode(objnew.DisplayName)

                ' Image 9 of the tree's image list is used for both the normal and the selected
                ' state.
                objnod.ImageIndex = 9

                objnod.SelectedImageIndex = 9

                objnod.Tag = objnew

                ' The new folder gets its own placeholder child, so it shows an expand marker like
                ' the other unexpanded folders.
                objnod.Nodes.Add(New Windows.Forms.TreeNode("_node_Dummy_"))

                Me.SelectedNode.Nodes.Add(objnod)

            End If

        End If

    End Sub

    Private Sub OnMenuAddOlapServer(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim blnres, blnedi, blnadd As Boolean
        Dim objsrc, objnew As DataSourceClient

        blnres = mvarSelectedNode Is Nothing

        If blnres Then Exit Sub

        blnres = mvarSelectedNode.Tag Is Nothing

        If blnres Then Exit Sub

        ' Select Case True runs the first Case whose condition is True. A Tag of any other type
        ' leaves the tree unchanged.
        Select Case True

            Case mvarSelectedNode.Tag.GetType Is GetType(DataSourceClient)

                blnedi = False

                objsrc = mvarSelectedNode.Tag

                ' A DataSourceClient node opens the dialog on that existing client, so confirming
                ' it edits the connection.
                Using objfrm As New DialogCubeConnection(objsrc, Me.Caller.ImageList16, Me.Caller.ColorSchema)

                    objfrm.ShowDialog(Me)

                    blnres = objfrm.DialogOk AndAlso Not objfrm.DataSource Is Nothing

                    If blnres Then

                        blnedi = True

                    End If

                End Using

                If blnedi Then

                    ' The whole data source tree is rebuilt and expanded rather than patching one
                    ' node.
                    Me.InitialiseDataSources()
                    Me.ExpandAll()

                End If

            Case mvarSelectedNode.Tag.GetType Is GetType(Solution)

                blnadd = False

                ' On a Solution node, the dialog receives the solution's own DataSourceClient.
                ' This branch otherwise behaves exactly like the edit branch above.
                Using objdlg As New DialogCubeConnection(CType(mvarSelectedNode.Tag, Solution).DataSourceClient, Me.Caller.ImageList16, Me.Caller.ColorSchema)

                    objdlg.ShowDialog(Me)

                    blnres = objdlg.DialogOk AndAlso Not objdlg.DataSource Is Nothing

                    If blnres Then

                        blnadd = True

                    End If

                End Using

                If blnadd Then

                    Me.InitialiseDataSources()
                    Me.ExpandAll()

                End If

        End Select

    End Sub

    Private Sub OnMenuAddSQLServer(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim blnres, blnedi, blnadd As Boolean
        Dim objsrc, objnew As DataSourceClient

        blnres = mvarSelectedNode Is Nothing

        If blnres Then Exit Sub

        blnres = mvarSelectedNode.Tag Is Nothing

        If blnres Then Exit Sub

        Select Case True

            Case mvarSelectedNode.Tag.GetType Is GetType(DataSourceClient)

                blnedi = False

                objsrc = mvarSelectedNode.Tag

                ' This follows the same flow as the OLAP handler, but it uses the SQL connection
                ' form and needs DialogOk plus a non-Nothing DataSource before refreshing.
                Using objfrm As New Win.Connection.FormSQLConnection(objsrc, Me.Caller.ImageList16, Me.Caller.ColorSchema)

                    objfrm.ShowDialog(Me)

                    blnres = objfrm.DialogOk AndAlso Not objfrm.DataSource Is Nothing

                    If blnres Then

                        blnedi = True

                    End If

                End Using

                If blnedi Then

                    Me.InitialiseDataSources()
                    Me.ExpandAll()

                End If

            Case mvarSelectedNode.Tag.GetType Is GetType(Solution)

                blnadd = False

                ' A Solution node passes its DataSourceClient to the SQL form, and a confirmed
                ' result rebuilds and expands the tree.
                Using objsrv As New Win.Connection.FormSQLConnection(CType(mvarSelectedNode.Tag, Solution).DataSourceClient, Me.Caller.ImageList16, Me.Caller.ColorSchema)

                    objsrv.ShowDialog(Me)

                    blnres = objsrv.DialogOk AndAlso Not objsrv.DataSource Is Nothing

                    If blnres Then

                        blnadd = True

                    End If

                End Using

                If blnadd Then

                    Me.InitialiseDataSources()
                    Me.ExpandAll()

                End If

        End Select

    End Sub

End Class
