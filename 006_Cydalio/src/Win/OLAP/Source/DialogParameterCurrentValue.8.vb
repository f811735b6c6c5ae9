Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
    Partial Public Class DialogParameterCurrentValue
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements IColorSchema

#Region "Variables"

#End Region

#Region "[Methods]"

        ''' <summary>
        ''' Walks the tree depth-first and appends the UniqueName of each checked Member or Measure
        ''' node to mvarCurrentValue, separated by ",|". The text is appended to whatever
        ''' mvarCurrentValue already holds. Example: checked A then B gives "A,|B" and sets
        ''' mvarIsBracketsNeed. A single checked node gives "A" and leaves the flag unchanged.
        ''' </summary>
        Private Sub PrepareMDX(ByVal MyNodes As TreeNodeCollection)
            For Each aNode As TreeNode In MyNodes
                Dim aIsSelected As Boolean
                Dim aHasChildren As Boolean
                Dim aIsDummy As Boolean

                aIsSelected = aNode.Checked AndAlso aNode.Tag IsNot Nothing
                If (aIsSelected) Then
                    ' GetType() Is matches the exact type only, so a subclass of Member or Measure
                    ' is not picked up.
                    If aNode.Tag.GetType() Is GetType(Member) Then
                        If Not String.IsNullOrEmpty(mvarCurrentValue) Then
                            mvarCurrentValue &= ",|"
                            mvarIsBracketsNeed = True
                        End If
                        mvarCurrentValue &= CType(aNode.Tag, Member).UniqueName
                    ElseIf aNode.Tag.GetType() Is GetType(Measure) Then
                        If Not String.IsNullOrEmpty(mvarCurrentValue) Then
                            mvarCurrentValue &= ",|"
                            mvarIsBracketsNeed = True
                        End If
                        mvarCurrentValue &= CType(aNode.Tag, Measure).UniqueName
                    End If
                End If

                aHasChildren = aNode.GetNodeCount(False) > 0
                If (aHasChildren) Then
                    ' A branch whose only child is the placeholder has not been loaded yet, so it
                    ' holds nothing to collect and is not walked.
                    aIsDummy = aNode.GetNodeCount(False) = 1 AndAlso aNode.Nodes(0).Text = "_node_Dummy_"
                    If Not aIsDummy Then
                        PrepareMDX(aNode.Nodes)
                    End If
                End If
            Next
        End Sub

        Private Sub tvAvailableMembers_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
            Dim aNode As TreeNode = e.Node
            Dim aIsDummy As Boolean

            aIsDummy = aNode Is Nothing
            If (aIsDummy) Then Return

            ' If only the placeholder is still present after expanding, nothing was loaded, so the
            ' node is collapsed again.
            aIsDummy = aNode.GetNodeCount(False) = 1 AndAlso aNode.Nodes(0).Text = "_node_Dummy_"
            If Not aIsDummy Then Return

            aNode.Collapse()
        End Sub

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

            aIsNotExpandable = Not (aNode.Nodes.Count = 1)
            If (aIsNotExpandable) Then Return

            aIsNotExpandable = Not (aNode.Nodes(0).Text = "_node_Dummy_")
            If (aIsNotExpandable) Then Return

            Select Case True
                Case (aNode.Tag.GetType() Is GetType(Level))
                    ' The placeholder is removed before loading so it never appears beside real
                    ' children.
                    aNode.Nodes.Clear()
                    AddLevelMembers(Me.tvAvailableMembers, aNode)
                Case (aNode.Tag.GetType() Is GetType(Member))
                    aNode.Nodes.Clear()
                    AddMemberMembers(Me.tvAvailableMembers, aNode)
            End Select

        End Sub

        Private Sub tvAvailableMembers_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
            ' While mvarFirstPass is set, check and text events skip UpdateControlsState.
            Dim aInProgress As Boolean = mvarFirstPass

            If (aInProgress) Then Return

            UpdateControlsState()

        End Sub

        Private Sub tvAvailableMembers_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
            Dim aIsEmpty As Boolean
            Dim aIsItemTypeOk As Boolean

            ' The selection is cleared first, so a click on a node of the wrong type leaves
            ' nothing selected.
            mvarSelectedNode = Nothing

            aIsEmpty = e.Node Is Nothing
            If (aIsEmpty) Then Return

            aIsEmpty = e.Node.Tag Is Nothing
            If (aIsEmpty) Then Return

            ' A Hierarchy is accepted only for ParameterSelectHierarchy and a Level only for
            ' ParameterSelectLevel.
            Select Case True
                Case (e.Node.Tag.GetType() Is GetType(Hierarchy))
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

            UpdateControlsState()
        End Sub

        Private Sub OnListViewControlResize(ByVal sender As Object, ByVal e As EventArgs)
            Try
                ' Column width is 95% of the list width. For example, a 400 px list gives a 380 px
                ' column.
                Me.lvSelectedMembers.Columns(0).Width = CInt(Me.lvSelectedMembers.Width * 0.95)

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

            aInProgress = mvarFirstPass
            If (aInProgress) Then Return

            mvarSelectedItem = Nothing
            aSelected = Me.lvSelectedMembers.GetItemAt(e.X, e.Y)

            ' Here the flag means a tagged item was under the mouse.
            aInProgress = aSelected IsNot Nothing AndAlso aSelected.Tag IsNot Nothing
            If (aInProgress) Then
                ' A Dimension is accepted only for ParameterSelectDimension and a Level only for
                ' ParameterSelectLevel.
                Select Case True
                    Case (aSelected.Tag.GetType() Is GetType(Dimension))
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

            UpdateControlsState()
        End Sub

        Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
            Dim aKey As Keys
            Dim aIsEnter As Boolean
            Dim aCheck As Boolean

            aKey = e.KeyCode
            aIsEnter = aKey = Keys.Enter

            ' Enter acts only while OK is enabled, so the keyboard takes the same path as the
            ' button.
            If (aIsEnter) Then
                aCheck = Not Me.btnOK.Enabled
                If (aCheck) Then Return

                OnOK(Nothing, EventArgs.Empty)

                Exit Sub
            End If

            aCheck = aKey = Keys.Escape
            If (aCheck) Then
                OnCancel(Nothing, EventArgs.Empty)

                Exit Sub
            End If

            aCheck = aKey = Keys.F1
            If Not aCheck Then Exit Sub
            OnHelp(Nothing, EventArgs.Empty)
        End Sub

        Private Sub txtCurrentValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim aIsInProgress As Boolean = mvarFirstPass

            If (aIsInProgress) Then Return

            UpdateControlsState()
        End Sub

#End Region

    End Class
End Namespace
