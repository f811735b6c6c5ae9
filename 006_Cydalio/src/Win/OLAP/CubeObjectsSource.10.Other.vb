' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common

Namespace Win.OLAP
    Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.10.vb: members that nothing reaches (no caller, handler or override in the built code),
' written against another object model (names that exist nowhere in this program).

        ''' <summary>
        ''' Add the measure display folders of a measure group to its node. A folder path with sub folders is
        ''' added as nested nodes. Each folder gets the measures of the group that belong to it, and the default
        ''' measure of the cube is marked. A folder entry that names several folders is added once for each of them.
        ''' </summary>
        ''' <param name="ParentNode">The parent measure group node</param>
        Protected Overridable Sub AddMeasureDisplayFolders(ByVal ParentNode As TreeNode)
            ' Builds one folder node per display-folder entry under the measure group node, hangs
            ' the matching measures under it, then splits any top-level node text that holds ";"
            ' into sibling nodes. The method leaves quietly on any tag that is not usable.
            Dim FirstMeasureName As String
            Dim Msr As Measure

            FirstMeasureName = String.Empty
            If ParentNode.Tag Is Nothing Then Exit Sub
            ' The type test is exact, so a tag whose run-time type derives from MeasureGroup also
            ' makes the method exit.
            If Not (ParentNode.Tag.GetType() Is GetType(MeasureGroup)) Then Exit Sub

            Dim Mg As MeasureGroup
            Mg = CType(ParentNode.Tag, MeasureGroup)
            If Mg.DisplayFolders Is Nothing Then Exit Sub
            If Mg.DisplayFolders.Count <= 0 Then Exit Sub
            ' FirstMeasureName stays empty when the cube has no default measure, and the " (
            ' Default )" checks further down then never match.
            If Mg.Cube.Measures IsNot Nothing AndAlso Mg.Cube.Measures.DefaultMeasure IsNot Nothing Then
                FirstMeasureName = Mg.Cube.Measures.DefaultMeasure.Name
            End If

            Dim Dfs As List(Of MeasureDisplayFolder)
            ' DisplayFolders must really be a List(Of MeasureDisplayFolder) at run time. This cast
            ' sits outside any Try, so a wrong type throws to the caller.
            Dfs = CType(Mg.DisplayFolders, List(Of MeasureDisplayFolder))

            Dim Df As MeasureDisplayFolder
            For Each Df In Dfs
                ' Folder nodes use image 9. For a plain path the text stays the full path; for a
                ' nested path it is replaced by the first segment below.
                Dim Fn As New TreeNode(Df.Path, 9, 9)
                If Df.Path.Contains("\") Then
                    Try
                        ' The trailing "\" makes Split end with an empty element, which the loop
                        ' skips. For example, "Sales\Regional\North" gives
                        ' {"Sales","Regional","North",""}, and Fn.Text becomes "Sales".
                        Dim FnTxt As String = Df.Path & "\"
                        Dim DfNodes(), SplitDf As String
                        Dim i As Integer
                        Dim Fnt, Tf As TreeNode
                        SplitDf = ""
                        DfNodes = FnTxt.Split(CChar("\"))
                        If DfNodes Is Nothing OrElse DfNodes.Length < 1 Then Exit Try
                        Fnt = Nothing : Tf = Nothing
                        SplitDf = DfNodes(DfNodes.GetLowerBound(0))
                        If SplitDf <> "" Then
                            SplitDf = SplitDf.Replace("\", "")
                            If SplitDf <> "" Then
                                Fn.Text = SplitDf
                            End If
                        End If
                        ' Each further segment becomes a child of the previous one, with Tf
                        ' tracking the deepest node. SplitDf grows into the path so far. In the
                        ' example, the loop adds "Regional" with the measures whose DisplayFolder
                        ' is "Sales\Regional", then "North" under it with those of
                        ' "Sales\Regional\North". Measures whose folder is only the first segment
                        ' are not attached here.
                        For i = DfNodes.GetLowerBound(0) + 1 To DfNodes.GetUpperBound(0)
                            If DfNodes(i) <> "" Then
                                DfNodes(i) = DfNodes(i).Replace("\", "")
                                If DfNodes(i) <> "" Then
                                    Fnt = New TreeNode(DfNodes(i), 9, 9)
                                    If Tf Is Nothing Then
                                        Fn.Nodes.Add(Fnt)
                                    Else
                                        Tf.Nodes.Add(Fnt)
                                    End If
                                    If SplitDf <> "" Then
                                        SplitDf &= "\"
                                    End If
                                    SplitDf &= DfNodes(i)
                                    If Not Mg.Measures(False) Is Nothing AndAlso _
                                        Mg.Measures(False).Count > 0 Then
                                        Dim Ms As Measures
                                        Ms = CType(Mg.Measures(False), Measures)
                                        For Each Msr In Ms
                                            If Msr.DisplayFolder IsNot Nothing AndAlso Msr.DisplayFolder.Equals(SplitDf) Then
                                                Dim Tm As TreeNode
                                                ' An empty Expression gets image 77 and any other
                                                ' gets 78. The same choice is made in the plain-path
                                                ' branch.
                                                If Msr.Expression = "" Then
                                                    Tm = New TreeNode(Msr.ToString(), 77, 77)
                                                Else
                                                    Tm = New TreeNode(Msr.ToString(), 78, 78)
                                                End If
                                                ' The default measure of the cube is marked
                                                If FirstMeasureName <> String.Empty AndAlso Msr.Name.Equals(FirstMeasureName) Then
                                                    Tm.Text &= " ( Default )"
                                                End If
                                                Tm.Tag = Msr
                                                Fnt.Nodes.Add(Tm)
                                            End If
                                        Next
                                    End If
                                    Tf = Fnt
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                Else
                    ' For a path without "\", measures match when their DisplayFolder equals the
                    ' whole path.
                    If Not Mg.Measures(False) Is Nothing AndAlso _
                        Mg.Measures(False).Count > 0 Then
                        Dim Ms As Measures
                        Ms = CType(Mg.Measures(False), Measures)
                        For Each Msr In Ms
                            If Msr.DisplayFolder IsNot Nothing AndAlso Msr.DisplayFolder.Equals(Df.Path) Then
                                Dim Tm As TreeNode
                                If Msr.Expression = "" Then
                                    Tm = New TreeNode(Msr.ToString(), 77, 77)
                                Else
                                    Tm = New TreeNode(Msr.ToString(), 78, 78)
                                End If
                                ' The default measure of the cube is marked
                                If FirstMeasureName <> String.Empty AndAlso Msr.Name.Equals(FirstMeasureName) Then
                                    Tm.Text &= " ( Default )"
                                End If
                                Tm.Tag = Msr
                                Fn.Nodes.Add(Tm)
                            End If
                        Next
                    End If
                End If
                Fn.Tag = Df
                ParentNode.Nodes.Add(Fn)
            Next

            ' This pass walks every direct child of ParentNode, including any that were there
            ' before this call. It does not look at nested folder nodes.
            If ParentNode.Nodes.Count > 0 Then
                ' A folder entry that names several folders is shown once for each folder
                Dim Sn As TreeNode
                For Each Sn In ParentNode.Nodes
                    If Sn.Text.Contains(";") Then
                        Try
                            ' The same trailing-separator trick is used here. For example, "A;B"
                            ' becomes {"A","B",""}: the node keeps "A", and a clone named "B" is
                            ' added beside it.
                            Dim SnTxt As String = Sn.Text & ";"
                            Dim SnNodes(), SplitSn As String
                            Dim j As Integer
                            Dim Cn As Object
                            Dim Cnt As TreeNode
                            SplitSn = ""
                            SnNodes = SnTxt.Split(CChar(";"))
                            If SnNodes Is Nothing OrElse SnNodes.Length < 1 Then Exit Try
                            SplitSn = SnNodes(SnNodes.GetLowerBound(0))
                            If SplitSn <> "" Then
                                SplitSn = SplitSn.Replace(";", "")
                                If SplitSn <> "" Then
                                    Sn.Text = SplitSn
                                End If
                            End If
                            For j = SnNodes.GetLowerBound(0) + 1 To SnNodes.GetUpperBound(0)
                                If SnNodes(j) <> "" Then
                                    SnNodes(j) = SnNodes(j).Replace(";", "")
                                    If SnNodes(j) <> "" Then
                                        Cn = Nothing
                                        ' TreeNode.Clone copies the node with its child nodes and
                                        ' Tag, so each extra folder name shows the same measures.
                                        Cn = Sn.Clone()
                                        If Cn IsNot Nothing AndAlso Cn.GetType() Is GetType(TreeNode) Then
                                            Cnt = CType(Cn, TreeNode)
                                            Cnt.Text = SnNodes(j)
                                            ParentNode.Nodes.Add(Cnt)
                                        End If
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                Next
            End If
        End Sub

End Class
End Namespace
