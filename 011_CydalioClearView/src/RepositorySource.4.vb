' Lets users rename report groups and reports in place in this tree, and adds the server and
' report-group nodes it shows. BeforeLabelEdit allows an edit to start only on nodes whose Tag is
' a ReportGroup or Report, then hands the event to SolutionSource.DelayLabelEdit. AfterLabelEdit
' checks the typed name for cancellation, blankness and forbidden characters, requires the item's
' repository to exist, be authenticated and grant admin rights, and then calls Rename on the
' tagged object. AddServer and AddReportGroup store the domain object in each node's Tag and add a
' placeholder child so the node can be expanded.
Imports PowerPanels.Repositories
Imports Cydalio.Common.ErrorInfo

Partial Public Class RepositorySource
    Inherits TreeView


#Region " Internal TreeView Event Procedures "

    Private Sub Me_AfterLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs) Handles Me.AfterLabelEdit
        Dim mReportGroup As ReportGroup
        Dim mReport As Report
        Dim mReportErrorInfo As ApplicationError
        Dim mGroupErrorInfo As ApplicationError
        Dim mCheckName As Boolean
        Dim mResult As Boolean

        ' Label is Nothing when the edit was cancelled
        mCheckName = e.Label Is Nothing
        ' A Nothing label means the user cancelled; switching LabelEdit off disables label editing
        ' for the whole tree, not just this node.
        If mCheckName Then
            Me.LabelEdit = False
            Exit Sub
        End If

        ' Reject a blank name
        mCheckName = String.IsNullOrEmpty(e.Label) OrElse Len(e.Label) = 0 OrElse Len(Trim(e.Label)) = 0
        If mCheckName Then
            e.CancelEdit = True
            MessageBox.Show("Blank name", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Reopening the editor lets the user retype instead of losing the edit.
            e.Node.BeginEdit()
            Exit Sub
        End If

        ' Determine if item name is valid
        mCheckName = Me.CheckItemName(e.Label, True)
        If mCheckName = False Then
            e.CancelEdit = True
            Exit Sub
        End If

        ' Select Case True runs the first Case whose test is True; the Is comparison needs the
        ' exact type, so a type derived from ReportGroup or Report matches neither Case.
        Select Case True
            Case e.Node.Tag.GetType() Is GetType(ReportGroup)
                mReportGroup = CType(e.Node.Tag, ReportGroup)
                ' Reset before Rename so the error check below sees only what this call reports.
                mGroupErrorInfo = Nothing

                ' The checks run in order (missing repository, not signed in, not admin), and any
                ' failure cancels without a message, so the old label comes back.
                mResult = mReportGroup.Repository Is Nothing
                If mResult Then
                    e.CancelEdit = True
                    Exit Sub
                End If

                mResult = Not mReportGroup.Repository.Authenticated
                If mResult Then
                    e.CancelEdit = True
                    Exit Sub
                End If

                mResult = Not mReportGroup.Repository.IsAdmin
                If mResult Then
                    e.CancelEdit = True
                    Exit Sub
                End If

                mResult = mReportGroup.Rename(e.Label, mGroupErrorInfo)
                If mResult Then
                    e.Node.EndEdit(False)
                Else
                    e.CancelEdit = True
                    e.Node.BeginEdit()
                End If

                ' This check is separate from Rename's result, so an error description can appear
                ' even after a successful rename.
                mResult = mGroupErrorInfo IsNot Nothing
                If mResult Then
                    MessageBox.Show(mGroupErrorInfo.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            ' Same steps as the group branch, applied to a single report.
            Case e.Node.Tag.GetType() Is GetType(Report)
                mReport = CType(e.Node.Tag, Report)
                mReportErrorInfo = Nothing

                mResult = mReport.Repository Is Nothing
                If mResult Then
                    e.CancelEdit = True
                    Exit Sub
                End If

                mResult = Not mReport.Repository.Authenticated
                If mResult Then
                    e.CancelEdit = True
                    Exit Sub
                End If

                mResult = Not mReport.Repository.IsAdmin
                If mResult Then
                    e.CancelEdit = True
                    Exit Sub
                End If

                mResult = mReport.Rename(e.Label, mReportErrorInfo)
                If mResult Then
                    e.Node.EndEdit(False)
                Else
                    e.CancelEdit = True
                    e.Node.BeginEdit()
                End If

                mResult = mReportErrorInfo IsNot Nothing
                If mResult Then
                    MessageBox.Show(mReportErrorInfo.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

        End Select

    End Sub

    Private Sub Me_BeforeLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs) Handles Me.BeforeLabelEdit
        Dim mCheckNode As Boolean

        mCheckNode = e.Node Is Nothing
        If mCheckNode Then
            Me.LabelEdit = False
            Exit Sub
        End If

        ' Untagged nodes cannot be classified by type below, so editing is switched off for the
        ' whole tree.
        mCheckNode = e.Node.Tag Is Nothing
        If mCheckNode Then
            Me.LabelEdit = False
            Exit Sub
        End If

        ' Only report groups and reports can be renamed
        Select Case True
            ' Empty Case bodies leave the edit allowed for these two types.
            Case e.Node.Tag.GetType() Is GetType(ReportGroup)

            Case e.Node.Tag.GetType() Is GetType(Report)

            Case Else
                e.CancelEdit = True
        End Select
        ' Runs for every tagged node, including ones whose edit was just cancelled above.
        SolutionSource.DelayLabelEdit(e)

    End Sub

#End Region

#Region "Private procedures"

    ''' <summary>
    ''' Trims the name and fails if it contains any of the nine listed characters, e.g. "Q1/Q2" has
    ''' "/" at index 2, so it fails; an empty name passes here.
    ''' </summary>
    Private Function CheckItemName(ByVal MyCheckName As String, Optional ByVal MyFireMessage As Boolean = True) As Boolean
        Dim mColumn As String
        Dim mResult As Boolean
        Dim mFireMessage As Boolean

        ' Check for valid item name
        mColumn = Trim(MyCheckName)
        ' Check for invalid characters
        ' The invalid characters are backward slash, forward slash, colon, 
        ' asterisk, question mark, quotation mark, greater than, less than, vertical bar
        mResult = mColumn.IndexOfAny(New Char() {CChar("\"), CChar("/"), CChar(":"), CChar("*"), CChar("?"), CChar(""""), CChar("<"), CChar(">"), CChar("|")}) = -1
        If mResult = False Then
            mFireMessage = MyFireMessage
            If mFireMessage Then
                MessageBox.Show("Invalid item name." & vbCr & _
                                        "Since item naming is strictly followed." & _
                                        "Item cannot contain any of the following character." & vbCr & _
                                        "The invalid characters are: '\','/', ':', '*','?','""','<','>',|'", "PowerPanels", _
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return False
        End If

        Return True

    End Function

    Private Sub AddServer(ByRef MyServer As PowerPanelsRepository)
        Dim mServerNode As TreeNode

        ' The Tag holds the repository object, and the same image is used whether or not the node
        ' is selected.
        mServerNode = New TreeNode(MyServer.DisplayName)
        mServerNode.ImageIndex = 1
        mServerNode.SelectedImageIndex = 1
        mServerNode.Tag = MyServer
        Me.Nodes.Add(mServerNode)
        ' This placeholder child makes the node show as expandable before its real children exist.
        mServerNode.Nodes.Add(New TreeNode("_node_Dummy_"))

    End Sub

    ''' <summary>
    ''' Group nodes use image 9 normally and image 10 when selected, and get the same placeholder
    ''' child as servers.
    ''' </summary>
    Private Sub AddReportGroup(ByRef MyRootNode As TreeNode, ByVal MyReportGroup As ReportGroup)
        Dim mReportGroupNode As TreeNode

        mReportGroupNode = New TreeNode(MyReportGroup.ObjectName)
        mReportGroupNode.ImageIndex = 9
        mReportGroupNode.SelectedImageIndex = 10
        mReportGroupNode.Tag = MyReportGroup
        MyRootNode.Nodes.Add(mReportGroupNode)
        mReportGroupNode.Nodes.Add(New TreeNode("_node_Dummy_"))

    End Sub

#End Region

End Class
