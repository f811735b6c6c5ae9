' Handles segment removal, restores a drilldown from a saved snapshot, builds the OLAP info text
' and publishes queued graph queries. CheckSnapShot compares the number of levels shown with the
' snapshot's level list. It picks the node to reopen: the member named by the snapshot's filter
' node, or else the first node. If one of that node's descendant levels matches the next snapshot
' level, it replays the drilldown through DescendantMenuItem_Click. OlapInfo builds an HTML
' fragment with the measure name and a last-update line, taken from the measure or from the cell
' set's first cube. AddPivotGraphQueries raises one event per queued query and then empties the
' queue.
Imports Cydalio.Win.OLAP
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Common.Constants

Namespace Global.Cydalio.BIAnalysis.Segmentation

    Partial Public Class AdomdSegmentationControl
        Inherits SegmentationControl

        ''' <summary>
        ''' Raises cvActiveMeasurePopulated and then cvQueryChanged around the removal.
        ''' RemoveSegment(Nothing) is called on the current PivotMeasure only when it has segments.
        ''' </summary>
        Public Overrides Sub RemoveSegmentation(ByRef MySegmentation As Olap.Data.Segmentation)
            OnPropertyChanged(Me, SegmentationEvents.cvActiveMeasurePopulated, Nothing)
            Dim VerifyPivot As Cydalio.Olap.Data.PivotMeasure = PivotMeasure
            Dim Check As Boolean = (VerifyPivot IsNot Nothing) AndAlso VerifyPivot.HasSegments
            If Check = True Then VerifyPivot.RemoveSegment(Nothing)
            OnPropertyChanged(Me, SegmentationEvents.cvQueryChanged, Nothing)
        End Sub

        Private Sub CheckSnapShot()
            Try
                ' Each failed guard jumps to PROC_COMPLETE. At least two levels must be shown, and
                ' fewer than the snapshot holds, so that a next level exists. For example, 2 shown
                ' against 4 in the snapshot goes on, while 4 against 4 stops.
                Dim Check As Boolean = OlapCubeHeirarchy Is Nothing
                If Check = True Then GoTo PROC_COMPLETE
                Check = OlapCubeHeirarchy.Snapshot Is Nothing
                If Check = True Then GoTo PROC_COMPLETE
                Check = OlapCubeHeirarchy.Snapshot.LevelList.Count < 1
                If Check = True Then GoTo PROC_COMPLETE
                Check = Me.GetLevels.Count < 2
                If Check = True Then GoTo PROC_COMPLETE
                Check = Me.GetLevels.Count >= OlapCubeHeirarchy.Snapshot.LevelList.Count
                If Check = True Then GoTo PROC_COMPLETE
                ' A zero-based index of count - 1 gives the snapshot level that matches the last
                ' shown level. With 3 levels shown, this is snapshot level 2.
                Dim CheckLevel As SASnapshotLevel = OlapCubeHeirarchy.Snapshot.LevelList(Me.GetLevels.Count - 1)
                Check = CheckLevel.NodeList.Count <= 0
                If Check = True Then GoTo PROC_COMPLETE
                Dim PropName As String = String.Empty
                Dim MemberName As String = String.Empty
                ' The first node of the last shown level is the fallback node. Its member's name
                ' is the fallback name.
                Dim SelectNode As SegmentationNode = CType(GetLevels(Me.GetLevels.Count - 1).Nodes(0), SegmentationNode)
                Check = SelectNode Is Nothing
                If Check = True Then GoTo PROC_COMPLETE
                If Not CType(SelectNode.DataValue, Object) Is Nothing Then
                    If CType(SelectNode.DataValue, Object).GetType Is GetType(SAMember) Then
                        Dim SACheckMember As SAMember = CType(SelectNode.DataValue, SAMember)
                        MemberName = SACheckMember.Name
                    End If
                End If
                ' Takes the name of the first FilterNode. The loop exits on the next pass once
                ' PropName is set.
                For Each SANode As SASnapshotNode In CType(CheckLevel.NodeList, List(Of SASnapshotNode))
                    Check = Not String.IsNullOrEmpty(PropName)
                    If Check = True Then Exit For
                    Check = (SANode.NodeType = SANodeTypeEnum.FilterNode)
                    If Check = True Then PropName = SANode.Name
                Next
                Dim ExistingNode As SegmentationNode = Nothing
                ' With no filter node, the first node is used. Otherwise the last level's nodes
                ' are searched for an SAMember with that exact name, falling back to the first
                ' node if none matches.
                Check = String.IsNullOrEmpty(PropName)
                If Check = True Then
                    PropName = MemberName
                    ExistingNode = SelectNode
                Else
                    For Each SelectNode In GetLevels(GetLevels.Count - 1).Nodes
                        Check = (SelectNode.DataValue IsNot Nothing) AndAlso (CType(SelectNode.DataValue, Object).GetType Is GetType(SAMember))
                        If Check = True Then
                            Dim SAMem As SAMember = CType(SelectNode.DataValue, SAMember)
                            Check = SAMem.Name = PropName
                            If Check = True Then
                                ExistingNode = SelectNode
                                Exit For
                            End If
                        End If
                    Next
                End If
                Check = ExistingNode Is Nothing
                If Check = True Then
                    ExistingNode = CType(GetLevels(GetLevels.Count - 1).Nodes(0), SegmentationNode)
                End If
                Check = ExistingNode Is Nothing
                If Check = True Then GoTo PROC_COMPLETE
                ' Index GetLevels.Count is the snapshot level just after the last one shown, which
                ' is the level to drill into. With 3 levels shown, this is index 3.
                Dim cubeLevel As Cydalio.Connectors.Olap.Level = OlapCubeHeirarchy.Snapshot.LevelList(GetLevels.Count).CubeLevel
                Check = cubeLevel Is Nothing
                If Check = True Then GoTo PROC_COMPLETE
                Dim HierarchyName As String = CType(cubeLevel.Hierarchy.Name, String)
                ' A descendant must match both the hierarchy name and the level name. Only the
                ' first match is replayed. mvarSelectedNode is set before the handler receives the
                ' new item as its sender.
                For Each SADescendant As SADescendantLevel In ExistingNode.Descendants.LevelList
                    If CType(SADescendant.HierarchyName, String) = HierarchyName AndAlso CType(SADescendant.Name, String) = CType(cubeLevel.Name, String) Then
                        Dim ExistNode As ToolStripMenuItem = New ToolStripMenuItem(CType(SADescendant.Caption, String))
                        ExistNode.Tag = SADescendant
                        mvarSelectedNode = ExistingNode
                        DescendantMenuItem_Click(ExistNode, EventArgs.Empty)
                        GoTo PROC_COMPLETE
                    End If
                Next
