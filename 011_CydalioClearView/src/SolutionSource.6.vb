' Handles label editing, dragging, clicks and the "add existing solution" menu for the solution
' tree. BeforeLabelEdit decides by the node's tag type whether a rename is allowed, then hands off
' to DelayLabelEdit. DelayLabelEdit cancels a left-click edit and arms one shared timer with the
' node; the tick restarts the edit only if that node is still selected. A double-click stops that
' timer first, so a double-click opens the file instead of renaming it. The menu handler checks a
' browsed path against the registered solutions, registers it, then rebuilds the tree.
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Solutions

Partial Public Class SolutionSource
    Inherits TreeView
    Implements ISuperToolTip
    Implements IColorSchema
    Implements ILicense

    ''' <summary>
    ''' A missing node or tag switches LabelEdit off for the whole tree rather than cancelling only
    ''' this edit, which also makes a later timer tick skip BeginEdit.
    ''' </summary>
    Private Sub SolutionSource_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs)
        If e.Node Is Nothing Then
            Me.LabelEdit = False
            Return
        End If

        If e.Node.Tag Is Nothing Then
            Me.LabelEdit = False
            Return
        End If

        ' Select Case True runs the first case whose exact type test holds, so subclasses of these
        ' types fall to Case Else and are cancelled; the empty DataSource and SolutionFile cases
        ' leave the edit allowed.
        Select Case True
            Case e.Node.Tag.GetType() Is GetType(DataSource)

            Case e.Node.Tag.GetType() Is GetType(SolutionFolder)
                ' Cannot rename default solution folder.
                e.CancelEdit = (DirectCast(e.Node.Tag, SolutionFolder).Type = SolutionFolderType.Root)

            Case e.Node.Tag.GetType() Is GetType(SolutionFile)

            Case Else
                e.CancelEdit = True
        End Select

        ' Runs for every tagged node, including cancelled ones; DelayLabelEdit does nothing once
        ' CancelEdit is set.
        DelayLabelEdit(e)
    End Sub

    ''' <summary>
    ''' Mono begins the edit at the press of a click on the selected node, so a double-click's second press fell
    ''' into the edit box; as on Windows, the edit waits out the double-click time and a double-click stops it
    ''' (the Repositories explorer's too).
    ''' </summary>
    Friend Shared Sub DelayLabelEdit(ByVal e As System.Windows.Forms.NodeLabelEditEventArgs)
        ' Only edits begun with the left button held are deferred; edits started any other way
        ' pass straight through. The edit is cancelled now and the node kept in the timer's Tag.
        ' With a 500 ms double-click time, the tick retries 500 ms later. There is one shared
        ' timer for all trees, so a newer pending edit replaces the older node.
        If Not e.CancelEdit AndAlso Control.MouseButtons = MouseButtons.Left Then
            e.CancelEdit = True
            mvarLabelEditTimer.Interval = SystemInformation.DoubleClickTime
            mvarLabelEditTimer.Tag = e.Node
            mvarLabelEditTimer.Start()
        End If
    End Sub

    Private Shared Sub mvarLabelEditTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mvarLabelEditTimer.Tick
        ' The cast relies on Tag holding the TreeNode stored by DelayLabelEdit; TreeView is
        ' Nothing if the node was removed from its tree meanwhile.
        Dim MyTree As TreeView = CType(mvarLabelEditTimer.Tag, TreeNode).TreeView
        mvarLabelEditTimer.Stop()
        ' BeginEdit raises BeforeLabelEdit again. That pass gets through DelayLabelEdit as long as
        ' the left button is no longer down, so the edit actually opens.
        If MyTree IsNot Nothing AndAlso MyTree.LabelEdit AndAlso mvarLabelEditTimer.Tag Is MyTree.SelectedNode Then MyTree.SelectedNode.BeginEdit()
    End Sub

    Private Sub SolutionSource_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs)

        Dim data As DataObject
        Dim DragAction As DragDropEffects
        Dim ItemNode As TreeNode

        ' Drags start only with the left button, and only for nodes tagged with exactly DataSource
        ' or SolutionFile; other tags leave the Select without a drag.
        If Not e.Button = MouseButtons.Left Then
            Return
        End If

        If Not e.Item.GetType() Is GetType(TreeNode) Then
            Return
        End If

        ItemNode = CType(e.Item, TreeNode)

        If ItemNode.Tag Is Nothing Then
            Return
        End If

        Select Case True
            Case ItemNode.Tag.GetType() Is GetType(DataSource), ItemNode.Tag.GetType() Is GetType(SolutionFile)
                ' Initialize the drag data with the object of the node.
                data = New DataObject()

                DragAction = DragDropEffects.Copy
                ' The format key is the tag's Type, so a drop target must ask for that same type
                ' to get the object back.
                data.SetData(ItemNode.Tag.GetType(), ItemNode.Tag)

                ' Start the drag-and-drop operation.
                DoDragDrop(data, DragAction)
        End Select

    End Sub


    Protected Overridable Function NodeHitTest(ByVal x As Integer, ByVal y As Integer) As TreeNode
        Dim Bounds As Rectangle
        Dim hit_node As TreeNode
        Dim p As Point

        ' GetNodeAt alone may return a node for a point on its row. The Contains check below
        ' narrows the hit to points inside the node's Bounds.
        hit_node = Me.GetNodeAt(x, y)

        If Not hit_node Is Nothing Then
            p = New Point()
            p.X = x
            p.Y = y

            Bounds = hit_node.Bounds

            If Bounds.Contains(p) Then
                NodeHitTest = hit_node
                Return NodeHitTest
            End If
        End If

        NodeHitTest = Nothing
    End Function


    Private Sub SolutionSource_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
        Dim pos As Point

        ' Untagged nodes are neither selected nor given a context menu.
        If e.Node.Tag Is Nothing Then
            Return
        End If

        Me.SelectedNode = e.Node
        Me.mvarSelectedNode = e.Node

        Select Case e.Button
            Case MouseButtons.Left

            Case MouseButtons.Right
                ' Right mouse click
                Me.PrepareContextMenu(e.Node.Tag)
                pos = New Point(e.X, e.Y)
                PopupMenu.Show(Me.PointToScreen(pos))
        End Select

    End Sub

    Private Sub SolutionSource_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
        ' Stopping the shared timer cancels the edit armed by this double-click's first press,
        ' whichever button was used.
        mvarLabelEditTimer.Stop()

        If e.Button = MouseButtons.Left Then

            If e.Node.Tag Is Nothing Then
                Return
            End If

            If Not e.Node.Tag.GetType() Is GetType(SolutionFile) Then
                Return
            End If

            ' Caller must also implement ISolutionClientObjects. A file that is already open is
            ' not executed again.
            If Not CType(Me.Caller, ISolutionClientObjects).IsSolutionFileOpened(CType(e.Node.Tag, SolutionFile)) Then
                Me.Execute(CType(e.Node.Tag, SolutionFile))
            End If

        End If
    End Sub


    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    Public ReadOnly Property SolutionClient() As SolutionClient
        Get
            ' Created on first access and reused afterwards.
            If mvarSolutionClient Is Nothing Then
                mvarSolutionClient = New SolutionClient()
            End If

            Return mvarSolutionClient
        End Get
    End Property

    Public Property FindNode() As TreeNode
        Get
            Return mvarFindNode
        End Get
        Set(ByVal value As TreeNode)
            mvarFindNode = value
        End Set
    End Property

#Region "Menu"

    Friend Sub OnMenuAddExistingSolution(ByVal sender As Object, ByVal e As EventArgs)
        Dim SolutionFolderError As ApplicationError
        Dim sSolutionPath As String
        Dim SourceSolution As Solution

        sSolutionPath = ""

        ' Add existing solution using browse dialog
        Using dlgOpen As New DialogOpenSolution(Me.Caller.ColorSchema)
            dlgOpen.ShowDialog()

            If dlgOpen.DialogOk Then
                sSolutionPath = dlgOpen.ItemLocation
            End If
        End Using

        ' An empty path means the dialog was not confirmed or returned no location.
        If String.IsNullOrEmpty(sSolutionPath) Then
            Return
        End If

        If SolutionClient.Solutions IsNot Nothing AndAlso SolutionClient.Solutions.Count > 0 Then

            ' A registered solution found under this exact path key is rejected first.
            If Not SolutionClient.Solutions.Item(sSolutionPath) Is Nothing Then
                Dim sMsg1 As String = ""
                sMsg1 = "Cannot add solution" & vbCr
                sMsg1 = sMsg1 & "Solution location already registered." & vbCr
                MessageBox.Show(sMsg1, "Solution", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            ' Then a path equal to any registered solution's DisplayLocation is rejected.
            For Each ASavedSolution As Solution In SolutionClient.Solutions

                ' Check to see if the path belongs to a registered solution
                If sSolutionPath.Equals(ASavedSolution.DisplayLocation) Then
                    Dim sMsg2 As String
                    sMsg2 = "Cannot add solution" & vbCr
                    sMsg2 = sMsg2 & "Solution cannot be created inside another solution." & vbCr
                    MessageBox.Show(sMsg2, "Solution", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If
            Next

        End If

        ' OK for new solution
        SourceSolution = New Solution(SolutionClient, sSolutionPath, False)
        SolutionFolderError = Nothing

        If SourceSolution.IsValid Then

            If Not SolutionClient.RegisterSolution(SourceSolution, SolutionFolderError) Then
                ' RegisterSolution can fail without setting an error, so a generic error with code
                ' 65535 is built to keep the message from being empty.
                If SolutionFolderError Is Nothing Then
                    SolutionFolderError = New ApplicationError(ErrorTypeEnum.DatabaseError _
                        , ErrorSeverityEnum.Severe, 65535, "Solution is not valid." _
                        , "SolutionClient", "SolutionClient " & vbCrLf & "Function: RegisterSolution()")
                End If

                MessageBox.Show(Me, SolutionFolderError.Description, "Error registering solution", MessageBoxButtons.OK _
                    , MessageBoxIcon.Hand)
                Return
            End If

            ' The tree is rebuilt only after a successful registration.
            Me.InitialiseSolutions()

        Else
            ' An invalid solution gets the same generic error text, but shown with the exclamation
            ' icon rather than the hand.
            SolutionFolderError = New ApplicationError(ErrorTypeEnum.DatabaseError _
                , ErrorSeverityEnum.Severe, 65535, "Solution is not valid." _
                , "SolutionClient", "SolutionClient " & vbCrLf & "Function: RegisterSolution()")

            MessageBox.Show(Me, SolutionFolderError.Description, "Error registering solution", MessageBoxButtons.OK _
                , MessageBoxIcon.Exclamation)
            Return
        End If

    End Sub


#End Region


End Class
