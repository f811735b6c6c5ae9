Partial Public Class RSSource

   ''' <summary>
   ''' Fills a server or folder node with its folders and reports. A server is connected first
   ''' when it is not; each folder gets the "_node_Dummy_" placeholder so BeforeExpand loads it
   ''' when it opens.
   ''' </summary>
   Private Sub AddFoldersandReports(ByVal MyParentNode As TreeNode)

      Dim MyItems As Cydalio.ReportingServices.ObjectModel.CatalogItems = Nothing
      Dim MyServer As Cydalio.ReportingServices.ObjectModel.ReportServer
      Dim MyErrorInfo As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
      Dim MyNode As TreeNode
      Dim MyFolder As Cydalio.ReportingServices.ObjectModel.Folder

      If MyParentNode Is Nothing OrElse MyParentNode.Tag Is Nothing Then Exit Sub

      Me.Cursor = Cursors.WaitCursor
      Try
         Select Case True
            Case MyParentNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.ReportServer)
               MyServer = CType(MyParentNode.Tag, Cydalio.ReportingServices.ObjectModel.ReportServer)
               If Not MyServer.IsConnected Then
                  MyServer.Connect(Nothing, MyErrorInfo)
               End If
               If Not MyServer.IsConnected Then
                  If MyErrorInfo IsNot Nothing Then
                     MessageBox.Show(MyErrorInfo.Description, MyErrorInfo.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
                  End If
                  ' The placeholder goes back, so the server can be expanded and tried again.
                  MyParentNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                  Exit Sub
               End If
               MyItems = MyServer.CatalogItems

            Case MyParentNode.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Folder)
               ' Listed by the folder's path on its server.
               MyFolder = CType(MyParentNode.Tag, Cydalio.ReportingServices.ObjectModel.Folder)
               MyItems = MyFolder.Server.GetCatalogItemsByPath(MyFolder.CatalogItem.Path)
         End Select

         If MyItems Is Nothing Then Exit Sub

         For Each MyItem As Object In MyItems
            Select Case True
               Case MyItem.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Folder)
                  AddFolder(MyParentNode, CType(MyItem, Cydalio.ReportingServices.ObjectModel.Folder))
                  MyParentNode.Nodes(MyParentNode.Nodes.Count - 1).Nodes.Add(New TreeNode("_node_Dummy_"))

               Case MyItem.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Report)
                  MyNode = New TreeNode(CType(MyItem, Cydalio.ReportingServices.ObjectModel.Report).Name)
                  MyNode.ImageIndex = 109
                  MyNode.SelectedImageIndex = 109
                  MyNode.Tag = MyItem
                  MyParentNode.Nodes.Add(MyNode)
            End Select
         Next
      Catch ex As Exception
         MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Finally
         Me.Cursor = Cursors.Default
      End Try

   End Sub

End Class
