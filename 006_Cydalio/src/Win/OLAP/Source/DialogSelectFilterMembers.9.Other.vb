' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Ribbon

Namespace Win.OLAP.Source
    Partial Public Class DialogSelectFilterMembers

' Moved out of DialogSelectFilterMembers.9.vb: Initialise and its member reader as written for another design, written for another designer of the dialog (TreeViewMembers as a member, btnApply, chkExclude, tvTree, FilterMdx) and another OLAP
' model (Level.Members/Cardinality, Member.Children/ChildrenCount/Connection, FilterOptionEnum.IsChildOf/DoesEqual/BeginsWith..., DialogSearchMembersComplex.IsFilterSet);
' DialogSelectFilterMembers.Gaps.vb writes Initialise(Member) plainly (008's AdomdPivotTable pieces call it).

        Public Sub Initialise(ByRef MyPivotMember As Member)
            ' Marks the pivot member in the tree in up to two passes. It first drills down to the
            ' member through its ancestors, then checks the matching node. When nothing ends up
            ' checked but the member carries an Expression, it adds the member as a new checked
            ' calculated-member node.
            Dim MyTreeNode As TreeNode
            Dim CurrentMember As Member
            Dim CurrentMeasure As Measure
            Dim CurrentCalcMember As CalculatedMember
            Dim NewCalcMember As CalculatedMember
            Dim NewNode As TreeNode
            Dim PivotLevel As Level

            If MyPivotMember Is Nothing Then Exit Sub

            ' mvarFirstPass stays true while nodes are checked from code and is set false just
            ' before each UpdateSelection call.
            mvarFirstPass = True

            '++ If we have a pre-selected pivot member then expand the
            '++ tree down to it.
            If MyPivotMember.LevelDepth > 0 Then
                ' A member at LevelDepth 0 or below skips the drill-down; deeper members get their
                ' ancestor nodes loaded and expanded first.
                ExtractMemberInfo(MyPivotMember)
            End If

            ' Tag types are compared exactly with GetType, so a subclass of Member, Measure or
            ' CalculatedMember matches no case. The UniqueName comparison is ordinal and
            ' case-sensitive. The first match stops the whole scan, because Exit For leaves the
            ' For Each, not the Select.
            For Each MyTreeNode In Me.tvTree.Nodes
                If MyTreeNode.Tag IsNot Nothing Then
                    Select Case True
                        Case MyTreeNode.Tag.GetType() Is GetType(Member)
                            CurrentMember = CType(MyTreeNode.Tag, Member)
                            If String.Equals(CurrentMember.UniqueName, MyPivotMember.UniqueName) Then
                                '++ Check the leading node and exit the loop.
                                MyTreeNode.Checked = True
                                Exit For
                            End If
                        Case MyTreeNode.Tag.GetType() Is GetType(Measure)
                            CurrentMeasure = CType(MyTreeNode.Tag, Measure)
                            If String.Equals(CurrentMeasure.UniqueName, MyPivotMember.UniqueName) Then
                                MyTreeNode.Checked = True
                                Exit For
                            End If
                        Case MyTreeNode.Tag.GetType() Is GetType(CalculatedMember)
                            CurrentCalcMember = CType(MyTreeNode.Tag, CalculatedMember)
                            If String.Equals(CurrentCalcMember.UniqueName, MyPivotMember.UniqueName) Then
                                MyTreeNode.Checked = True
                                Exit For
                            End If
                    End Select
                End If

                ' A node whose only child is the "_node_Dummy_" placeholder has nothing loaded, so
                ' CheckAllChildNodes searches only nodes with real children.
                If MyTreeNode.GetNodeCount(False) > 0 Then
                    '++ Dummies have the format _node_Dummy_
                    If Not (MyTreeNode.GetNodeCount(False) = 1 AndAlso MyTreeNode.Nodes(0).Text = "_node_Dummy_") Then
                        CheckAllChildNodes(MyPivotMember.UniqueName, MyTreeNode.Nodes)
                    End If
                End If
            Next

            ' mvarShowCheckedNode is reset before ShowCheckedNodes runs, and both steps are
            ' skipped for an empty tree.
            If Me.tvTree.Nodes.Count > 0 Then
                mvarShowCheckedNode = False
                ShowCheckedNodes(Me.tvTree.Nodes)
            End If

            mvarFirstPass = False
            UpdateSelection()

            ' Fallback for when mvarIsNodeChecked is still false after the first pass and the
            ' member has a non-empty Expression: the pivot then gets a node of its own.
            If Not mvarIsNodeChecked AndAlso Not String.IsNullOrEmpty(MyPivotMember.Expression) Then
                mvarFirstPass = True

                PivotLevel = MyPivotMember.Level
                ' The new CalculatedMember copies UniqueName from the pivot member, so a later
                ' Initialise with the same member matches this node in the CalculatedMember case.
                NewCalcMember = New CalculatedMember(PivotLevel)
                NewCalcMember.Expression = MyPivotMember.Expression
                NewCalcMember.Caption = MyPivotMember.Caption
                NewCalcMember.UniqueName = MyPivotMember.UniqueName

                NewNode = Nothing
                ' Image index 78 is used when chkExclude is checked, 84 otherwise.
                If Me.chkExclude.Checked Then
                    NewNode = New TreeNode(MyPivotMember.Caption, 78, 78)
                Else
                    NewNode = New TreeNode(MyPivotMember.Caption, 84, 84)
                End If
                NewNode.Tag = NewCalcMember
                NewNode.Checked = True
                Me.tvTree.Nodes.Add(NewNode)

                ' The second pass repeats the flag sequence of the first, so the added node goes
                ' through ShowCheckedNodes and UpdateSelection the same way.
                mvarShowCheckedNode = False
                ShowCheckedNodes(Me.tvTree.Nodes)
                mvarFirstPass = False
                UpdateSelection()
            End If
        End Sub

        ''' <summary>
        ''' Drills down from the root nodes: each member node that is an ancestor of the pivot, and
        ''' still has a deeper ancestor below it, gets its children loaded and passed on to
        ''' PopulateTree.
        ''' </summary>
        Private Sub ExtractMemberInfo(ByRef MyPivotMember As Member)
            Dim LeadingNode As Boolean
            Dim Ancestors As List(Of Member)
            Dim CurrentMember As Member
            Dim MyTreeNode As TreeNode
            Dim I As Integer
            Dim J As Integer

            ' Nothing or an empty list means there is no ancestor to open, so the tree is left as
            ' it is.
            Ancestors = GetAncestors(MyPivotMember)
            If Ancestors Is Nothing Then Exit Sub
            If Ancestors.Count <= 0 Then Exit Sub

            For Each MyTreeNode In Me.tvTree.Nodes
                LeadingNode = False
                If MyTreeNode.Tag IsNot Nothing Then
                    If MyTreeNode.Tag.GetType() Is GetType(Member) Then
                        CurrentMember = CType(MyTreeNode.Tag, Member)

                        '++ Is the current member one of the ancestors of the pivot
                        For I = 0 To Ancestors.Count - 1
                            ' Whether the node is an ancestor is decided by UniqueName alone.
                            If String.Equals(CurrentMember.UniqueName, Ancestors(I).UniqueName) Then
                                LeadingNode = True
                                Exit For
                            End If
                        Next

                        '++ Only drill down where an ancestor lies below this member
                        If LeadingNode Then
                            ' The node drills down only if some other ancestor is deeper. With
                            ' ancestors at depths 0, 1 and 2, a root matching the depth-0 ancestor
                            ' drills down; a node matching the depth-2 one, with nothing deeper,
                            ' does not.
                            LeadingNode = False
                            For J = 0 To Ancestors.Count - 1
                                If Not String.Equals(CurrentMember.UniqueName, Ancestors(J).UniqueName) AndAlso Ancestors(J).LevelDepth > CurrentMember.LevelDepth Then
                                    LeadingNode = True
                                    Exit For
                                End If
                            Next
                        End If

                        If LeadingNode Then
                            '++ Dummies have the format _node_Dummy_
                            If MyTreeNode.GetNodeCount(False) = 1 AndAlso MyTreeNode.Nodes(0).Text = "_node_Dummy_" Then
                                '++ We have a dummy so remove it and get the next nodes down
                                MyTreeNode.Nodes.Clear()
                                ' With the dummy removed, AddMemberMembers loads the real
                                ' children. If it leaves a single dummy again, the node is
                                ' collapsed; otherwise it is expanded and PopulateTree continues
                                ' with the children.
                                AddMemberMembers(Me.tvTree, MyTreeNode)
                                If MyTreeNode.GetNodeCount(False) > 0 Then
                                    If MyTreeNode.GetNodeCount(False) = 1 AndAlso MyTreeNode.Nodes(0).Text = "_node_Dummy_" Then
                                        MyTreeNode.Collapse()
                                    Else
                                        MyTreeNode.Expand()
                                        PopulateTree(Ancestors, MyPivotMember, MyTreeNode.Nodes)
                                    End If
                                End If
                            ElseIf MyTreeNode.IsExpanded Then
                                ' A node that is already expanded is handed to PopulateTree
                                ' without reloading; a leading node that is neither dummy-only nor
                                ' expanded is left as is.
                                PopulateTree(Ancestors, MyPivotMember, MyTreeNode.Nodes)
                            End If
                        End If
                    End If
                End If
            Next
        End Sub

End Class
End Namespace
