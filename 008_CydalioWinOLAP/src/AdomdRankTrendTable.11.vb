' Rebuilds this table's pivot graph queries from the graph XML carried by a rank quadrant query.
' The existing queries are cleared first. Each child element named after the PivotGraph type that
' has children is read for its caption, unique name, panel and graph type, and becomes a
' PivotGraphQuery when all three text values are present. An optional nested setting element is
' attached only when its own parser reports success. An exception stops the walk, keeps the
' queries already added, and is reported only through a debug assertion.
Imports Cydalio.BIAnalysis.RankStability
Imports System.Xml
Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.Solutions

Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable


    Protected Overrides Sub ParsePivotGraphs(ByVal MyPivotQuery As RankQuadrantQuery)
        ' Clearing comes before the null checks, so a query without graph XML leaves the list
        ' empty rather than stale.
        Me.PivotGraphQueries.Clear()
        Try
            Dim pgqNode As XmlNode = MyPivotQuery.PivotGraphsNode
            If pgqNode Is Nothing Then Exit Sub
            If pgqNode.ChildNodes Is Nothing Then Exit Sub
            If pgqNode.ChildNodes.Count = 0 Then Exit Sub

            Dim xnType As XmlElement
            Dim valueLabel As String = String.Empty
            Dim uniqueName As String = String.Empty
            Dim PanelID As String = String.Empty
            Dim PivotProperties As String
            Dim pq As PivotGraphQuery
            Dim NewPivotGraphType As CurrentMemberGraphType
            Dim MySetting As PivotGraphSetting
            Dim xnOption As XmlElement

            For Each XPNode As XmlNode In pgqNode.ChildNodes

                ' only graph nodes with content are parsed
                If Not (String.Equals(XPNode.Name, GetType(PivotGraph).Name) AndAlso XPNode.ChildNodes IsNot Nothing AndAlso XPNode.ChildNodes.Count > 0) Then
                    Continue For
                End If

                ' These are reset for each node so a value from the previous graph cannot carry
                ' over into one whose element is missing.
                valueLabel = String.Empty
                uniqueName = String.Empty
                PanelID = String.Empty
                ' Behaviour is the default when Type is absent or matches none of the six names
                ' below.
                NewPivotGraphType = CurrentMemberGraphType.Behaviour

                ' get the caption for the graph
                xnType = XPNode.Item("Caption")
                If xnType IsNot Nothing AndAlso Not String.IsNullOrEmpty(xnType.InnerText) Then
                    valueLabel = xnType.InnerText
                End If

                ' get the unique name of the current member
                xnType = XPNode.Item("UniqueName")
                If xnType IsNot Nothing AndAlso Not String.IsNullOrEmpty(xnType.InnerText) Then
                    uniqueName = xnType.InnerText
                End If

                ' get the panel of the graph
                xnType = XPNode.Item("PanelID")
                If xnType IsNot Nothing AndAlso Not String.IsNullOrEmpty(xnType.InnerText) Then
                    PanelID = xnType.InnerText
                End If

                ' set the Graph type for current member
                xnType = XPNode.Item("Type")
                If xnType IsNot Nothing AndAlso Not String.IsNullOrEmpty(xnType.InnerText) Then
                    ' Both sides are lowercased, so the match ignores case; for example
                    ' "TRENDCHANGE" selects TrendChange.
                    PivotProperties = xnType.InnerText.ToLower()

                    If PivotProperties = CurrentMemberGraphType.Behaviour.ToString().ToLower() Then
                        NewPivotGraphType = CurrentMemberGraphType.Behaviour
                    ElseIf PivotProperties = CurrentMemberGraphType.BehaviourChange.ToString().ToLower() Then
                        NewPivotGraphType = CurrentMemberGraphType.BehaviourChange
                    ElseIf PivotProperties = CurrentMemberGraphType.BehaviourOverTime.ToString().ToLower() Then
                        NewPivotGraphType = CurrentMemberGraphType.BehaviourOverTime
                    ElseIf PivotProperties = CurrentMemberGraphType.BehaviourChangeOverTime.ToString().ToLower() Then
                        NewPivotGraphType = CurrentMemberGraphType.BehaviourChangeOverTime
                    ElseIf PivotProperties = CurrentMemberGraphType.Trend.ToString().ToLower() Then
                        NewPivotGraphType = CurrentMemberGraphType.Trend
                    ElseIf PivotProperties = CurrentMemberGraphType.TrendChange.ToString().ToLower() Then
                        NewPivotGraphType = CurrentMemberGraphType.TrendChange
                    End If
                End If

                ' A graph missing its caption, unique name or panel is dropped, even if its type
                ' and setting are valid.
                If String.IsNullOrEmpty(valueLabel) Then Continue For
                If String.IsNullOrEmpty(uniqueName) Then Continue For
                If String.IsNullOrEmpty(PanelID) Then Continue For

                pq = New PivotGraphQuery
                pq.Caption = valueLabel
                pq.UniqueName = uniqueName
                pq.PanelID = PanelID
                pq.Type = NewPivotGraphType

                xnOption = XPNode.Item(GetType(PivotGraphSetting).Name)
                If xnOption IsNot Nothing Then
                    MySetting = New PivotGraphSetting
                    ' If parsing fails, the query is still added, but its setting is left as
                    ' PivotGraphQuery initialises it.
                    If MySetting.ParserXMLNode(xnOption) Then
                        pq.PivotGraphSetting = MySetting
                    End If
                End If

                Me.PivotGraphQueries.Add(pq)
            Next

        Catch ex As Exception
            ' In release builds Debug.Assert does nothing, so the exception is silently swallowed
            ' there.
            Debug.Assert(False, ex.Message)
        End Try

    End Sub


End Class
