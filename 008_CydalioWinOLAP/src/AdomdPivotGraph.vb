' Adapts the base pivot graph to a linked ADOMD pivot table, overriding how it draws, serializes,
' builds queries and shows data labels. Drawing and label changes act only when graph data has
' been loaded into mvarPivotGraphData. The query usage mode is read from the linked pivot table,
' and setting it has no effect. Both serialization and query preparation call
' UpdatePivotGraphSetting before reading PivotGraphSetting, so the output reflects the chart's
' current state.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Common.Graph

Partial Public Class AdomdPivotGraph

    Inherits Cydalio.Win.OLAP.PivotGraph

    ''' <summary>
    ''' Only a multiple data series graph draws or clears. Every other type leaves the chart as it is, without
    ''' clearing it.
    ''' </summary>
    Public Overrides Sub ExecuteQuery()
        Dim HasPivotGraphData As Boolean

        Select Case Me.Type
            Case CurrentMemberGraphType.MultipleDataSerie
                HasPivotGraphData = Not mvarPivotGraphData Is Nothing
                If HasPivotGraphData Then
                    MyBase.DisplayGraph()
                Else
                    ClearGraph()
                End If
        End Select
    End Sub


    Public Overrides Sub RefreshQuery()
        'Nothing on Refresh
    End Sub





    Public Overrides Property QueryUsageMode As Cydalio.Solutions.QueryUsageMode
        Get
            ' With no linked pivot table the getter returns Nothing, and values assigned through
            ' the setter are discarded.
            If Me.AdomdPivotTable Is Nothing Then
                Return Nothing
            Else
                Return Me.AdomdPivotTable.QueryUsageMode
            End If
        End Get
        Set(ByVal Value As Cydalio.Solutions.QueryUsageMode)
            'Nothing on Set
        End Set
    End Property








    ''' <summary>
    ''' Builds an XML fragment by putting each field into a CDATA template in place of XXX; a
    ''' Caption of Sales yields &lt;Caption&gt;&lt;![CDATA[Sales]]&gt;&lt;/Caption&gt;.
    ''' </summary>
    Public Overrides Function BuildString() As String
        Dim MyStringBuilder As System.Text.StringBuilder
        Dim PivotTableSettingAreExpanded As System.Boolean

        MyStringBuilder = New System.Text.StringBuilder(String.Empty)

        MyStringBuilder.Append("<PivotGraph>")
        MyStringBuilder.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", Me.Caption))
        MyStringBuilder.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Me.UniqueName))
        MyStringBuilder.Append(Replace("<UniqueName2><![CDATA[XXX]]></UniqueName2>", "XXX", Me.UniqueName2))
        MyStringBuilder.Append(Replace("<PanelID><![CDATA[XXX]]></PanelID>", "XXX", Me.PanelID))
        MyStringBuilder.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", Me.Type.ToString()))

        ' The settings block is written only when settings exist, and it is refreshed first so it
        ' matches the chart.
        PivotTableSettingAreExpanded = Not Me.PivotGraphSetting Is Nothing
        If PivotTableSettingAreExpanded Then
            Me.UpdatePivotGraphSetting()
            MyStringBuilder.Append(Me.PivotGraphSetting.BuildString())
        End If
        MyStringBuilder.Append("</PivotGraph>")

        Return MyStringBuilder.ToString()

    End Function


    Public Overrides Sub PreparePivotGraphQuery(ByVal MyPanelID As String)
        ' Each call replaces any earlier query object instead of updating it.
        Me.mvarPivotGraphQuery = New Cydalio.Solutions.PivotGraphQuery()

        Me.mvarPivotGraphQuery.Caption = Me.Caption
        Me.mvarPivotGraphQuery.UniqueName = Me.UniqueName
        Me.mvarPivotGraphQuery.UniqueName2 = Me.UniqueName2
        ' The panel ID comes from the argument, not from Me.PanelID.
        Me.mvarPivotGraphQuery.PanelID = MyPanelID

        Me.UpdatePivotGraphSetting()
        ' The query gets a clone of the freshly updated settings, not the live settings object.
        Me.mvarPivotGraphQuery.PivotGraphSetting = CType(Me.PivotGraphSetting.Clone(), Cydalio.Common.Graph.PivotGraphSetting)

    End Sub

    ''' <summary>
    ''' Sets the label Enabled flag, then calls the parameterless overload to apply it; without
    ''' graph data it does nothing.
    ''' </summary>
    Public Overrides Sub PrepareDataLabels(ByVal MyShow As Boolean)
        Dim HasPivotGraphData As Boolean

        HasPivotGraphData = Not Me.mvarPivotGraphData Is Nothing

        If Not HasPivotGraphData Then
            Exit Sub
        End If


        ' Exceptions from the cast or from applying the labels are caught and ignored, so callers
        ' see no error.
        Try
            CType(Me.PivotGraphSetting.PivotGraphChartLabel.PivotGraphLabelProperty, Cydalio.Common.Graph.PivotGraphLabelProperty).Enabled = MyShow
            Me.PrepareDataLabels()
        Catch ex As System.Exception

        End Try

    End Sub

End Class
