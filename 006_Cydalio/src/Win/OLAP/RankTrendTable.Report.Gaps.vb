Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Solutions

Namespace Win.OLAP
    ' The rank analysis a report file keeps: SaveRankData of RankTrendTable.7 (left out in .7.Other over another rank
    ' model, RankInfo's X, Y, CV and range items) written plainly over the table's RSData.
    Partial Public MustInherit Class RankTrendTable

        ''' <summary>
        ''' Writes the table's rank analysis into a report file's rank query, each object in its own XML form (an
        ''' AxisMember each): the ranked levels or members on the column axis, the measure and the time range on the
        ''' row axis, the filter members on the filter axis. AdomdRankTrendTable's ParseQuery reads them back.
        ''' </summary>
        Protected Sub SaveRankData(ByVal MyQuery As RankQuadrantQuery)
            If Me.RSData Is Nothing Then Exit Sub
            Dim MyRows As New List(Of ParserObject)(Me.RSData.MeasureData)
            If Me.RSData.RangeMember IsNot Nothing Then MyRows.Add(New ParserObject(Me.RSData.RangeMember))
            ParserObjects.SaveAxisMembers(MyQuery.AxisMembersNode(PivotAxisIndex.AxisIndexColumn), Me.RSData.RowData)
            ParserObjects.SaveAxisMembers(MyQuery.AxisMembersNode(PivotAxisIndex.AxisIndexRow), MyRows)
            ParserObjects.SaveAxisMembers(MyQuery.AxisMembersNode(PivotAxisIndex.AxisIndexFilter), Me.RSData.FilterData)
        End Sub

    End Class
End Namespace