PROC_COMPLETE:
            Catch errs As Exception
            End Try
        End Sub

        Public Overrides ReadOnly Property OlapInfo() As String
            Get
                Dim strReturn As String
                Dim strAllLine As String
                Dim check As Boolean
                Dim LineTitle As String
                Dim LineProperties As String
                strAllLine = String.Empty
                strAllLine = strAllLine & "<table><tr><td><parm><img src='res://CubeConnected'></parm></td>"
                strAllLine = strAllLine & "<td><parm></parm></td>"
                strAllLine = strAllLine & "<td><b><parm>@Title</parm></b></td></tr></table>"
                strAllLine = Replace(strAllLine, "@Title", PivotMeasure.Name)
                strAllLine = strAllLine & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
                ' When the measure has no properties, its own LastDataUpdate is shown and the cell
                ' set is not read. Otherwise the first cube in the cell set's CubeInfo supplies
                ' the value.
                check = PivotMeasure.PropertyList.Count <= 0
                If check = True Then
                    strAllLine = strAllLine & "<table>"
                    LineTitle = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                    LineTitle = Replace(LineTitle, "@PropertyName", "Last Data Update")
                    LineTitle = Replace(LineTitle, "@PropertyValue", PivotMeasure.LastDataUpdate)
                    strAllLine = strAllLine & LineTitle
                    strAllLine = strAllLine & "</table>"
                    GoTo PROC_COMPLETE
                End If
                ' If any link of the cell set chain is missing or empty, only the heading and the
                ' rule are returned, with no table.
                check = mvarCellSet Is Nothing
                If check = True Then GoTo PROC_COMPLETE
                check = mvarCellSet.OlapInfo Is Nothing
                If check = True Then GoTo PROC_COMPLETE
                check = mvarCellSet.OlapInfo.CubeInfo Is Nothing
                If check = True Then GoTo PROC_COMPLETE
                check = mvarCellSet.OlapInfo.CubeInfo.Cubes Is Nothing
                If check = True Then GoTo PROC_COMPLETE
                check = mvarCellSet.OlapInfo.CubeInfo.Cubes.Count <= 0
                If check = True Then GoTo PROC_COMPLETE
                strAllLine = strAllLine & "<table>"
                LineProperties = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                LineProperties = Replace(LineProperties, "@PropertyName", "Last Data Update")
                LineProperties = Replace(LineProperties, "@PropertyValue", mvarCellSet.OlapInfo.CubeInfo.Cubes(0).LastDataUpdate.ToString)
                strAllLine = strAllLine & LineProperties
                strAllLine = strAllLine & "</table>"
' Both paths meet here, so the result is always the heading plus an optional one-row table.
PROC_COMPLETE:
                strReturn = strAllLine
                Return strReturn
            End Get
        End Property

        ''' <summary>
        ''' An empty queue skips straight to the end. Otherwise each query is raised as
        ''' cvPivotGraphQueryAdded with the query as the argument. The queue is then cleared, so a
        ''' second call raises nothing.
        ''' </summary>
        Protected Overrides Sub AddPivotGraphQueries()
            Dim bln As Boolean
            Dim item As PivotGraphQuery
            bln = PivotGraphQueries.Count > 0
            If bln = False Then GoTo PROC_COMPLETE
            For Each item In PivotGraphQueries
                OnPropertyChanged(Me, SegmentationEvents.cvPivotGraphQueryAdded, CObj(item))
            Next
            PivotGraphQueries.Clear()
PROC_COMPLETE:
        End Sub

End Class
End Namespace
