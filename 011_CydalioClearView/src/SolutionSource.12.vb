Imports Cydalio.Common
Imports Cydalio.Solutions


Partial Public Class SolutionSource
    Inherits TreeView
    Implements ISuperToolTip, IColorSchema, ILicense

#Region " Constructor "

#End Region

#Region " Declarations "

#End Region ' Declarations

#Region " Shortcuts Menu Handlings "
    ' --------------------------------------------------------------------------------
    ' a. Open
    ' b. New Sub-folder
    ' c. Cut
    ' d. Copy
    ' e. Paste
    ' f. Rename
    ' g. Delete
    ' --------------------------------------------------------------------------------

#Region " Menu Execute "
    ''' <summary>
    ''' Opens the file in the menu item's tag, but only if the client does not already have that
    ''' file open. Otherwise the click does nothing.
    ''' </summary>
    Private Sub OnMenuExecute(ByVal MySender As Object, ByVal e As EventArgs)
        Dim oMenuItem As ToolStripMenuItem

        If MySender Is Nothing Then Exit Sub
        ' Only an exact ToolStripMenuItem passes this check. A subclass of it is ignored.
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then Exit Sub

        oMenuItem = CType(MySender, ToolStripMenuItem)
        If oMenuItem Is Nothing Then Exit Sub

        If oMenuItem.Tag Is Nothing Then Exit Sub

        ' Check MetaData Type
        If oMenuItem.Tag.GetType() IsNot GetType(SolutionFile) Then Exit Sub

        If Not Me.Caller.IsSolutionFileOpened(CType(oMenuItem.Tag, SolutionFile)) Then
            Execute(CType(oMenuItem.Tag, SolutionFile))
        End If

    End Sub
#End Region ' Menu Execute

#Region " Menu Cut "
    Private Sub OnMenuCut(ByVal MySender As Object, ByVal e As EventArgs)
        Dim oMenuItem As ToolStripMenuItem

        ' Clearing the pending item first means a cut rejected by any check below leaves nothing
        ' to paste.
        mvarPPCopyObject = Nothing

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then Exit Sub

        oMenuItem = CType(MySender, ToolStripMenuItem)
        If oMenuItem Is Nothing Then Exit Sub

        If oMenuItem.Tag Is Nothing Then Exit Sub

        ' Unlike copy, cut needs a selected node that has a tag.
        If mvarSelectedNode Is Nothing Then
            Exit Sub
        End If

        If mvarSelectedNode.Tag Is Nothing Then Exit Sub

        ' Check MetaData Type
        Select Case True
            ' Cut accepts only folders and files. A data source can only be copied.
            Case oMenuItem.Tag.GetType() Is GetType(SolutionFolder)
                ' Create a copy object
                mvarPPCopyObject = New PPCopyObject(oMenuItem.Tag, PPCopyObject.OperationEnum.Cut)

            Case oMenuItem.Tag.GetType() Is GetType(SolutionFile)
                ' Create a copy object
                mvarPPCopyObject = New PPCopyObject(oMenuItem.Tag, PPCopyObject.OperationEnum.Cut)
        End Select

    End Sub
#End Region ' Menu Cut

#Region " Menu Copy "
    Private Sub OnMenuCopy(ByVal MySender As Object, ByVal e As EventArgs)
        Dim oMenuItem As ToolStripMenuItem

        mvarPPCopyObject = Nothing

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then Exit Sub

        oMenuItem = CType(MySender, ToolStripMenuItem)
        If oMenuItem Is Nothing Then Exit Sub

        If oMenuItem.Tag Is Nothing Then Exit Sub

        ' Check MetaData Type
        Select Case True
            Case oMenuItem.Tag.GetType() Is GetType(SolutionFolder)
                ' Create a copy object
                mvarPPCopyObject = New PPCopyObject(oMenuItem.Tag, PPCopyObject.OperationEnum.Copy)

            Case oMenuItem.Tag.GetType() Is GetType(SolutionFile)
                ' Create a copy object
                mvarPPCopyObject = New PPCopyObject(oMenuItem.Tag, PPCopyObject.OperationEnum.Copy)

            Case oMenuItem.Tag.GetType() Is GetType(DataSource)
                ' Create a copy object
                mvarPPCopyObject = New PPCopyObject(oMenuItem.Tag, PPCopyObject.OperationEnum.Copy)
        End Select

    End Sub
#End Region ' Menu Copy

