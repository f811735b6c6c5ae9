' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1Chart
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.DataTypes
Imports Cydalio.Solutions.ExceptionManagement
Imports Cydalio.OlapServer.Common
Imports Cydalio.Common.Classes
Imports ultra = Cydalio.Common.UltraTypes
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.Classes

Namespace Win.OLAP
    Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.11.vb: members that nothing reaches (no caller, handler or override in the built code),
' written against another object model (names that exist nowhere in this program).

        ''' <summary>
        ''' Adds the measure groups to tree view
        ''' </summary>
        ''' <param name="ParentNode">cube node</param>
        Protected Overridable Sub AddMeasureGroups(ByVal ParentNode As TreeNode)
            Dim lvlsDimension As Dimension
            Dim lvlsLevels As Levels
            Dim lvlsMeasureGroups As MeasureGroups
            Dim lvlMeasureGroup As MeasureGroup
            Dim lvlNode As TreeNode
            Dim lvlFlag As Boolean
            Dim lvlHasMeasures As Boolean

            ' The tag is cast straight to Dimension with no type check, so any other tag throws.
            ' The method exits at once when HasMeasureGroups is false.
            lvlsDimension = CType(ParentNode.Tag, Dimension)
            lvlFlag = lvlsDimension.HasMeasureGroups
            If Not lvlFlag Then Exit Sub
            ' Only the levels of the first hierarchy are read.
            lvlsLevels = lvlsDimension.Hierarchies(0).Levels
            If lvlsLevels Is Nothing OrElse lvlsLevels.Count <= 0 Then Exit Sub
            For Each lvlLevel As Level In lvlsLevels
                ' For each level, two lists are added in turn: MeasureGroups, then
                ' MeasureGroups(True). Only groups from the first list can be highlighted.
                lvlsMeasureGroups = lvlLevel.MeasureGroups
                lvlFlag = lvlsMeasureGroups IsNot Nothing AndAlso lvlsMeasureGroups.Count > 0
                If lvlFlag Then
                    For Each lvlMeasureGroup In lvlsMeasureGroups
                        lvlNode = New TreeNode(lvlMeasureGroup.Name, eIconIndex.MEASUREGROUP, eIconIndex.MEASUREGROUP)
                        lvlNode.Tag = lvlMeasureGroup
                        ParentNode.Nodes.Add(lvlNode)
                        ' Highlighting applies only when the cube's MeasureFilterMode is above
                        ' zero and the group has at least one selected measure. ApplyNodeStyle
                        ' runs for every node either way, after any highlight.
                        lvlFlag = mvarCube.Settings.MeasureFilterMode > 0
                        If lvlFlag Then
                            lvlHasMeasures = lvlMeasureGroup.SelectedMeasures.Count > 0
                            If lvlHasMeasures Then
                                Me.HighlightNode(lvlNode)
                            End If
                        End If
                        Me.ApplyNodeStyle(lvlNode)
                    Next
                End If
                ' Nodes from this second list get the same icon and tag but are only styled, never
                ' highlighted.
                lvlsMeasureGroups = lvlLevel.MeasureGroups(True)
                lvlHasMeasures = lvlsMeasureGroups IsNot Nothing AndAlso lvlsMeasureGroups.Count > 0
                If lvlHasMeasures Then
                    For Each lvlMeasureGroup In lvlsMeasureGroups
                        lvlNode = New TreeNode(lvlMeasureGroup.Name, eIconIndex.MEASUREGROUP, eIconIndex.MEASUREGROUP)
                        lvlNode.Tag = lvlMeasureGroup
                        ParentNode.Nodes.Add(lvlNode)
                        Me.ApplyNodeStyle(lvlNode)
                    Next
                End If
            Next
        End Sub

