''' <summary>
''' Plain handlers of the explorer's Connect, Properties and Copy items, which the menu offers and
''' nothing handled: no handler of them stands in the first commit.
''' </summary>
Partial Public Class RSSource

   ''' <summary>
   ''' Connects the selected server and lists its folders and reports under it.
   ''' </summary>
   Private Sub OnMenuConnect(ByVal MySender As Object, ByVal e As EventArgs) Handles MenuConnect.Click
      If Me.SelectedNode Is Nothing OrElse Not TypeOf Me.SelectedNode.Tag Is Cydalio.ReportingServices.ObjectModel.ReportServer Then Exit Sub
      Me.SelectedNode.Nodes.Clear()
      Me.AddFoldersandReports(Me.SelectedNode)
      Me.SelectedNode.Expand()
   End Sub

   ''' <summary>
   ''' Shows the selected server's name, its registered address and whether it is connected.
   ''' </summary>
   Private Sub OnMenuProperties(ByVal MySender As Object, ByVal e As EventArgs) Handles MenuProperties.Click
      If Me.SelectedNode Is Nothing OrElse Not TypeOf Me.SelectedNode.Tag Is Cydalio.ReportingServices.ObjectModel.ReportServer Then Exit Sub
      Dim MyServer As Cydalio.ReportingServices.ObjectModel.ReportServer = CType(Me.SelectedNode.Tag, Cydalio.ReportingServices.ObjectModel.ReportServer)
      MessageBox.Show("Name: " & MyServer.Name & Environment.NewLine & "Url: " & MyServer.RegisteredUrl & Environment.NewLine &
                      "Connected: " & If(MyServer.IsConnected, "Yes", "No"), My.Resources.PowerPanels.ELEMENT_PROPERTIES,
                      MessageBoxButtons.OK, MessageBoxIcon.Information)
   End Sub

   ''' <summary>
   ''' Puts the selected report on the clipboard under its type, as a drag of it carries it.
   ''' </summary>
   Private Sub OnMenuCopy(ByVal MySender As Object, ByVal e As EventArgs) Handles MenuCopy.Click
      If Me.SelectedNode Is Nothing OrElse Not TypeOf Me.SelectedNode.Tag Is Cydalio.ReportingServices.ObjectModel.Report Then Exit Sub
      Dim MyDataObject As New DataObject
      MyDataObject.SetData(Me.SelectedNode.Tag.GetType, Me.SelectedNode.Tag)
      Clipboard.SetDataObject(MyDataObject)
   End Sub

End Class
