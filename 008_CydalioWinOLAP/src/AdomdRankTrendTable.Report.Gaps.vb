Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Solutions

' The rank analysis read back from a report file: ParseQuery of AdomdRankTrendTable.8 (Left out: another rank model,
' RSData's Columns, Rows, Filters and RSDataFilters resolved through Server.CreateMember) written plainly over RSData.
Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

    ''' <summary>
    ''' Reads the rank analysis a report file's rank query holds (as SaveRankData writes it) into new rank data on the
    ''' table's data source: the ranked levels or members of the column axis, the measure and the time range of the row
    ''' axis, the filter members. An object the cube no longer holds is left out; without a measure, a ranked object or
    ''' a time range the table keeps no rank data and False is returned.
    ''' </summary>
    Private Function ParseQuery(ByVal MyPivotQuery As RankQuadrantQuery) As Boolean
        If Me.QueryDataSource Is Nothing OrElse Me.QueryDataSource.Cube Is Nothing Then Return False
        Dim MyRSData As New RSData(Me.QueryDataSource)
        For Each MyNode As Xml.XmlNode In MyPivotQuery.AxisMembersNode(PivotAxisIndex.AxisIndexColumn).SelectNodes("AxisMember/*")
            MyRSData.RowData.AddAxisMember(Me.QueryDataSource.Cube, MyNode)
        Next
        For Each MyNode As Xml.XmlNode In MyPivotQuery.AxisMembersNode(PivotAxisIndex.AxisIndexRow).SelectNodes("AxisMember/*")
            If MyNode.Name = GetType(Cydalio.Connectors.Olap.CVRangeMember).Name Then
                MyRSData.StartMemberData.AddAxisMember(Me.QueryDataSource.Cube, MyNode, "StartUniqueName")
                MyRSData.EndMemberData.AddAxisMember(Me.QueryDataSource.Cube, MyNode, "EndUniqueName")
            Else
                MyRSData.MeasureData.AddAxisMember(Me.QueryDataSource.Cube, MyNode)
            End If
        Next
        For Each MyNode As Xml.XmlNode In MyPivotQuery.AxisMembersNode(PivotAxisIndex.AxisIndexFilter).SelectNodes("AxisMember/*")
            MyRSData.FilterData.AddAxisMember(Me.QueryDataSource.Cube, MyNode)
        Next
        If MyRSData.Measure Is Nothing OrElse MyRSData.RowData.Count = 0 OrElse MyRSData.RangeMember Is Nothing Then Return False
        mvarRSData = MyRSData
        Return True
    End Function

End Class
