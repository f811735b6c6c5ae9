' Replaces the @Solution and @Location markers in a string with the current solution's title and
' location, and deletes or renames the selected start page node. Both handlers stop when no node
' is selected or the node has no Tag. Each change is then written with SaveStartPage before
' RefreshStartPage redraws the page, in that order.
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls

Partial Public Class DockStartPage

' Moved out of DockStartPage.6.vb: the delete and rename handlers (no menu item attaches them) and
' SetLocalization (called by nothing) save, refresh and rename start page nodes through
' SaveStartPage, RefreshStartPage, SetNodeText and a Solution title of another start page design
' that no file holds; they stay out of the build (README).

    Private Function SetLocalization(ByVal MyString As String) As String

        Dim mBln As Boolean
        Dim mValue As String

        ' Empty or Nothing input gives an empty string, never Nothing.
        mBln = String.IsNullOrEmpty(MyString)
        If mBln = True Then
            mValue = String.Empty
        Else
            ' Every occurrence is replaced, so "@Solution at @Location" becomes the solution's
            ' title, " at ", then its location.
            MyString = Replace(MyString, "@Solution", Solution.Title)
            MyString = Replace(MyString, "@Location", Solution.Location)
            mValue = MyString
        End If

        Return mValue

    End Function


    Private Sub OnMenuDelete(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim mBln As Boolean

        mBln = mvarSelectedNode Is Nothing
        If mBln = True Then Exit Sub

        mBln = mvarSelectedNode.Tag Is Nothing
        If mBln = True Then Exit Sub

        ' A node with CanBeDeleted set to False stays, whatever its type.
        mBln = Not mvarSelectedNode.CanBeDeleted
        If mBln = True Then Exit Sub

        Select Case mvarSelectedNode.Type
            Case SPNodeTypeEnum.ReportGroup
                mBln = mvarSelectedNode.Tag IsNot Nothing
                If mBln = True Then
                    ' A group node's Tag is its level, so removing that level drops the group
                    ' together with every node on it.
                    StartPageExplorer.StartPageLevels.Remove(CType(mvarSelectedNode.Tag, StartPageLevel))
                    SaveStartPage()
                    RefreshStartPage()
                End If
            Case SPNodeTypeEnum.Report
                mBln = mvarSelectedNode IsNot Nothing
                If mBln = True Then
                    ' The Tag of a report node is cast to a level, and the node is removed from
                    ' that level's node list.
                    CType(mvarSelectedNode.Tag, StartPageLevel).StartPageNodes.Remove(mvarSelectedNode)
                    SaveStartPage()
                    RefreshStartPage()
                End If
        End Select

    End Sub

    Private Sub OnMenuRename(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim mValue As String
        Dim mBln As Boolean

        mBln = mvarSelectedNode Is Nothing
        If mBln = True Then Exit Sub

        mBln = mvarSelectedNode.Tag Is Nothing
        If mBln = True Then Exit Sub

        mValue = String.Empty

        Using mDialog As New DialogRename(StartPageExplorer.ParentWindow, mvarSelectedNode.Text, Nothing)
            mDialog.ShowDialog(Me)
            mBln = mDialog.DialogOk
            If mBln = True Then
                mValue = CStr(mDialog.NewName)
            End If
        End Using

        ' A cancelled dialog or an empty new name leaves mValue empty, so nothing is renamed or
        ' saved.
        mBln = (mValue = String.Empty)
        If mBln = True Then Exit Sub

        ' The text is set first so that the save and refresh which follow use the new name.
        SetNodeText(mvarSelectedNode, mValue)
        SaveStartPage()
        RefreshStartPage()

    End Sub
End Class
