' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common

Namespace Win.OLAP.Source
    Partial Public Class DialogParameterCurrentValue

' Moved out of DialogParameterCurrentValue.5.vb: the measure and member loaders; nothing calls or wires them; written for another designer of the dialog (TreeCurrentValue, ComboCurrentValueType, ValueDynamicListMember,
' lvSelectedMembers, ParameterItem...) and another OLAP model (Cube.GetChildren/GetDescendants, Level.LevelNumber, FilterOptionEnum.Complex...).

        Private Sub InitializeMeasures()
            ' _ProgressBar is set to 1 before any loading starts; the rest of this method never
            ' changes it again.
            _ProgressBar.Value = 1
            ' BeginUpdate stops the tree from repainting while it is cleared and refilled; the
            ' matching EndUpdate sits after the Try block.
            _TVParameterCurrentValues.BeginUpdate()
            _TVParameterCurrentValues.Nodes.Clear()
            ' The image list is assigned before any node is created, so the image index numbers
            ' given to the TreeNode constructors below point into _ImageListTree.
            _TVParameterCurrentValues.ImageList = _ImageListTree
            Dim MyCube As Cube = Nothing

            Try
                ' The cube is taken from the Tag of the viewer's selected cube, and both null
                ' checks guard that chain. If the Tag holds something other than a Cube, CType
                ' throws and the empty Catch swallows the error, so the tree is left cleared.
                If Not _OlapViewer.FlexCubeHelper Is Nothing AndAlso Not _OlapViewer.FlexCubeHelper.SelectedCube Is Nothing Then MyCube = CType(_OlapViewer.FlexCubeHelper.SelectedCube.Tag, Cube)
                If Not MyCube Is Nothing Then
                    If Not MyCube.Measures Is Nothing Then
                        If MyCube.Measures.Levels Is Nothing Then
                            Return
                        End If
                        If MyCube.Measures.Levels.Count <= 0 Then
                            Return
                        End If

                        ' Only the first level of the Measures hierarchy is read; any other levels
                        ' are ignored.
                        Dim MyMainMeasureLevel As Level = MyCube.Measures.Levels(0)
                        If MyMainMeasureLevel Is Nothing Then
                            Return
                        End If

                        Dim MyMeasures As Members = Nothing
                        ' The load path depends on LevelNumber against the hierarchy's MaxLevels.
                        ' At or above it (LevelNumber 2, MaxLevels 2), the user picks members
                        ' through SelectLevelMembers, which returns Nothing on cancel. Below it
                        ' (LevelNumber 1, MaxLevels 2), all descendants of the level are fetched
                        ' from the cube.
                        If MyMainMeasureLevel.LevelNumber >= MyMainMeasureLevel.Hierarchy.MaxLevels Then
                            MyMeasures = SelectLevelMembers(MyMainMeasureLevel)
                        Else
                            MyMeasures = CType(MyMainMeasureLevel.Cube.GetDescendants(MyMainMeasureLevel), Members)
                        End If

                        ' A Nothing or empty result adds no nodes, so the tree stays empty.
                        If Not MyMeasures Is Nothing AndAlso MyMeasures.Count > 0 Then
                            Dim MyMeasure As Member
                            Dim MyMeasureNode As TreeNode

                            For Each MyMeasure In MyMeasures
                                ' Two tests choose one of four image indexes: whether the unique
                                ' name starts with "[Measures]" (a case-sensitive comparison) and
                                ' whether ParentUniqueName is null or empty.
                                If MyMeasure.UniqueName.StartsWith("[Measures]") Then
                                    If String.IsNullOrEmpty(MyMeasure.ParentUniqueName) Then
                                        MyMeasureNode = New TreeNode(MyMeasure.Caption, 77, 77)
                                    Else
                                        MyMeasureNode = New TreeNode(MyMeasure.Caption, 78, 78)
                                    End If
                                Else
                                    If String.IsNullOrEmpty(MyMeasure.ParentUniqueName) Then
                                        MyMeasureNode = New TreeNode(MyMeasure.Caption, 82, 82)
                                    Else
                                        MyMeasureNode = New TreeNode(MyMeasure.Caption, 84, 84)
                                    End If
                                End If
                                ' The node's Tag keeps the Member itself, so code that handles a
                                ' chosen node can get the member back without searching again.
                                MyMeasureNode.Tag = MyMeasure
                                ' Every measure is added at the root, even when it has a parent,
                                ' so the tree is flat.
                                _TVParameterCurrentValues.Nodes.Add(MyMeasureNode)
                            Next
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
            ' EndUpdate is placed outside the Try, so repainting resumes even after an exception
            ' has been swallowed.
            _TVParameterCurrentValues.EndUpdate()

        End Sub

        ''' <summary>
        ''' This fills the tree with the members of the hierarchy's first level. The guard checks
        ''' return before the tree is touched, so a missing hierarchy, a missing level list or an
        ''' empty level list leaves the current nodes as they are.
        ''' </summary>
        Private Sub InitialseMembers(ByVal MyHierarchy As Hierarchy)
            Dim MyLevel As Level
            Dim MyMembers As Members
            Dim MyMember As Member
            Dim MyParentNode As TreeNode
            Dim MyChildCount As Integer
            Dim MyChildren As Members
            Dim MyChild As Member
            Dim MyChildNode As TreeNode

            If MyHierarchy Is Nothing Then
                Return
            End If
            If MyHierarchy.Levels Is Nothing Then
                Return
            End If
            If MyHierarchy.Levels.Count <= 0 Then
                Return
            End If
            MyLevel = MyHierarchy.Levels(0)
            If MyLevel Is Nothing Then
                Return
            End If

            ' From here on the tree is cleared, so any failure after this point leaves it empty or
            ' partly filled.
            _ProgressBar.Value = 1
            _TVParameterCurrentValues.BeginUpdate()
            _TVParameterCurrentValues.Nodes.Clear()
            _TVParameterCurrentValues.ImageList = _ImageListTree

            Try
                MyMembers = Nothing
                ' This uses the same rule as the measures loader. A level at or beyond MaxLevels
                ' goes through the member search dialog; any other level loads all of its
                ' descendants.
                If MyLevel.LevelNumber >= MyLevel.Hierarchy.MaxLevels Then
                    MyMembers = SelectLevelMembers(MyLevel)
                Else
                    MyMembers = CType(MyLevel.Cube.GetDescendants(MyLevel), Members)
                End If

                If Not MyMembers Is Nothing AndAlso MyMembers.Count > 0 Then
                    For Each MyMember In MyMembers
                        ' In VB, comparing Nothing = "" gives True, so a member whose
                        ' ParentUniqueName is null also gets image 82.
                        If MyMember.ParentUniqueName = "" Then
                            MyParentNode = New TreeNode(MyMember.Caption, 82, 82)
                        Else
                            MyParentNode = New TreeNode(MyMember.Caption, 84, 84)
                        End If
                        MyParentNode.Tag = MyMember
                        _TVParameterCurrentValues.Nodes.Add(MyParentNode)

                        ' Children are loaded at once only when the result has exactly one member
                        ' and that member has children. In every other case each member gets at
                        ' most a placeholder child.
                        If MyMembers.Count = 1 AndAlso MyMembers(0).ChildCount > 0 Then
                            ' MyChildCount begins at 1000 and is replaced only when ChildCount is
                            ' exactly 1000. In that case the cube is asked for the real count, and
                            ' a reply of 0 sets it back to 1000. For example, ChildCount 5 leaves
                            ' MyChildCount at 1000, while ChildCount 1000 with a reply of 3 gives
                            ' 3.
                            MyChildCount = 1000
                            If MyMembers(0).ChildCount = 1000 Then
                                MyChildCount = MyMembers(0).Cube.GetChildCount(MyMembers(0).UniqueName)
                                If MyChildCount = 0 Then MyChildCount = 1000
                            End If
                            ' Children are fetched only when MyChildCount is not above the
                            ' hierarchy's MaxLevels. For example, a count of 3 with MaxLevels 4
                            ' loads them, but a count of 1000 does not.
                            If MyChildCount <= MyMembers(0).Hierarchy.MaxLevels Then
                                MyChildren = Nothing
                                MyChildren = CType(MyMembers(0).Cube.GetChildren(MyMembers(0)), Members)
                                If Not MyChildren Is Nothing AndAlso MyChildren.Count > 0 Then
                                    For Each MyChild In MyChildren
                                        ' The image is chosen from the outer member's
                                        ' ParentUniqueName, not the child's, so every child gets
                                        ' the same image.
                                        If MyMember.ParentUniqueName = "" Then
                                            MyChildNode = New TreeNode(MyChild.Caption, 82, 82)
                                        Else
                                            MyChildNode = New TreeNode(MyChild.Caption, 84, 84)
                                        End If
                                        MyChildNode.Tag = MyChild
                                        MyParentNode.Nodes.Add(MyChildNode)
                                        ' The "_node_Dummy_" child gives the node an expand marker
                                        ' without loading its grandchildren.
                                        If MyChild.ChildCount > 0 Then MyChildNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                                    Next
                                End If
                            End If
                            ' The node is expanded only if children were actually added. When the
                            ' count test fails, the single root gets neither children nor a
                            ' placeholder.
                            If MyParentNode.Nodes.Count > 0 Then MyParentNode.Expand()
                        Else
                            ' When there are several roots, or a single root without children,
                            ' each root with children gets a placeholder so it can still be
                            ' expanded.
                            If MyMember.ChildCount > 0 Then MyParentNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
            _TVParameterCurrentValues.EndUpdate()

        End Sub

        ''' <summary>
        ''' This has the same body as the Hierarchy overload but lacks its guard checks. A Nothing
        ''' level throws inside the Try after the tree has been cleared, the error is swallowed, and
        ''' the tree is left empty.
        ''' </summary>
        Private Sub InitialseMembers(ByVal MyLevel As Level)
            Dim MyMembers As Members
            Dim MyMember As Member
            Dim MyParentNode As TreeNode
            Dim MyChildCount As Integer
            Dim MyChildren As Members
            Dim MyChild As Member
            Dim MyChildNode As TreeNode

            _ProgressBar.Value = 1
            _TVParameterCurrentValues.BeginUpdate()
            _TVParameterCurrentValues.Nodes.Clear()
            _TVParameterCurrentValues.ImageList = _ImageListTree

            Try
                MyMembers = Nothing
                ' The choice between the search dialog and a full descendant load follows the same
                ' LevelNumber against MaxLevels rule as above.
                If MyLevel.LevelNumber >= MyLevel.Hierarchy.MaxLevels Then
                    MyMembers = SelectLevelMembers(MyLevel)
                Else
                    MyMembers = CType(MyLevel.Cube.GetDescendants(MyLevel), Members)
                End If

                If Not MyMembers Is Nothing AndAlso MyMembers.Count > 0 Then
                    For Each MyMember In MyMembers
                        If MyMember.ParentUniqueName = "" Then
                            MyParentNode = New TreeNode(MyMember.Caption, 82, 82)
                        Else
                            MyParentNode = New TreeNode(MyMember.Caption, 84, 84)
                        End If
                        MyParentNode.Tag = MyMember
                        _TVParameterCurrentValues.Nodes.Add(MyParentNode)

                        ' The single-root case behaves as in the Hierarchy overload: the 1000
                        ' fallback count is compared to MaxLevels before children are fetched.
                        If MyMembers.Count = 1 AndAlso MyMembers(0).ChildCount > 0 Then
                            MyChildCount = 1000
                            If MyMembers(0).ChildCount = 1000 Then
                                MyChildCount = MyMembers(0).Cube.GetChildCount(MyMembers(0).UniqueName)
                                If MyChildCount = 0 Then MyChildCount = 1000
                            End If
                            If MyChildCount <= MyMembers(0).Hierarchy.MaxLevels Then
                                MyChildren = Nothing
                                MyChildren = CType(MyMembers(0).Cube.GetChildren(MyMembers(0)), Members)
                                If Not MyChildren Is Nothing AndAlso MyChildren.Count > 0 Then
                                    For Each MyChild In MyChildren
                                        ' Again, the child image comes from the outer member's
                                        ' ParentUniqueName.
                                        If MyMember.ParentUniqueName = "" Then
                                            MyChildNode = New TreeNode(MyChild.Caption, 82, 82)
                                        Else
                                            MyChildNode = New TreeNode(MyChild.Caption, 84, 84)
                                        End If
                                        MyChildNode.Tag = MyChild
                                        MyParentNode.Nodes.Add(MyChildNode)
                                        If MyChild.ChildCount > 0 Then MyChildNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                                    Next
                                End If
                            End If
                            If MyParentNode.Nodes.Count > 0 Then MyParentNode.Expand()
                        Else
                            If MyMember.ChildCount > 0 Then MyParentNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
            ' EndUpdate runs whether or not the Try block failed.
            _TVParameterCurrentValues.EndUpdate()

        End Sub

End Class
End Namespace
