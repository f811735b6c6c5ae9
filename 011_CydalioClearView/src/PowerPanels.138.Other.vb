' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.138.vb.


Partial Public Class PowerPanels

    Private Sub InitializeRecentDocumentList()
        ' The setting can be Nothing when no list was ever saved; an empty collection is
        ' created so the list always gets a non-null store.
        If My.Settings.RecentDocuments Is Nothing Then
            My.Settings.RecentDocuments = New Collections.Specialized.StringCollection
        End If
        ' Clearing first keeps repeated initialisation from duplicating the recent items in
        ' the menu.
        Me.CPRibbon.ApplicationMenu.RightPaneItems.Clear()
        mvarRecentDocumentList = New RecentDocumentList(Me.CPRibbon.ApplicationMenu.RightPaneItems, My.Settings.RecentDocuments, AddressOf LoadRecentDocument)
    End Sub

    Private Sub LoadRecentDocument(ByVal MyFilename As String)
        Dim sfile As Cydalio.Solutions.SolutionFile = Nothing

        If String.IsNullOrEmpty(MyFilename) Then Exit Sub

        ' A listed file that no longer exists is reported and nothing is opened.
        If Not System.IO.File.Exists(MyFilename) Then
            MsgBox("File does not exist: " & MyFilename)
            Exit Sub
        End If

        ' Clearing the selection first means only a node selected by the search below is acted
        ' on, never one left from an earlier selection.
        Me.SolutionSource.SelectedNode = Nothing
        Me.SolutionSource.FindSolutionFileNode(MyFilename, Nothing)
        If Me.SolutionSource.SelectedNode IsNot Nothing Then
            sfile = TryCast(Me.SolutionSource.SelectedNode.Tag, Cydalio.Solutions.SolutionFile)
            If sfile IsNot Nothing Then
                If Not sfile.CanOpen Then Exit Sub
                ' A file that is already open is not executed a second time.
                If Not Me.IsSolutionFileOpened(sfile) Then
                    Me.SolutionSource.Execute(sfile)
                End If
            End If
        End If
    End Sub

End Class
