' The MustOverride members of PivotGraph for CurrentMemberGraph, whose first-commit bodies rest on
' another graph and rank model (GraphActivation, AppendText, RankTrendData, Levels): written plainly,
' as AdomdPivotGraph does. The other bodies sit line for line in the Left out pieces
' CurrentMemberGraph.Other and CurrentMemberGraph.2.Other.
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

End Class
