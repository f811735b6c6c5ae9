' Fills a measure-group node of the dialog's tree with the group's measure display folders and the
' measures inside them. The method reads the group from the parent node's Tag and builds one
' folder node per display folder. Backslash-separated paths become nested child folder nodes, and
' each measure node goes under the folder whose path equals the measure's DisplayFolder. Measures
' found in DesignHierarchy are checked, and their unique names are added to mvarCPMembers, which
' the partial class shares. A second pass over the parent's children splits semicolon-joined
' folder names into sibling copies.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class DialogDesignHierarchy
    Inherits C1RibbonForm
    Implements IColorSchema, ISuperToolTip

    ''' <summary>
    ''' Needs ParentNode.Tag to hold a MeasureGroup. A null tag, any other tag, or a group with no
    ''' display folders leaves the tree unchanged.
    ''' </summary>
    Private Sub AddMeasureDisplayFolders(ByVal ParentNode As TreeNode)
        Dim sDefaultMeasure, sKEY As String
        Dim oFolderNode As TreeNode
        Dim oMeasureNode As TreeNode
        Dim oMeasureDisplayFolderNode As TreeNode
        Dim oMeasureDisplayFolder As MeasureDisplayFolder
        Dim oMeasureGroup As MeasureGroup
        Dim oMeasure As Measure
        Dim oMeasures As Measures
        Dim lLastFolderNode As TreeNode
        Dim lSubFolder() As String
        Dim lCurrentPath As String
        Dim lCurrent As Integer
        Dim sText As String
        Dim sFirst As String
        Dim lParts() As String
        Dim lIndex As Integer
        Dim oClone As Object
        Dim oCloneNode As TreeNode

        ' Stays empty when the cube has no default measure, which turns off the ( Default ) suffix
        ' check further down.
        sDefaultMeasure = String.Empty
        If ParentNode.Tag Is Nothing Then Exit Sub
        ' Compares exact runtime types, so a tag whose type derives from MeasureGroup is also
        ' rejected.
        If ParentNode.Tag.GetType IsNot GetType(MeasureGroup) Then Exit Sub
        oMeasureGroup = CType(ParentNode.Tag, MeasureGroup)
        If oMeasureGroup.MeasureDisplayFolders Is Nothing Then Exit Sub
        If oMeasureGroup.MeasureDisplayFolders.Count <= 0 Then Exit Sub
        If oMeasureGroup.Cube.Measures IsNot Nothing AndAlso oMeasureGroup.Cube.Measures.DefaultMeasure IsNot Nothing Then
            sDefaultMeasure = oMeasureGroup.Cube.Measures.DefaultMeasure.UniqueName
        End If

        For Each oMeasureDisplayFolder In oMeasureGroup.MeasureDisplayFolders
            ' Image index 9 marks folder nodes. The node starts with the full folder name and is
            ' renamed below for nested paths.
            oFolderNode = New TreeNode(oMeasureDisplayFolder.Name, 9, 9)
            If oMeasureDisplayFolder.Name.Contains("\") Then
                Try
                    ' The added trailing backslash makes the split end in an empty string. For
                    ' example, Sales\Regional becomes Sales, Regional and an empty tail, and the
                    ' non-empty checks skip that tail.
                    sKEY = oMeasureDisplayFolder.Name & "\"
                    lCurrentPath = ""
                    lSubFolder = sKEY.Split("\"c)
                    If Not lSubFolder Is Nothing Then
                        If lSubFolder.Length >= 1 Then
                            oMeasureDisplayFolderNode = Nothing
                            lLastFolderNode = Nothing
                            ' The first segment only renames the top folder node. In this branch,
                            ' measures are matched only against the deeper paths built in the
                            ' loop.
                            lCurrentPath = lSubFolder(lSubFolder.GetLowerBound(0))
                            If lCurrentPath <> "" Then
                                lCurrentPath = lCurrentPath.Replace("\", "")
                                If lCurrentPath <> "" Then
                                    oFolderNode.Text = lCurrentPath
                                End If
                            End If
                            ' Each later segment becomes a child of the previous segment's node,
                            ' and lCurrentPath grows with it. For example, Sales\Regional\North
                            ' gives nested nodes whose measures are matched against Sales\Regional
                            ' and then Sales\Regional\North.
                            For lCurrent = lSubFolder.GetLowerBound(0) + 1 To lSubFolder.GetUpperBound(0)
                                If lSubFolder(lCurrent) <> "" Then
                                    lSubFolder(lCurrent) = lSubFolder(lCurrent).Replace("\", "")
                                    If lSubFolder(lCurrent) <> "" Then
                                        oMeasureDisplayFolderNode = New TreeNode(lSubFolder(lCurrent), 9, 9)
                                        If lLastFolderNode Is Nothing Then
                                            oFolderNode.Nodes.Add(oMeasureDisplayFolderNode)
                                        Else
                                            lLastFolderNode.Nodes.Add(oMeasureDisplayFolderNode)
                                        End If
                                        If lCurrentPath <> "" Then
                                            lCurrentPath = lCurrentPath & "\"
                                        End If
                                        lCurrentPath = lCurrentPath & lSubFolder(lCurrent)
                                        ' Only measures whose DisplayFolder equals the accumulated
                                        ' path exactly, with ordinal and case-sensitive
                                        ' comparison, are attached at this level.
                                        If oMeasureGroup.Measures(False) IsNot Nothing AndAlso oMeasureGroup.Measures(False).Count > 0 Then
                                            oMeasures = oMeasureGroup.Measures(False)
                                            For Each oMeasure In oMeasures
                                                If oMeasure.DisplayFolder IsNot Nothing AndAlso oMeasure.DisplayFolder.Equals(lCurrentPath) Then
                                                    ' Image 77 marks a measure with an empty Expression,
                                                    ' and image 78 marks one that has an expression.
                                                    If oMeasure.Expression = "" Then
                                                        oMeasureNode = New TreeNode(oMeasure.Caption, 77, 77)
                                                    Else
                                                        oMeasureNode = New TreeNode(oMeasure.Caption, 78, 78)
                                                    End If
                                                    If sDefaultMeasure <> String.Empty AndAlso oMeasure.UniqueName.Equals(sDefaultMeasure) Then
                                                        oMeasureNode.Text = oMeasureNode.Text & " ( Default )"
                                                    End If
                                                    ' A measure whose unique name is a key in
                                                    ' DesignHierarchy.Members starts checked and is
                                                    ' recorded in mvarCPMembers.
                                                    If DesignHierarchy IsNot Nothing AndAlso DesignHierarchy.Members.Count > 0 Then
                                                        If DesignHierarchy.Members.Item(oMeasure.UniqueName) IsNot Nothing Then
                                                            oMeasureNode.Checked = True
                                                            mvarCPMembers.Add(oMeasure.UniqueName)
                                                        End If
                                                    End If
                                                    ' The node keeps its Measure object in Tag, which
                                                    ' separates measure nodes from folder nodes.
                                                    oMeasureNode.Tag = oMeasure
                                                    oMeasureDisplayFolderNode.Nodes.Add(oMeasureNode)
                                                End If
                                            Next
                                        End If
                                        lLastFolderNode = oMeasureDisplayFolderNode
                                    End If
                                End If
                            Next
                        End If
                    End If
                Catch ex As Exception
                    ' After the warning, the partial subtree built so far stays on oFolderNode,
                    ' which is still tagged and added to ParentNode.
                    MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            Else
                ' Without a backslash the folder is flat. Measures whose DisplayFolder equals the
                ' folder name go directly under the folder node.
                If oMeasureGroup.Measures(False) IsNot Nothing AndAlso oMeasureGroup.Measures(False).Count > 0 Then
                    oMeasures = oMeasureGroup.Measures(False)
                    For Each oMeasure In oMeasures
                        If oMeasure.DisplayFolder IsNot Nothing AndAlso oMeasure.DisplayFolder.Equals(oMeasureDisplayFolder.Name) Then
                            If oMeasure.Expression = "" Then
                                oMeasureNode = New TreeNode(oMeasure.Caption, 77, 77)
                            Else
                                oMeasureNode = New TreeNode(oMeasure.Caption, 78, 78)
                            End If
                            If sDefaultMeasure <> String.Empty AndAlso oMeasure.UniqueName.Equals(sDefaultMeasure) Then
                                oMeasureNode.Text = oMeasureNode.Text & " ( Default )"
                            End If
                            If DesignHierarchy IsNot Nothing AndAlso DesignHierarchy.Members.Count > 0 Then
                                If DesignHierarchy.Members.Item(oMeasure.UniqueName) IsNot Nothing Then
                                    oMeasureNode.Checked = True
                                    mvarCPMembers.Add(oMeasure.UniqueName)
                                End If
                            End If
                            oMeasureNode.Tag = oMeasure
                            oFolderNode.Nodes.Add(oMeasureNode)
                        End If
                    Next
                End If
            End If
            ' Folder nodes carry their MeasureDisplayFolder, while measure nodes carry a Measure.
            oFolderNode.Tag = oMeasureDisplayFolder
            ParentNode.Nodes.Add(oFolderNode)
        Next

        ' This pass walks every child of ParentNode, including any that existed before this call,
        ' and splits names that are joined by semicolons.
        If ParentNode.Nodes.Count > 0 Then
            For Each oFolderNode In ParentNode.Nodes
                If oFolderNode.Text.Contains(";") Then
                    Try
                        ' As with backslashes, the trailing separator gives an empty last part.
                        ' For example, A;B splits into A, B and an empty string, so the node keeps
                        ' A and a copy named B is added as a sibling.
                        sText = oFolderNode.Text & ";"
                        sFirst = ""
                        lParts = sText.Split(";"c)
                        If Not lParts Is Nothing Then
                            If lParts.Length >= 1 Then
                                sFirst = lParts(lParts.GetLowerBound(0))
                                If sFirst <> "" Then
                                    sFirst = sFirst.Replace(";", "")
                                    If sFirst <> "" Then
                                        oFolderNode.Text = sFirst
                                    End If
                                End If
                                For lIndex = lParts.GetLowerBound(0) + 1 To lParts.GetUpperBound(0)
                                    If lParts(lIndex) <> "" Then
                                        lParts(lIndex) = lParts(lIndex).Replace(";", "")
                                        If lParts(lIndex) <> "" Then
                                            oClone = Nothing
                                            ' TreeNode.Clone copies the node together with its
                                            ' whole subtree, so each copy carries the original
                                            ' folder's measure children and tag.
                                            oClone = oFolderNode.Clone
                                            ' Only an object whose exact type is TreeNode is
                                            ' renamed and added.
                                            If oClone IsNot Nothing AndAlso oClone.GetType Is GetType(TreeNode) Then
                                                oCloneNode = CType(oClone, TreeNode)
                                                oCloneNode.Text = lParts(lIndex)
                                                ParentNode.Nodes.Add(oCloneNode)
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If

    End Sub

End Class
End Namespace
