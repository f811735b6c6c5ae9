' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
    Partial Public Class DialogParameterCurrentValue

' Moved out of DialogParameterCurrentValue.8.vb: handlers nothing calls or wires them; written for another designer of the dialog (TreeCurrentValue, ComboCurrentValueType, ValueDynamicListMember,
' lvSelectedMembers, ParameterItem...) and another OLAP model (Cube.GetChildren/GetDescendants, Level.LevelNumber, FilterOptionEnum.Complex...).

        Private Sub tvAvailableMembers_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
            Dim aInProgress As Boolean = mvarFirstPass

            ' While mvarFirstPass is True, a check change returns here and UpdateControlsState is
            ' not run for it.
            If (aInProgress) Then Return

            UpdateControlsState()

        End Sub

        Private Sub tvAvailableMembers_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
            Dim aIsEmpty As Boolean
            Dim aIsItemTypeOk As Boolean

            ' The selection is cleared before any test, so a rejected click leaves no selected
            ' node: one with no node, no tag, or a tag that doesn't match the parameter's item
            ' type.
            mvarSelectedNode = Nothing

            aIsEmpty = e.Node Is Nothing
            If (aIsEmpty) Then Return

            aIsEmpty = e.Node.Tag Is Nothing
            If (aIsEmpty) Then Return

            ' Select Case True runs the first Case whose test is True. GetType() Is compares exact
            ' types, so a tag whose class derives from Hierarchy or Level matches neither case and
            ' no node is kept.
            Select Case True
                Case (e.Node.Tag.GetType() Is GetType(Hierarchy))
                    ' A Hierarchy node is kept only for ParameterSelectHierarchy, and a Level node
                    ' only for ParameterSelectLevel. For example, clicking a Level node while
                    ' ItemType is ParameterSelectHierarchy leaves mvarSelectedNode as Nothing.
                    aIsItemTypeOk = Me.ParameterItem.ItemType = PivotParameterItemEnum.ParameterSelectHierarchy
                    If (aIsItemTypeOk) Then
                        mvarSelectedNode = e.Node
                    End If
                Case (e.Node.Tag.GetType() Is GetType(Level))
                    aIsItemTypeOk = Me.ParameterItem.ItemType = PivotParameterItemEnum.ParameterSelectLevel
                    If (aIsItemTypeOk) Then
                        mvarSelectedNode = e.Node
                    End If
            End Select

            ' Only clicks on a node that carries a tag reach this refresh, whether or not a node
            ' was kept.
            UpdateControlsState()
        End Sub

        Private Sub OnListViewControlResize(ByVal sender As Object, ByVal e As EventArgs)
            Try
                ' The first column takes 95% of the list width. A width of 400 gives CInt(380.0) =
                ' 380, and a width of 210 gives 199.5, which CInt rounds to the even value 200.
                Me.lvSelectedMembers.Columns(0).Width = CInt(Me.lvSelectedMembers.Width * 0.95)

                ' If the list has no column, Columns(0) throws and the empty Catch swallows it, so
                ' a resize never raises.
                Me.lvSelectedMembers.View = View.Details
            Catch aBaseException As Exception
            End Try
        End Sub

        Private Sub OnListViewControlItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs)
            If (mvarFirstPass) Then Return

            UpdateControlsState()
        End Sub

        Private Sub lvSelectedMembers_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            Dim aSelected As ListViewItem
            Dim aInProgress As Boolean
            Dim aIsItemTypeOk As Boolean

            ' The same mvarFirstPass guard as the tree handlers: no selection change and no
            ' refresh while it is True.
            aInProgress = mvarFirstPass
            If (aInProgress) Then Return

            ' Cleared first, so a click on empty space or on a non-matching item leaves no
            ' selected item.
            mvarSelectedItem = Nothing
            ' GetItemAt takes client coordinates and returns Nothing when no item lies under the
            ' point.
            aSelected = Me.lvSelectedMembers.GetItemAt(e.X, e.Y)

            ' The flag is reused here: True now means the click hit an item that carries a tag.
            aInProgress = aSelected IsNot Nothing AndAlso aSelected.Tag IsNot Nothing
            If (aInProgress) Then
                Select Case True
                    Case (aSelected.Tag.GetType() Is GetType(Dimension))
                        ' A Dimension item is kept only for ParameterSelectDimension, and a Level
                        ' item only for ParameterSelectLevel. Tags are compared by exact type.
                        aIsItemTypeOk = Me.ParameterItem.ItemType = PivotParameterItemEnum.ParameterSelectDimension
                        If (aIsItemTypeOk) Then
                            mvarSelectedItem = aSelected
                        End If
                    Case (aSelected.Tag.GetType() Is GetType(Hierarchy))
                    Case (aSelected.Tag.GetType() Is GetType(Level))
                        aIsItemTypeOk = Me.ParameterItem.ItemType = PivotParameterItemEnum.ParameterSelectLevel
                        If (aIsItemTypeOk) Then
                            mvarSelectedItem = aSelected
                        End If
                End Select
            End If

            ' This runs for every click that passes the mvarFirstPass guard, whether an item was
            ' kept or not.
            UpdateControlsState()
        End Sub

        Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
            Dim aKey As Keys
            Dim aIsEnter As Boolean
            Dim aCheck As Boolean

            aKey = e.KeyCode
            ' Enter acts as OK only while btnOK is enabled; otherwise the key is ignored and
            ' nothing else is tested.
            aIsEnter = aKey = Keys.Enter

            If (aIsEnter) Then
                aCheck = Not Me.btnOK.Enabled
                If (aCheck) Then Return

                ' The handlers are called directly, so the sender is Nothing and the args are
                ' EventArgs.Empty.
                OnOK(Nothing, EventArgs.Empty)

                Exit Sub
            End If

            ' Escape cancels whatever the state of the OK button.
            aCheck = aKey = Keys.Escape
            If (aCheck) Then
                OnCancel(Nothing, EventArgs.Empty)

                Exit Sub
            End If

            ' F1 opens help; any other key does nothing.
            aCheck = aKey = Keys.F1
            If Not aCheck Then Exit Sub
            OnHelp(Nothing, EventArgs.Empty)
        End Sub

        Private Sub txtCurrentValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim aIsInProgress As Boolean = mvarFirstPass

            If (aIsInProgress) Then Return

            UpdateControlsState()
        End Sub