#Region " Menu Paste "
    ''' <summary>
    ''' A copied item stays pending, so it can be pasted again; a cut one moves (RemoveCutItem).
    ''' </summary>
    Private Sub OnMenuPaste(ByVal MySender As Object, ByVal e As EventArgs)
        Dim oMenuItem As ToolStripMenuItem
        Dim oDSC As DataSourceClient
        Dim oDS As DataSource
        Dim vNewName As String
        Dim oCopyDS As DataSource
        Dim oApplicationError As ErrorInfo.ApplicationError
        Dim oTargetFolder As SolutionFolder

        If mvarSelectedNode Is Nothing Then Return

        If mvarSelectedNode.Tag Is Nothing Then Return

        ' insert a new item
        If mvarPPCopyObject Is Nothing Then Return

        If mvarPPCopyObject.Tag Is Nothing Then Return

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then Exit Sub

        oMenuItem = CType(MySender, ToolStripMenuItem)
        If oMenuItem Is Nothing Then Exit Sub

        If oMenuItem.Tag Is Nothing Then Exit Sub

        ' Check MetaData Type
        Select Case True
            Case oMenuItem.Tag.GetType() Is GetType(DataSourceClient)
                oDSC = CType(oMenuItem.Tag, DataSourceClient)

                If mvarPPCopyObject.Tag.GetType() Is GetType(DataSource) Then
                    oCopyDS = CType(mvarPPCopyObject.Tag, DataSource)
                    ' The copied data source's client supplies the connection string compared
                    ' below, so without a client nothing is pasted.
                    If oCopyDS.DataSourceClient Is Nothing Then Return

                    vNewName = oDSC.GetNewName(oCopyDS)

                    ' Escape (Operation Canceled)
                    If String.IsNullOrEmpty(vNewName) Then
                        Return
                    End If

                    oDS = Nothing

                    ' Same connection string, or the ID already exists on the target, uses the
                    ' two-argument Copy. Any other case also passes DeepLook.
                    If String.Equals(oDSC.RootFolder, oCopyDS.DataSourceClient.RootFolder) Then
                        oDS = oCopyDS.Clone(oDSC, vNewName)
                    ElseIf oDSC.IsDataSourceIDExists(oCopyDS) Then
                        oDS = oCopyDS.Clone(oDSC, vNewName)
                    Else
                        oDS = oCopyDS.Clone(oDSC, vNewName, oCopyDS.DataSourceID)
                    End If

                    If oDS IsNot Nothing Then
                        oApplicationError = Nothing

                        ' If registration fails without returning an error, a generic critical
                        ' error is built, so a message is always shown.
                        If Not oDSC.RegisterDatasource(oDS, oApplicationError) Then
                            If oApplicationError Is Nothing Then
                                oApplicationError = New ErrorInfo.ApplicationError(ErrorInfo.ErrorTypeEnum.Application, ErrorInfo.ErrorSeverityEnum.Critical, 65535, "DataSource is not valid.", "DataSourceClient", "DataSourceClient " & vbCrLf & "Function: RegisterDatasource()")
                            End If

                            MessageBox.Show(Me, oApplicationError.Description, "Error creating Data Source", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return
                        End If

                        ' This runs only after the copy is created and registered.
                        Me.Caller.InitialiseRibbon()
                        Me.InitialiseDataSources()
                    End If
                End If

            ' The new node is added under the selected node, so the menu item's folder is expected
            ' to be that node's folder.
            Case oMenuItem.Tag.GetType() Is GetType(SolutionFolder)
                oTargetFolder = CType(oMenuItem.Tag, SolutionFolder)
                ' A cut item pasted into its own folder stays as it is.
                If mvarPPCopyObject.Operation = PPCopyObject.OperationEnum.Cut AndAlso String.Equals(New IO.DirectoryInfo(oTargetFolder.DisplayLocation).FullName, _
                    IO.Path.GetDirectoryName(If(TypeOf mvarPPCopyObject.Tag Is SolutionFile, CType(mvarPPCopyObject.Tag, SolutionFile).FullName, CType(mvarPPCopyObject.Tag, SolutionFolder).DisplayLocation)), StringComparison.OrdinalIgnoreCase) Then Exit Sub

                ' An exception from AddItem or node creation is caught here and reported in a
                ' message box.
                Try
                    Select Case True
                        Case mvarPPCopyObject.Tag.GetType() Is GetType(SolutionFolder)
                            ' Add Folder
                            ' ------------
                            ' Add New Folder
                            Dim newFolder As SolutionFolder = Nothing
                            ' Create a child node
                            Dim vNode As TreeNode

                            ' When AddItem returns Nothing, no node is added.
                            newFolder = oTargetFolder.AddItem(CType(mvarPPCopyObject.Tag, SolutionFolder), Nothing)
                            If newFolder IsNot Nothing Then
                                vNode = New TreeNode(newFolder.DisplayName)
                                vNode.ImageIndex = 9
                                vNode.SelectedImageIndex = 9
                                ' The folder node gets a child so the tree draws an expand button
                                ' for it.
                                vNode.Tag = newFolder

                                ' Add Dummy Node
                                vNode.Nodes.Add(New TreeNode("_node_Dummy_"))

                                ' A target not opened yet (its placeholder alone) lists the pasted folder with all it holds once opened.
                                If Not IsDummyNode(mvarSelectedNode) Then mvarSelectedNode.Nodes.Add(vNode)
                                RemoveCutItem()
                            End If

                        Case mvarPPCopyObject.Tag.GetType() Is GetType(SolutionFile)
                            ' Add New File
                            Dim newFile As SolutionFile = Nothing
                            ' Print File
                            Dim oTreeNode As TreeNode

                            ' A cut report that is open is closed first, after telling the user, as Delete does.
                            If mvarPPCopyObject.Operation = PPCopyObject.OperationEnum.Cut AndAlso Me.Caller.IsSolutionFileOpened(CType(mvarPPCopyObject.Tag, SolutionFile)) Then
                                If MessageBox.Show("The report '" & CType(mvarPPCopyObject.Tag, SolutionFile).Name & "' will be closed." & vbCrLf & "Do you want to continue?", _
                                                   "Paste", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
                                Me.Caller.OnCloseDocument(CType(mvarPPCopyObject.Tag, SolutionFile))
                            End If
                            newFile = oTargetFolder.AddItem(CType(mvarPPCopyObject.Tag, SolutionFile), Nothing)
                            If newFile IsNot Nothing Then
                                ' Print File
                                oTreeNode = New TreeNode(newFile.Name)
                                oTreeNode.ImageIndex = 36
                                oTreeNode.SelectedImageIndex = 36
                                oTreeNode.Tag = newFile

                                ' A target not opened yet (its placeholder alone) lists the pasted file with all it holds once opened.
                                If Not IsDummyNode(mvarSelectedNode) Then mvarSelectedNode.Nodes.Add(oTreeNode)
                                RemoveCutItem()
                            End If
                    End Select

                Catch ex As Exception
                    MessageBox.Show(Me, ex.Message, "Error pasting item", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            ' Pasting onto a file does nothing.
            Case oMenuItem.Tag.GetType() Is GetType(SolutionFile)
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Once the copy of a cut file or folder stands in the target, the item goes from disk, from its
    ''' folder's list and from the tree, and nothing is left to paste. A copied item stays.
    ''' </summary>
    Private Sub RemoveCutItem()
        If mvarPPCopyObject.Operation <> PPCopyObject.OperationEnum.Cut Then Exit Sub
        If TypeOf mvarPPCopyObject.Tag Is SolutionFile Then
            Dim MyFile As SolutionFile = CType(mvarPPCopyObject.Tag, SolutionFile)
            IO.File.Delete(MyFile.FullName)
            MyFile.SolutionFolder.SolutionFiles.Remove(MyFile)
        Else
            Dim MyFolder As SolutionFolder = CType(mvarPPCopyObject.Tag, SolutionFolder)
            IO.Directory.Delete(MyFolder.DisplayLocation, True)
            MyFolder.Parent.SolutionFolders.Remove(MyFolder)
        End If
        RemoveTaggedNode(Me.Nodes, mvarPPCopyObject.Tag)
        mvarPPCopyObject = Nothing
    End Sub

    ''' <summary>
    ''' The node of the cut item leaves the tree and its item its folder's list. Both are found by the
    ''' item's place on disk: a Refresh between the cut and the paste gave them new objects.
    ''' </summary>
    Private Sub RemoveTaggedNode(ByVal MyNodes As TreeNodeCollection, ByVal MyTag As Object)
        For Each MyNode As TreeNode In MyNodes
            If MyNode.Tag IsNot Nothing AndAlso MyNode.Tag.GetType() Is MyTag.GetType() AndAlso String.Equals(ItemLocation(MyNode.Tag), ItemLocation(MyTag), StringComparison.OrdinalIgnoreCase) Then
                If TypeOf MyNode.Tag Is SolutionFile Then CType(MyNode.Tag, SolutionFile).SolutionFolder.SolutionFiles.Remove(CType(MyNode.Tag, SolutionFile)) Else CType(MyNode.Tag, SolutionFolder).Parent.SolutionFolders.Remove(CType(MyNode.Tag, SolutionFolder))
                MyNode.Remove()
                Exit Sub
            End If
            RemoveTaggedNode(MyNode.Nodes, MyTag)
        Next
    End Sub

    ''' <summary>A report file's full name or a folder's location.</summary>
    Private Shared Function ItemLocation(ByVal MyItem As Object) As String
        Return IO.Path.GetFullPath(If(TypeOf MyItem Is SolutionFile, CType(MyItem, SolutionFile).FullName, CType(MyItem, SolutionFolder).DisplayLocation))
    End Function
#End Region ' Menu Paste

#End Region ' Shortcuts Menu Handlings


End Class
