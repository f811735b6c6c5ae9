' RepositorySource: members its own code uses and no file of the first commit holds.

Partial Public Class RepositorySource

    ' Rename waits while the report (or a report of the group) is the window's current document: the document's title
    ' is the report's full name (PowerPanels.87 Execute(Report); a name longer than 35 characters shows its first 35
    ' and "..."), and a group's full name begins its reports' full names.
    Private Function ThisReportFullyOpen(ByVal MyNode As TreeNode) As Boolean
        Dim MyDocument As Control
        Dim MyTitle As String
        Dim MyName As String
        Dim MyCut As Boolean

        If MyNode Is Nothing OrElse MyNode.Tag Is Nothing OrElse mvarCaller Is Nothing Then Return False
        MyDocument = TryCast(mvarCaller.CurrentDocument, Control)
        If MyDocument Is Nothing OrElse String.IsNullOrEmpty(MyDocument.Text) Then Return False

        If TypeOf MyNode.Tag Is Global.PowerPanels.Repositories.Report Then
            MyName = CStr(GetReportFullName(MyNode.Tag))
        ElseIf TypeOf MyNode.Tag Is Global.PowerPanels.Repositories.ReportGroup Then
            MyName = CStr(GetReportGroupFullName(MyNode.Tag))
        Else
            Return False
        End If
        If String.IsNullOrEmpty(MyName) Then Return False

        MyTitle = MyDocument.Text
        MyCut = MyTitle.EndsWith("...")
        If MyCut Then MyTitle = MyTitle.Substring(0, MyTitle.Length - 3)
        Return MyTitle.StartsWith(MyName) OrElse (MyCut AndAlso MyName.StartsWith(MyTitle))
    End Function

    ' UnRegister (its menu item had no handler): the solution client forgets the repository, and its node goes.
    Private Sub OnMenuUnregister(ByVal MySender As Object, ByVal e As System.EventArgs) Handles MenuUnregister.Click
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        If Me.SelectedNode Is Nothing OrElse Not TypeOf Me.SelectedNode.Tag Is Global.PowerPanels.Repositories.PowerPanelsRepository Then Exit Sub
        Dim MyRepository As Global.PowerPanels.Repositories.PowerPanelsRepository = CType(Me.SelectedNode.Tag, Global.PowerPanels.Repositories.PowerPanelsRepository)
        If CType(Me.Caller.SolutionClient, Cydalio.Solutions.SolutionClient).UnRegisterPowerPanelsRepository(MyRepository, MyError) Then
            MyRepository.Disconnect()
            Me.SelectedNode.Remove()
        ElseIf MyError IsNot Nothing Then
            MessageBox.Show(MyError.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

End Class