' Moved out of DialogParameterCurrentValue.8.vb: the tree's expand handler, which nothing wires and which calls the level and member loaders moved to DialogParameterCurrentValue.6.Other.vb.
        ''' <summary>
        ''' Loads children on demand, only when the node's sole child is the placeholder. Only Level
        ''' and Member tags are loaded; any other tag keeps its placeholder.
        ''' </summary>
        Private Sub tvAvailableMembers_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
            Dim aNode As TreeNode = e.Node
            Dim aIsNotExpandable As Boolean

            aIsNotExpandable = aNode Is Nothing
            If (aIsNotExpandable) Then Return

            aIsNotExpandable = aNode.Tag Is Nothing
            If (aIsNotExpandable) Then Return

            ' A node with no children or with two or more children counts as already loaded, so
            ' expanding it again doesn't reload it.
            aIsNotExpandable = Not (aNode.Nodes.Count = 1)
            If (aIsNotExpandable) Then Return

            aIsNotExpandable = Not (aNode.Nodes(0).Text = "_node_Dummy_")
            If (aIsNotExpandable) Then Return

            Select Case True
                Case (aNode.Tag.GetType() Is GetType(Level))
                    ' The placeholder is removed before loading so it doesn't remain among the
                    ' real children. After this the node no longer passes the placeholder test, so
                    ' later expands skip loading.
                    aNode.Nodes.Clear()
                    AddLevelMembers(Me.tvAvailableMembers, aNode)
                Case (aNode.Tag.GetType() Is GetType(Member))
                    aNode.Nodes.Clear()
                    AddMemberMembers(Me.tvAvailableMembers, aNode)
            End Select

        End Sub

End Class
End Namespace
