' Reads rank quadrant graph definitions from a query's XML into graph query objects, and announces
' pivot graph queries to listeners through property-change events. ParseRankQuadrantGraphs walks
' the child elements of the query's RankQuadrantGraphsNode. For each one that has a Caption,
' UniqueName and PanelID, it builds a RankQuadrantGraphQuery and appends it to
' RankQuadrantGraphQueries. AddPivotGraphQueries raises one AddCurrentMemberGraph event per entry
' in PivotGraphQueries.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Common.Functions
Imports Cydalio.Common.Strings

Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

#Region "Private Sub Parse information from XML"
    Protected Overrides Sub ParseRankQuadrantGraphs(ByVal MyPivotQuery As Solutions.RankQuadrantQuery)
        Me.RankQuadrantGraphs.Clear()
        ' Any exception ends parsing silently, and graphs already added stay in the list.
        Try
            Dim xn As Xml.XmlNode = MyPivotQuery.RankQuadrantGraphsNode
            ' A missing node, a null child list or zero children all end the method right after
            ' the Clear.
            If xn Is Nothing Then Exit Sub
            If xn.ChildNodes Is Nothing Then Exit Sub
            If xn.ChildNodes.Count = 0 Then Exit Sub
            Dim xe As Xml.XmlElement
            Dim PanelID As String, UniqueName As String, Caption As String
            Dim Graph As Cydalio.BIAnalysis.RankStability.RankQuadrantGraphQuery
            For Each node As Xml.XmlNode In xn.ChildNodes
                ' Only children whose element name equals the RankQuadrantGraph class name and
                ' that have their own child nodes are read; any other child is skipped.
                If node.Name.Equals(GetType(Cydalio.BIAnalysis.RankStability.RankQuadrantGraph).Name) AndAlso _
                   node.ChildNodes IsNot Nothing AndAlso node.ChildNodes.Count > 0 Then
                    'parse result value
                    Caption = String.Empty
                    ' Reset for each node so values from the previous graph never carry over.
                    UniqueName = String.Empty
                    PanelID = String.Empty
                    xe = node.Item("Caption")
                    If xe IsNot Nothing AndAlso Not String.IsNullOrEmpty(xe.InnerText) Then Caption = xe.InnerText
                    xe = node.Item("UniqueName")
                    If xe IsNot Nothing AndAlso Not String.IsNullOrEmpty(xe.InnerText) Then UniqueName = xe.InnerText
                    xe = node.Item("PanelID")
                    If xe IsNot Nothing AndAlso Not String.IsNullOrEmpty(xe.InnerText) Then PanelID = xe.InnerText
                    ' The empty branches act as guards, so a node lacking any of the three
                    ' required values is dropped without error.
                    If String.IsNullOrEmpty(Caption) Then
                    ElseIf String.IsNullOrEmpty(UniqueName) Then
                    ElseIf String.IsNullOrEmpty(PanelID) Then
                    Else
                        'create query model
                        Graph = New Cydalio.BIAnalysis.RankStability.RankQuadrantGraphQuery
                        Graph.Caption = Caption
                        Graph.UniqueName = UniqueName
                        Graph.PanelID = PanelID
                        xe = node.Item("QuadrantColors")
                        ' QuadrantColors is optional; when it is absent or empty, the graph keeps
                        ' whatever value it was constructed with.
                        If xe IsNot Nothing AndAlso Not String.IsNullOrEmpty(xe.InnerText) Then Graph.QuadrantColors = xe.InnerText
                        'add graph query
                        Me.RankQuadrantGraphQueries.Add(Graph)
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Private Sub Add a PivotGraphQuery needed above DimensionView  v 3.0 v"
    Protected Overrides Sub AddPivotGraphQueries()
        ' An empty list raises no events and skips the trim.
        Dim Go As Boolean = Me.PivotGraphQueries.Count > 0
        If Go Then
            For Each Query As Solutions.PivotGraphQuery In Me.PivotGraphQueries
                Me.OnPropertyChanged(Me, RankTrendTableEvents.AddCurrentMemberGraph, Query)
            Next
            ' TrimExcess only shrinks capacity, so all queries remain in the list after the
            ' events.
            Me.PivotGraphQueries.TrimExcess()
        End If
    End Sub
#End Region

#Region "Private Function Create Graph Instance"
#End Region

End Class
