' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP
Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.9.vb: members that nothing reaches (no caller, handler or override in the built code),
' written against another object model (names that exist nowhere in this program).

    Protected Overridable Sub AddLevels( _
            ByVal ParentNode As TreeNode, _
            Optional ByVal MyIncludeMembers As Boolean = True)


        ' Fills a dimension or hierarchy node with the hierarchy's level nodes. A Member
        ' Properties folder follows when any level has properties, and then the Calculated Members
        ' and Calculated Sets folders. For a dimension node the first hierarchy is used. Each
        ' child node is tagged with the object it shows, and a level with members gets a
        ' placeholder child so it shows as expandable.
        Dim FoundHierarchy As Hierarchy
        Dim LevelImageIndex As Integer
        Dim FoundFlag As Boolean


        Dim klevel As Level
        Dim kLevelNode As TreeNode
        Dim kCalculatedMembersNode As TreeNode
        Dim kCalculatedSetsNode As TreeNode

        Dim kdimension As Dimension
        Dim newMembersProperties As LevelProperties
        Dim mPropertiesNode As TreeNode
        Dim kPropertyNode As TreeNode

        Dim kCalculatedMemberNode As TreeNode
        Dim kCalculatedMember As CalculatedMember

        Dim kCalculatedSetNode As TreeNode
        Dim kCalculatedSet As CalculatedSet


        ' A node without a tag, or tagged with anything other than an exact Dimension or
        ' Hierarchy, gets nothing added.
        If ParentNode.Tag Is Nothing Then
            Exit Sub
        End If

        FoundHierarchy = Nothing

        Select Case True
            Case ParentNode.Tag.GetType() Is GetType(Dimension)
                kdimension = CType(ParentNode.Tag, Dimension)
                ' Only the dimension's first hierarchy is listed; any further hierarchies are
                ' ignored here.
                FoundHierarchy = kdimension.Hierarchies(0)
            Case ParentNode.Tag.GetType() Is GetType(Hierarchy)
                FoundHierarchy = CType(ParentNode.Tag, Hierarchy)
        End Select

        If FoundHierarchy Is Nothing Then
            Exit Sub
        End If

        ' A hierarchy without levels gets no children at all, not even the calculated folders.
        If FoundHierarchy.Levels.Count <= 0 Then
            Exit Sub
        End If

        FoundFlag = False

        For Each klevel In FoundHierarchy.Levels
            ' Each level node shows its caption, or its name when the caption is Nothing or empty.
            ' Its image is picked by GetLevelImageIndex from the level type.
            LevelImageIndex = GetLevelImageIndex(klevel.LevelType)

            If klevel.Caption IsNot Nothing AndAlso klevel.Caption <> "" Then
                kLevelNode = New TreeNode(klevel.Caption, LevelImageIndex, LevelImageIndex)
            Else
                kLevelNode = New TreeNode(klevel.Name, LevelImageIndex, LevelImageIndex)
            End If

            kLevelNode.Tag = klevel
            ParentNode.Nodes.Add(kLevelNode)

            If MyIncludeMembers Then
                If klevel.MemberCount > 0 Then
                    ' The placeholder is added only when members are requested and the level
                    ' reports a member count above zero. It gives the level an expand glyph
                    ' without adding real members.
                    kLevelNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                End If
            End If

            If klevel.Properties IsNot Nothing AndAlso klevel.Properties.Count > 0 Then
                ' This first pass only records whether any level has properties, so the folder is
                ' added once and after all level nodes.
                FoundFlag = True
            End If
        Next

        'Level Properties
        If FoundFlag Then
            mPropertiesNode = Nothing
            mPropertiesNode = New TreeNode("Member Properties", 9, 9)
            ParentNode.Nodes.Add(mPropertiesNode)

            ' Properties from every level are merged into one LevelProperties collection and
            ' listed flat under the folder, not under their own levels.
            newMembersProperties = New LevelProperties

            For Each klevel In FoundHierarchy.Levels
                If klevel.Properties IsNot Nothing AndAlso klevel.Properties.Count > 0 Then
                    For Each kProperty As LevelProperty In klevel.Properties
                        newMembersProperties.Add(kProperty, True)
                    Next
                End If
            Next

            If newMembersProperties.Count > 0 Then
                For Each kLevelProperty As LevelProperty In newMembersProperties
                    kPropertyNode = New TreeNode(kLevelProperty.Name, 18, 18)
                    kPropertyNode.Tag = kLevelProperty
                    mPropertiesNode.Nodes.Add(kPropertyNode)
                Next
            End If
        End If

        ' The folder's tag comes from CalculatedMembers(True), while its children come from
        ' CalculatedMembers(False). Calculated sets use the same split.
        kCalculatedMembersNode = New TreeNode("Calculated Members", 9, 9)
        kCalculatedMembersNode.Tag = FoundHierarchy.CalculatedMembers(True)

        If FoundHierarchy.CalculatedMembers(False).Count > 0 Then
            For Each kCalculatedMember In FoundHierarchy.CalculatedMembers(False)
                kCalculatedMemberNode = New TreeNode(kCalculatedMember.Name, 84, 84)
                kCalculatedMemberNode.Tag = kCalculatedMember
                kCalculatedMembersNode.Nodes.Add(kCalculatedMemberNode)
            Next
        End If

        kCalculatedSetsNode = New TreeNode("Calculated Sets", 9, 9)
        kCalculatedSetsNode.Tag = FoundHierarchy.CalculatedSets(True)

        If FoundHierarchy.CalculatedSets(False).Count > 0 Then
            For Each kCalculatedSet In FoundHierarchy.CalculatedSets(False)
                kCalculatedSetNode = New TreeNode(kCalculatedSet.Name, 90, 90)
                kCalculatedSetNode.Tag = kCalculatedSet
                kCalculatedSetsNode.Nodes.Add(kCalculatedSetNode)
            Next
        End If

        ' Both calculated folders are always added, last and in this order, even when they have no
        ' children.
        ParentNode.Nodes.Add(kCalculatedMembersNode)
        ParentNode.Nodes.Add(kCalculatedSetsNode)

    End Sub
End Class
End Namespace