' Also moved out of CubeObjectsSource.11.vb: AddMembers(TreeNode) and AddMeasures, which nothing calls any more (their callers were
' the tree builders of CubeObjectsSource.6/.7.Other.vb), read members and measures through names that exist nowhere
' (FormatedName, ParentUniqueName, SelectedMeasures, FilteredMeasures, eIconIndex, Hierarchy.Maxmembers).
        ''' <summary>
        ''' Add the members to tree view
        ''' </summary>
        ''' <param name="ParentNode">level</param>
        Protected Overridable Sub AddMembers(ByVal ParentNode As TreeNode)
            Dim lvlHierarchy As Hierarchy
            Dim lvlLevel As Level
            Dim lvlMembers As Members
            Dim lvlMember As Member
            Dim lvlSubMember As Member
            Dim lvlNode As TreeNode
            Dim lvlSubNode As TreeNode
            Dim lvlFlag As Boolean
            Dim lvlIsAll As Boolean
            Dim lvlChildsCount As Integer

            ' The parent's tag must be exactly of type Hierarchy. Otherwise nothing is added and
            ' the parent is not expanded.
            lvlFlag = ParentNode Is Nothing
            If lvlFlag Then Exit Sub
            lvlFlag = ParentNode.Tag Is Nothing
            If lvlFlag Then Exit Sub
            lvlFlag = Not (ParentNode.Tag.GetType Is GetType(Hierarchy))
            If lvlFlag Then Exit Sub
            Try
                lvlHierarchy = CType(ParentNode.Tag, Hierarchy)
                If lvlHierarchy Is Nothing OrElse lvlHierarchy.Levels Is Nothing OrElse lvlHierarchy.Levels.Count <= 0 Then Exit Sub
                ' Members come only from the first level. When its MemberCount reaches the
                ' hierarchy's Maxmembers, SelectLevelMembers supplies them. Otherwise the cube
                ' returns the full member list of the level.
                lvlLevel = lvlHierarchy.Levels(0)
                If lvlLevel Is Nothing Then
                    Exit Sub
                End If
                lvlMembers = Nothing
                If lvlLevel.MemberCount >= lvlLevel.Hierarchy.Maxmembers Then
                    lvlMembers = SelectLevelMembers(lvlLevel)
                Else
                    lvlMembers = lvlLevel.Cube.Members(lvlLevel)
                End If

                lvlFlag = lvlMembers IsNot Nothing AndAlso lvlMembers.Count > 0
                If lvlFlag Then

                    For Each lvlMember In lvlMembers

                        ' A member with an empty ParentUniqueName gets the MEMBER icon, and any
                        ' other gets Members.
                        lvlIsAll = lvlMember.ParentUniqueName = ""
                        If lvlIsAll Then
                            lvlNode = New TreeNode(lvlMember.FormatedName, eIconIndex.MEMBER, eIconIndex.MEMBER)
                        Else
                            lvlNode = New TreeNode(lvlMember.FormatedName, eIconIndex.Members, eIconIndex.Members)
                        End If
                        lvlNode.Tag = lvlMember
                        ParentNode.Nodes.Add(lvlNode)

                        ' When the level returns exactly one member that has children, its
                        ' children are loaded at once. Otherwise each member with children just
                        ' gets a placeholder node.
                        lvlFlag = lvlMembers.Count = 1 AndAlso lvlMembers(0).ChildCount > 0
                        If lvlFlag Then
                            lvlChildsCount = 1000
                            ' A ChildCount of exactly 1000 is checked again through
                            ' Level.Childcount. A result of 0 is counted as 1000.
                            lvlFlag = lvlMembers(0).ChildCount = 1000

                            If lvlFlag Then
                                lvlChildsCount = lvlMembers(0).Level.Childcount(lvlMembers(0).Name)
                                lvlFlag = (lvlChildsCount = 0)
                                If lvlFlag Then lvlChildsCount = 1000
                            End If

                            ' For example, with Maxmembers 500, a recount of 250 loads the
                            ' children, while a recount of 0 (taken as 1000) does not. In that
                            ' case the node gets neither children nor a placeholder.
                            lvlFlag = lvlChildsCount <= lvlMembers(0).Hierarchy.Maxmembers
                            If lvlFlag Then
                                Dim lvlLevelMembers As Members = Nothing
                                lvlLevelMembers = lvlMembers(0).Level.GetMembers(lvlMembers(0))
                                lvlFlag = (lvlLevelMembers IsNot Nothing AndAlso lvlLevelMembers.Count > 0)
                                If lvlFlag Then
                                    For Each lvlSubMember In lvlLevelMembers
                                        lvlIsAll = lvlMember.ParentUniqueName = ""
                                        If lvlIsAll Then
                                            lvlSubNode = New TreeNode(lvlSubMember.FormatedName, eIconIndex.MEMBER, eIconIndex.MEMBER)
                                        Else
                                            lvlSubNode = New TreeNode(lvlSubMember.FormatedName, eIconIndex.Members, eIconIndex.Members)
                                        End If
                                        lvlSubNode.Tag = lvlSubMember
                                        lvlNode.Nodes.Add(lvlSubNode)
                                        lvlFlag = lvlSubMember.ChildCount > 0
                                        If lvlFlag Then
                                            ' The "_node_Dummy_" child only makes the node
                                            ' expandable. Real children have to replace it on
                                            ' expand.
                                            lvlSubNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                                        End If
                                    Next
                                End If
                            End If
                            ' The single member's node is expanded only if its children were
                            ' actually loaded.
                            lvlFlag = lvlNode.Nodes.Count > 0
                            If lvlFlag Then lvlNode.Expand()
                        Else
                            lvlFlag = lvlMember.ChildCount > 0
                            If lvlFlag Then lvlNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                        End If
                    Next
                End If
            Catch ex As System.Exception
            End Try
            lvlFlag = ParentNode.Nodes.Count > 0
            If lvlFlag Then ParentNode.Expand()
        End Sub
        ''' <summary>
        ''' Adds the measures to tree view
        ''' </summary>
        ''' <param name="ParentNode">measure group</param>
        Protected Overridable Sub AddMeasures(ByVal ParentNode As TreeNode)
            Dim lvlMeausregroup As MeasureGroup
            Dim lvlsMeausres As Measures
            Dim lvlMeasure As Measure
            Dim lvlFlag As Boolean
            Dim lvlFiltered As Boolean
            Dim lvlExists As Boolean
            Dim lvlMeasureNodeDefault As TreeNode
            Dim lvlMeasureNode As TreeNode
            Dim lvlDefaultMember As String

            lvlDefaultMember = ""
            ' The tag is cast to MeasureGroup without a check. The default measure name is read
            ' through the group's Dimension.Cube and stays empty when either is missing.
            lvlMeausregroup = CType(ParentNode.Tag, MeasureGroup)
            lvlFlag = lvlMeausregroup.Dimension.Cube IsNot Nothing AndAlso lvlMeausregroup.Dimension.Cube.DefaultMeasure IsNot Nothing
            If lvlFlag Then
                lvlDefaultMember = lvlMeausregroup.Dimension.Cube.DefaultMeasure.Name
            End If
            lvlFlag = lvlMeausregroup.Measures(False) IsNot Nothing AndAlso lvlMeausregroup.Measures(False).Count > 0
            ' Nothing is added when the group has no measures, even if a filtered list would have
            ' some.
            If Not lvlFlag Then Exit Sub

            ' FilteredMeasures is used only when the filter mode is above zero and
            ' SelectedMeasures exists and is not empty. Every other case falls back to all
            ' measures via Measures(False).
            lvlFiltered = mvarCube.Settings.MeasureFilterMode > 0
            If lvlFiltered Then
                lvlExists = Not (lvlMeausregroup.SelectedMeasures Is Nothing)
                If lvlExists Then
                    lvlExists = lvlMeausregroup.SelectedMeasures.Count > 0
                    If lvlExists Then
                        lvlsMeausres = lvlMeausregroup.FilteredMeasures
                    Else
                        lvlsMeausres = lvlMeausregroup.Measures(False)
                    End If
                Else
                    lvlsMeausres = lvlMeausregroup.Measures(False)
                End If
            Else
                lvlsMeausres = lvlMeausregroup.Measures(False)
            End If

            For Each lvlMeasure In lvlsMeausres
                lvlExists = lvlMeasure.Expression = ""
                If lvlExists Then
                    ' Measures with an empty Expression get the Measure icon, and the rest get
                    ' CalculatedMeasure.
                    lvlMeasureNode = New TreeNode(lvlMeasure.FormatedName, eIconIndex.Measure, eIconIndex.Measure)
                Else
                    lvlMeasureNode = New TreeNode(lvlMeasure.FormatedName, eIconIndex.CalculatedMeasure, eIconIndex.CalculatedMeasure)
                End If

                ' The comparison is ordinal and case-sensitive. lvlMeasureNodeDefault is the same
                ' node object, so the suffix lands on the node added below.
                lvlExists = lvlDefaultMember <> "" AndAlso String.Equals(lvlMeasure.Name, lvlDefaultMember)
                If lvlExists Then
                    lvlMeasureNodeDefault = lvlMeasureNode
                    lvlMeasureNodeDefault.Text &= " ( Default )"
                End If

                lvlMeasureNode.Tag = lvlMeasure
                ParentNode.Nodes.Add(lvlMeasureNode)
            Next
        End Sub
End Class
End Namespace
