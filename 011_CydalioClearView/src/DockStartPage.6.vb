Imports Cydalio.Solutions
Imports Cydalio.Win.Controls

Partial Public Class DockStartPage
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILicense

#Region " Variables "

#End Region

#Region " Methods "

    Private Sub OnMenuDelete(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim mBln As Boolean

        mBln = mvarSelectedNode Is Nothing
        If mBln = True Then Exit Sub

        mBln = mvarSelectedNode.Tag Is Nothing
        If mBln = True Then Exit Sub

        mBln = Not mvarSelectedNode.CanBeDeleted
        If mBln = True Then Exit Sub

        Select Case mvarSelectedNode.NodeType
            Case SPNodeTypeEnum.ReportGroup
                mBln = mvarSelectedNode.Tag IsNot Nothing
                If mBln = True Then
                    ' A group node's Tag is the level itself, so the whole level and its
                    ' reports leave the explorer.
                    StartPageExplorer.StartPageLevels.Remove(CType(mvarSelectedNode.Tag, StartPageLevel))
                    SaveStartPage()
                    RefreshStartPage()
                End If
            Case SPNodeTypeEnum.Report
                mBln = mvarSelectedNode IsNot Nothing
                If mBln = True Then
                    ' A report node's Tag is taken as its owning level, so the node is removed
                    ' from that level's list.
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

        ' A cancelled dialog and an empty name both leave mValue empty, so a name can never be
        ' cleared; CStr turns a Nothing value into an empty string too.
        mBln = (mValue = String.Empty)
        If mBln = True Then Exit Sub

        SetNodeText(mvarSelectedNode, mValue)
        SaveStartPage()
        RefreshStartPage()

    End Sub

    Friend Function GetStartupObjects() As List(Of SolutionFile)

        Dim mFile As SolutionFile
        Dim mObjects As New List(Of SolutionFile)

        ' With one node or none, the loop is skipped and an empty list comes back, never
        ' Nothing.
        If SPLStartUp.StartPageNodes.Count > 1 Then
            For Each mNode As StartPageNode In SPLStartUp.StartPageNodes
                ' Only nodes that can be deleted count as startup files; fixed nodes are
                ' skipped.
                If mNode.CanBeDeleted = True AndAlso mNode.Tag Is Nothing = False Then
                    ' Exact type match: a Tag of a type derived from SolutionFile is left out.
                    If mNode.Tag.GetType Is GetType(SolutionFile) = True Then
                        mFile = CType(mNode.Tag, SolutionFile)
                        mObjects.Add(mFile)
                    End If
                End If
            Next
        End If

        Return mObjects

    End Function

    Private Function SetLocalization(ByVal MyString As String) As String

        Dim mBln As Boolean
        Dim mValue As String

        ' Nothing and empty input both give String.Empty.
        mBln = String.IsNullOrEmpty(MyString)
        If mBln = True Then
            mValue = String.Empty
        Else
            ' @Solution is replaced before @Location, so a title holding "@Location" gets the
            ' location as well. Example: "Open @Solution" with title "Sales" gives "Open
            ' Sales".
            MyString = Replace(MyString, "@Solution", Solution.Title)
            MyString = Replace(MyString, "@Location", Solution.Location)
            mValue = MyString
        End If

        Return mValue

    End Function

#End Region

#Region "IToolTip Properties"

    Public Property ShowToolTips As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            ' The value lives in the hosting window; the setter stores nothing, and Parent
            ' must implement IToolTip or the cast throws.
            Return CType(Me.Parent, PowerPanels.Repositories.IToolTip).ShowToolTips
        End Get
        Set(value As Boolean)

        End Set
    End Property

    Public ReadOnly Property C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Get
            Return CType(Me.Parent, PowerPanels.Repositories.IToolTip).C1SuperTooltip
        End Get
    End Property

#End Region

#Region " Property License"

    Public ReadOnly Property License As Common.Constants.LicenseEnum Implements Common.ILicense.License
        Get
            ' Parent must implement the repositories ILicense, or the cast throws.
            Return CType(Me.Parent, PowerPanels.Repositories.ILicense).License
        End Get
    End Property

#End Region

End Class
