' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common.Utilities
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.Utilities
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Utilities

Namespace Win.OLAP.Source
    Partial Public Class DialogSelectFilterMembers

' Moved out of DialogSelectFilterMembers.6.vb: the Initialize overloads as written for another design, written for another designer of the dialog (TreeViewMembers as a member, btnApply, chkExclude, tvTree, FilterMdx) and another OLAP
' model (Level.Members/Cardinality, Member.Children/ChildrenCount/Connection, FilterOptionEnum.IsChildOf/DoesEqual/BeginsWith..., DialogSearchMembersComplex.IsFilterSet); DialogSelectFilterMembers.Gaps.vb
' writes Initialize(ShowToolbar) plainly.

        Public Overloads Sub Initialize(ByVal MyShowToolbar As Boolean)
            Dim MyLevel As Level

            ' Toolbar visibility is set before the early exits, so it applies even when the
            ' hierarchy has no usable first level.
            ToolbarMain.Visible = MyShowToolbar
            If mvarHierarchy Is Nothing Then
                Exit Sub
            End If
            If mvarHierarchy.Levels Is Nothing Then
                Exit Sub
            End If
            If mvarHierarchy.Levels.Count <= 0 Then
                Exit Sub
            End If
            ' Only the hierarchy's first level supplies root nodes; deeper members come in through
            ' placeholder children.
            MyLevel = mvarHierarchy.Levels(0)
            If MyLevel Is Nothing Then
                Exit Sub
            End If

            ' BeginUpdate comes after every early exit, so each path that starts the update
            ' reaches the EndUpdate at the end, even when the Try block fails.
            TreeViewMembers.BeginUpdate()
            TreeViewMembers.Nodes.Clear()
            TreeViewMembers.ImageList = ImageListMain
            mvarFirstPass = True

            Try
                Dim MyMembers As Members = Nothing
                ' A level with at least the cube's MaxMembers members is not read whole:
                ' SelectLevelMembers lets the user narrow it through the search dialog, and a
                ' Nothing result adds no level members.
                If MyLevel.MemberCount >= MyLevel.Cube.MaxMembers Then
                    MyMembers = SelectLevelMembers(MyLevel)
                Else
                    MyMembers = MyLevel.Connection.GetLevelMembers(MyLevel)
                End If
                If MyMembers IsNot Nothing AndAlso MyMembers.Count > 0 Then
                    For Each MyMember As Member In MyMembers
                        Dim MyNode As TreeNode
                        ' The image pair is picked by two tests: a unique name starting with
                        ' [Measures] takes 77 or 78, any other member 82 or 84, and within each
                        ' pair a non-empty Expression takes the second.
                        If MyMember.UniqueName.StartsWith("[Measures]") Then
                            If String.IsNullOrEmpty(MyMember.Expression) Then
                                MyNode = New TreeNode(MyMember.Caption, 77, 77)
                            Else
                                MyNode = New TreeNode(MyMember.Caption, 78, 78)
                            End If
                        Else
                            If String.IsNullOrEmpty(MyMember.Expression) Then
                                MyNode = New TreeNode(MyMember.Caption, 82, 82)
                            Else
                                MyNode = New TreeNode(MyMember.Caption, 84, 84)
                            End If
                        End If
                        MyNode.Tag = MyMember
                        TreeViewMembers.Nodes.Add(MyNode)

                        ' A lone top member with children is opened at once instead of getting a
                        ' placeholder; with several top members each gets only a placeholder.
                        If MyMembers.Count = 1 AndAlso MyMembers(0).ChildrenCount > 0 Then
                            Dim MyChildCount As Integer = 1000
                            ' Only a reported ChildrenCount of exactly 1000 is asked again of the
                            ' connection; any other count, and a re-query answering 0, leave
                            ' MyChildCount at 1000. Example: with MaxMembers 500 the children are
                            ' then never loaded; with MaxMembers 2000 they are, unless the
                            ' re-query returns more than 2000.
                            If MyMembers(0).ChildrenCount = 1000 Then
                                MyChildCount = MyMembers(0).Connection.GetChildrenCount(MyMembers(0).UniqueName)
                                If MyChildCount = 0 Then
                                    MyChildCount = 1000
                                End If
                            End If
                            ' When the count is above MaxMembers no children are added, so the
                            ' node ends with neither children nor a placeholder.
                            If MyChildCount <= MyMembers(0).Cube.MaxMembers Then
                                Dim MyChildren As Members = Nothing
                                MyChildren = MyMembers(0).Connection.GetChildren(MyMembers(0))
                                If MyChildren IsNot Nothing AndAlso MyChildren.Count > 0 Then
                                    For Each MyChild As Member In MyChildren
                                        Dim MyChildNode As TreeNode
                                        If String.IsNullOrEmpty(MyMember.Expression) Then
                                            MyChildNode = New TreeNode(MyChild.Caption, 82, 82)
                                        Else
                                            MyChildNode = New TreeNode(MyChild.Caption, 84, 84)
                                        End If
                                        MyChildNode.Tag = MyChild
                                        MyNode.Nodes.Add(MyChildNode)
                                        If MyChild.ChildrenCount > 0 Then
                                            ' A child with children of its own gets only the
                                            ' placeholder, so just one level below the lone top
                                            ' member is loaded here.
                                            MyChildNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                                        End If
                                    Next
                                End If
                            End If
                            If MyNode.Nodes.Count > 0 Then
                                MyNode.Expand()
                            End If
                        Else
                            If MyMember.ChildrenCount > 0 Then
                                MyNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try

            ' Measures or calculated members are appended only when at least one level member was
            ' added, as extra root nodes after them.
            If TreeViewMembers.Nodes IsNot Nothing AndAlso TreeViewMembers.Nodes.Count > 0 Then
                If Me.Hierarchy IsNot Nothing Then
                    If Me.Hierarchy.IsMeasures Then
                        Try
                            Dim MyMeasureGroups As MeasureGroups
                            Dim MyMeasuresLevel As Level = Me.Hierarchy.Cube.MeasureLevel
                            If MyMeasuresLevel IsNot Nothing Then
                                ' Each measure of every group is wrapped in a new CalculatedMember
                                ' on the measure level, copying caption, name and unique name, so
                                ' these node tags are CalculatedMember, not Measure.
                                MyMeasureGroups = MyMeasuresLevel.GetMeasureGroups(True)
                                If MyMeasureGroups IsNot Nothing AndAlso MyMeasureGroups.Count > 0 Then
                                    For Each MyMeasureGroup As MeasureGroup In MyMeasureGroups
                                        If MyMeasureGroup.Measures(False) IsNot Nothing AndAlso MyMeasureGroup.Measures(False).Count > 0 Then
                                            For Each MyMeasure As Measure In MyMeasureGroup.Measures(False)
                                                Dim MyCalculatedMember As CalculatedMember
                                                Dim MyMeasureNode As TreeNode
                                                MyCalculatedMember = New CalculatedMember(MyMeasuresLevel)
                                                MyCalculatedMember.Caption = MyMeasure.Caption
                                                MyCalculatedMember.Name = MyMeasure.Name
                                                MyCalculatedMember.UniqueName = MyMeasure.UniqueName
                                                MyMeasureNode = New TreeNode(MyMeasure.Name, 78, 78)
                                                MyMeasureNode.Tag = MyCalculatedMember
                                                TreeViewMembers.Nodes.Add(MyMeasureNode)
                                            Next
                                        End If
                                    Next
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    Else
                        Try
                            ' For other hierarchies the hierarchy's calculated members follow as
                            ' root nodes with image 84; a failure here is swallowed too.
                            Dim MyCalculatedMembers As CalculatedMembers = Me.Hierarchy.CalculatedMembers(True)
                            For Each MyCalculatedMember As CalculatedMember In MyCalculatedMembers
                                Dim MyCalculatedNode As TreeNode
                                MyCalculatedNode = New TreeNode(MyCalculatedMember.Name, 84, 84)
                                MyCalculatedNode.Tag = MyCalculatedMember
                                TreeViewMembers.Nodes.Add(MyCalculatedNode)
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If

            ' These run after both swallowing Try blocks, so a failure inside them does not skip
            ' the redraw or the clearing of mvarFirstPass.
            TreeViewMembers.EndUpdate()
            mvarFirstPass = False
        End Sub
        ''' <summary>
        ''' Replaces the root nodes with the given members, each with a placeholder child when it
        ''' has children; Nothing or an empty collection leaves the tree untouched.
        ''' </summary>
        Private Overloads Sub Initialize(ByRef MyMembers As Members)
            Dim MyNode As TreeNode

            If MyMembers IsNot Nothing AndAlso MyMembers.Count > 0 Then
                TreeViewMembers.BeginUpdate()
                TreeViewMembers.Nodes.Clear()
                For Each MyMember As Member In MyMembers
                    If Not String.IsNullOrEmpty(MyMember.Expression) Then
                        MyNode = New TreeNode(MyMember.Caption, 82, 82)
                    Else
                        MyNode = New TreeNode(MyMember.Caption, 84, 84)
                    End If
                    MyNode.Tag = MyMember
                    TreeViewMembers.Nodes.Add(MyNode)
                    If MyMember.ChildrenCount > 0 Then
                        MyNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                    End If
                Next
                TreeViewMembers.EndUpdate()
            End If
        End Sub

        ''' <summary>
        ''' Turns search conditions into root members: a CVMember on the hierarchy yields a filter
        ''' expression, wrapped as SELECT { expression } ON AXIS(0) FROM [cube] and run against the
        ''' hierarchy's cube.
        ''' </summary>
        Private Overloads Sub Initialize(ByRef MySearchConditions As SearchConditions)
            Dim MyCVMember As CVMember
            Dim MyExpression As String
            Dim MyMembers As Members
            Dim MyQuery As String

            If MySearchConditions IsNot Nothing AndAlso MySearchConditions.Count > 0 Then
                MyCVMember = New CVMember(mvarHierarchy)
                MyCVMember.SearchConditions = MySearchConditions
                MyExpression = MyCVMember.FilterExpression
                If Not String.IsNullOrEmpty(MyExpression) Then
                    MyQuery = ""
                    ' The pieces are joined with '|' and passed to FormatQuery before the query
                    ' runs.
                    MyQuery = MyQuery & "SELECT|"
                    MyQuery = MyQuery & "{|"
                    MyQuery = MyQuery & MyExpression
                    MyQuery = MyQuery & "}|"
                    MyQuery = MyQuery & "ON AXIS(0)|"
                    MyQuery = MyQuery & "FROM|"
                    MyQuery = MyQuery & "[" & mvarHierarchy.Cube.Name & "]"
                    MyQuery = FormatQuery(MyQuery)
                    MyMembers = mvarHierarchy.Cube.Members(mvarHierarchy, MyQuery)
                    ' An empty expression or a query that finds nothing leaves the current tree as
                    ' it was.
                    If MyMembers IsNot Nothing AndAlso MyMembers.Count > 0 Then
                        Initialize(MyMembers)
                    End If
                End If
            Else
                ' Without conditions the tree is rebuilt from the first level, and that call also
                ' makes the toolbar visible.
                Initialize(True)
            End If
        End Sub
End Class
End Namespace
