' The MustOverride members of PivotGraph for CurrentMemberGraph, whose first-commit bodies rest on
' another graph and rank model (GraphActivation, AppendText, RankTrendData, Levels): written plainly,
' as AdomdPivotGraph does. The other bodies sit line for line in the Left out pieces
' CurrentMemberGraph.Other and CurrentMemberGraph.2.Other. The graph's own settings and its tooltip,
' whose bodies in the Left out pieces CurrentMemberGraph.15 and CurrentMemberGraph.Mouse rest on a
' graph-object model (GraphObject, GraphEnum views, OlapGraph) and on another rank model
' (TimeRankTable, LateRank) no part holds, are written plainly below.
Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

    ''' <summary>Draws the graph's data, which its owner fills; a graph without data is cleared.</summary>
    Public Overrides Sub ExecuteQuery()
        If mvarPivotGraphData Is Nothing Then
            ClearGraph()
        Else
            MyBase.DisplayGraph()
        End If
    End Sub

    ''' <summary>The owner refills the data; there is nothing to run again.</summary>
    Public Overrides Sub RefreshQuery()
    End Sub

    ''' <summary>The graph as one PivotGraph element: caption, unique name, panel and type, as ParsePivotGraphs reads.</summary>
    Public Overrides Function BuildString() As String
        Dim MyStringBuilder As New System.Text.StringBuilder("<PivotGraph>")
        MyStringBuilder.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", Me.Caption))
        MyStringBuilder.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Me.UniqueName))
        MyStringBuilder.Append(Replace("<PanelID><![CDATA[XXX]]></PanelID>", "XXX", Me.PanelID))
        MyStringBuilder.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", Me.Type.ToString()))
        If Me.PivotGraphSetting IsNot Nothing Then MyStringBuilder.Append(Me.PivotGraphSetting.BuildString())
        MyStringBuilder.Append("</PivotGraph>")
        Return MyStringBuilder.ToString()
    End Function

    Public Overrides Sub PreparePivotGraphQuery(ByVal MyPanelID As String)
        mvarPivotGraphQuery = New Cydalio.Solutions.PivotGraphQuery()
        mvarPivotGraphQuery.Caption = Me.Caption
        mvarPivotGraphQuery.UniqueName = Me.UniqueName
        mvarPivotGraphQuery.PanelID = MyPanelID
        mvarPivotGraphQuery.Type = Me.Type
        If Me.PivotGraphSetting IsNot Nothing Then mvarPivotGraphQuery.PivotGraphSetting = Me.PivotGraphSetting.Clone()
    End Sub

    ''' <summary>Shows or hides the data labels of the graph's setting, then draws them.</summary>
    Public Overrides Sub PrepareDataLabels(ByVal MyShow As Boolean)
        If mvarPivotGraphData Is Nothing OrElse Me.PivotGraphSetting Is Nothing Then Exit Sub
        Me.PivotGraphSetting.PivotGraphChartLabel.PivotGraphLabelProperty.Enabled = MyShow
        Me.PrepareDataLabels()
    End Sub

    ''' <summary>
    ''' The member's series is drawn against its periods: the graph's settings, then every chart
    ''' group an XY plot, with group 0 stacked.
    ''' </summary>
    Protected Overrides Sub SetGraphProperties()
        MyBase.SetGraphProperties()
        For Each MyGroup As C1.Win.C1Chart.ChartGroup In Me.ChartGroups.ChartGroupsCollection
            MyGroup.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
        Next
        Me.ChartGroups(0).Stacked = True
    End Sub

    ''' <summary>
    ''' On a rank trend table's graph, the point under the mouse shows its member (the series'
    ''' legend), its period and its value; elsewhere the tooltip hides.
    ''' </summary>
    Protected Overrides Sub OnPivotGrapMouseMove(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not Me.ShowToolTips OrElse Me.C1SuperTooltip Is Nothing OrElse mvarOwner Is Nothing Then Exit Sub
        If Not mvarOwner.GetType.BaseType Is GetType(RankTrendTable) OrElse mvarPivotGraphData Is Nothing Then Exit Sub
        Dim MySeries, MyPoint, MyDistance As Integer
        Dim MyText As String = String.Empty
        If Me.ChartRegionFromCoord(e.X, e.Y) = C1.Win.C1Chart.ChartRegionEnum.PlotArea AndAlso _
           Me.ChartGroups.Group0.CoordToDataIndex(e.X, e.Y, C1.Win.C1Chart.CoordinateFocusEnum.YCoord, MySeries, MyPoint, MyDistance) AndAlso _
           MyDistance <= 5 AndAlso MySeries < mvarPivotGraphData.Legends.Count AndAlso MyPoint < mvarPivotGraphData.DataLabels.Count Then
            MyText = "<table><tr><td><parm><img src='res://Member'></parm></td><td><parm></parm></td><td><b><parm>" & mvarPivotGraphData.Legends(MySeries).Value & "</parm></b></td></tr></table>"
            MyText &= "<table><tr><td><parm>" & mvarPivotGraphData.DataLabels(MyPoint).Value & "</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;" & _
                      FormatNumber(Me.ChartGroups.Group0.ChartData.SeriesList(MySeries).Y(MyPoint), 2, TriState.True, TriState.False, TriState.True) & "</parm></b></td></tr></table>"
        End If
        If String.IsNullOrEmpty(MyText) Then
            Me.C1SuperTooltip.Hide(Me)
        Else
            Me.C1SuperTooltip.Show(MyText, Me, Me.PointToClient(MousePosition))
        End If
    End Sub

End Class
