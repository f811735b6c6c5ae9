' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports System.Text
Imports System.Xml
Imports System.ComponentModel
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Common.CString
Imports Cydalio.Common.CColors
Imports Cydalio.Common.CReflection
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Strings
Imports Cydalio.BIAnalysis.BSCProcesses
Imports Cydalio.BIAnalysis.Constants
Imports Cydalio.BIAnalysis.ITranslator.Enums
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.BIAnalysis.DefaultPresentations.DefaultPresent
Imports Cydalio.Common.Interfaces
Imports Cydalio.Common.Constants.FontConstants
Imports Cydalio.BIAnalysis.ITranslator.Constants

Namespace Win.OLAP
Partial Public MustInherit Class RankTrendTable

' Moved out of RankTrendTable.6.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

    Protected Sub SaveRankQuadrantGraphs(ByVal MyQuery As RankQuadrantQuery)
        Try
            ' With no graphs, the node keeps whatever XML it already holds. Only a non-empty
            ' collection replaces it.
            If Me.RankQuadrantGraphs.Count > 0 Then
                Dim MyNode As XmlNode = MyQuery.RankQuadrantGraphsQueryNode
                If Not MyNode Is Nothing Then
                    ' Clearing first keeps repeated saves from appending duplicate graph entries.
                    Clear(MyNode)

                    Dim MyStr As StringBuilder = New StringBuilder(String.Empty)
                    Dim MyRankQuadrantGraph As RankQuadrantGraph

                    For Each MyRankQuadrantGraph In Me.RankQuadrantGraphs
                        MyStr.Append(MyRankQuadrantGraph.ToXmlString)
                    Next

                    AddXML(MyNode, MyStr.ToString)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

' Moved out of the piece: report-file save/parse members that nothing calls, written against another query design
' (query nodes, XmlHelper, AddXML, ToXmlString) that exists nowhere in this program.
    Protected Sub SaveCurrentMemberGraphs(ByVal MyQuery As RankQuadrantQuery)
        Try
            ' PivotGraphs is created on demand, so this node is cleared and rewritten even when
            ' there are no graphs.
            If Not Me.PivotGraphs Is Nothing Then
                Dim MyNode As XmlNode = MyQuery.CurrentMemberGraphsQueryNode
                If Not MyNode Is Nothing Then
                    Clear(MyNode)

                    Dim MyStr As StringBuilder = New StringBuilder(String.Empty)
                    Dim MyPivotGraph As PivotGraph

                    For Each MyPivotGraph In Me.PivotGraphs
                        MyStr.Append(MyPivotGraph.ToXmlString)
                    Next

                    AddXML(MyNode, MyStr.ToString)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Protected Sub SaveSparklines(ByVal MyPivotQuery As RankQuadrantQuery)
        Try
            Dim mybool As Boolean = False

            If Me.ShowRankBehaviour Then
                mybool = True
            End If

            If Me.ShowRankTrend Then
                mybool = True
            End If

            If Me.ShowDataBehaviour Then
                mybool = True
            End If

            If Me.ShowDataTrend Then
                mybool = True
            End If

            ' If all four flags are off, the existing sparkline XML is left untouched.
            If mybool = False Then
                Exit Sub
            End If

            Dim MyNode As XmlNode = MyPivotQuery.SparklinesQueryNode
            If MyNode Is Nothing Then
                Exit Sub
            End If

            ' Any exception after this point is swallowed, which can leave the node cleared but
            ' empty.
            Clear(MyNode)

            Dim MyStr As New StringBuilder(String.Empty)

            ' Each settings object present is written whether or not its own flag is set. The
            ' order is fixed: rank behaviour, rank trend, data behaviour, data trend.
            If Not mvarSparklineRankBehaviour Is Nothing Then
                MyStr.Append("<Sparkline>")
                ' The CDATA wrapper stores the settings XML as text inside Value rather than as
                ' child elements.
                MyStr.Append(Replace("<Value><![CDATA[XXX]]></Value>", "XXX", mvarSparklineRankBehaviour.ToXmlString))
                MyStr.Append("</Sparkline>")
            End If

            If Not mvarSparklineRankTrend Is Nothing Then
                MyStr.Append("<Sparkline>")
                MyStr.Append(Replace("<Value><![CDATA[XXX]]></Value>", "XXX", mvarSparklineRankTrend.ToXmlString))
                MyStr.Append("</Sparkline>")
            End If

            If Not mvarSparklineDataBehaviour Is Nothing Then
                MyStr.Append("<Sparkline>")
                MyStr.Append(Replace("<Value><![CDATA[XXX]]></Value>", "XXX", mvarSparklineDataBehaviour.ToXmlString))
                MyStr.Append("</Sparkline>")
            End If

            If Not mvarSparklineDataTrend Is Nothing Then
                MyStr.Append("<Sparkline>")
                MyStr.Append(Replace("<Value><![CDATA[XXX]]></Value>", "XXX", mvarSparklineDataTrend.ToXmlString))
                MyStr.Append("</Sparkline>")
            End If

            AddXML(MyNode, MyStr.ToString)
        Catch ex As Exception
        End Try
    End Sub

' Moved out of RankTrendTable.6.vb: GetRankQuadrantGraph as first written takes its axis member and forecast settings from a CoreServer
' default graph that exists nowhere in this program; RankTrendTable.Gaps.vb builds the graph on this table.
    ''' <summary>
    ''' Returns Nothing when there is no CoreServer, no default pivot graph, or when building fails.
    ''' Each successful call adds a new graph to RankQuadrantGraphs, so repeated calls add more
    ''' graphs.
    ''' </summary>
    Public Function GetRankQuadrantGraph() As RankQuadrantGraph
        If CoreServer Is Nothing Then
            Return Nothing
        End If

        If CoreServer.DefaultPivotGraph Is Nothing Then
            Return Nothing
        End If

        Try
            Dim MyRankQuadrantGraph As RankQuadrantGraph
            MyRankQuadrantGraph = New RankQuadrantGraph(Me)

            Dim mvnQueryNames = New CVStrings

            mvnQueryNames.Add(CoreServer.DefaultPivotGraph.AxisMemberName)

            MyRankQuadrantGraph.ViewForecastMembers = CoreServer.DefaultPivotGraph.ViewForecastMembers
            MyRankQuadrantGraph.AxisMemberName = CoreServer.DefaultPivotGraph.AxisMemberName

            ' The legend query list holds one name, the axis member name taken from the default
            ' pivot graph.
            MyRankQuadrantGraph.LegendQueries.SetLegends(GetType(PivotMeasures), GetType(String), mvnQueryNames)

            Me.RankQuadrantGraphs.Add(MyRankQuadrantGraph)
            Return MyRankQuadrantGraph

        Catch ex As Exception

        End Try
        Return Nothing
    End Function

End Class
End Namespace
