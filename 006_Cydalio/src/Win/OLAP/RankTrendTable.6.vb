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
    Inherits C1.Win.C1FlexGrid.C1FlexGrid

#Region "Variables"

#End Region

#Region "Properties"

    Private Sub ShowHideColumns()
        Me.AutoSizeRows()

        Dim myCell As String

        Try
            For c1 As Integer = Cols.Fixed To Cols.Count - 1
                If Not IsNothing(Cols(c1).UserData) Then
                    ' Columns are matched by the string tag in UserData. A non-String tag throws,
                    ' the empty Catch ends the loop, and later columns keep their previous
                    ' visibility.
                    myCell = DirectCast(Cols(c1).UserData, String)

                    Select Case myCell
                        Case "Statistics_RelativeRank"
                            Cols(c1).Visible = Me.ShowRankStats

                        Case "Statistics_MaxRank"
                            Cols(c1).Visible = Me.ShowRankStats

                        Case "Statistics_MinRank"
                            Cols(c1).Visible = Me.ShowRankStats

                        Case "Statistics_AverageRank"
                            Cols(c1).Visible = Me.ShowRankStats

                        Case "Statistics_Oscillation"
                            Cols(c1).Visible = Me.ShowRankStats

                        Case "Statistics_StabilityRank"
                            Cols(c1).Visible = Me.ShowRankStats

                        Case "SparklineRankBehaviour"
                            ' Rank behaviour and rank trend share this one column, so it stays
                            ' visible while either flag is on. The data sparkline column below
                            ' works the same way.
                            Cols(c1).Visible = Me.ShowSparklineRankBehaviour OrElse Me.ShowSparklineRankTrend

                        Case "SparklineDataBehaviour"
                            Cols(c1).Visible = Me.ShowSparklineDataBehaviour OrElse Me.ShowSparklineDataTrend

                    End Select
                End If
            Next

        Catch ex As Exception
        End Try

        ' This runs even when the loop stopped early, so widths are refitted after any visibility
        ' change.
        Me.AutoSizeCols()

    End Sub

    ''' <summary>
    ''' These collections are created on first access, so the properties never return Nothing.
    ''' </summary>
    Public ReadOnly Property RankQuadrantGraphQueries() As RankQuadrantGraphQueries
        Get
            If (mvarRankQuadrantGraphQueries Is Nothing) Then
                mvarRankQuadrantGraphQueries = New RankQuadrantGraphQueries
            End If
            Return mvarRankQuadrantGraphQueries

        End Get
    End Property

    Public ReadOnly Property RankQuadrantGraphs() As RankQuadrantGraphs
        Get
            If (mvarRankQuadrantGraphs Is Nothing) Then
                mvarRankQuadrantGraphs = New RankQuadrantGraphs
            End If
            Return mvarRankQuadrantGraphs

        End Get
    End Property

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

    Public ReadOnly Property PivotGraphQueries() As Cydalio.Solutions.PivotGraphQueries
        Get
            If (mvarPivotGraphQueries Is Nothing) Then
                mvarPivotGraphQueries = New Cydalio.Solutions.PivotGraphQueries
            End If
            Return mvarPivotGraphQueries

        End Get
    End Property

    Public ReadOnly Property PivotGraphs() As PivotGraphs
        Get
            If (mvarPivotGraphs Is Nothing) Then
                mvarPivotGraphs = New PivotGraphs
            End If
            Return mvarPivotGraphs

        End Get
    End Property

#End Region

#Region "Methods"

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

            If Me.ShowSparklineRankBehaviour Then
                mybool = True
            End If

            If Me.ShowSparklineRankTrend Then
                mybool = True
            End If

            If Me.ShowSparklineDataBehaviour Then
                mybool = True
            End If

            If Me.ShowSparklineDataTrend Then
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

#End Region
End Class
End Namespace
