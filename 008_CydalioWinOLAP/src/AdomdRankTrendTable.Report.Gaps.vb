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
            AddAxisMember(MyRSData.RowData, MyNode, "UniqueName")
        Next
        For Each MyNode As Xml.XmlNode In MyPivotQuery.AxisMembersNode(PivotAxisIndex.AxisIndexRow).SelectNodes("AxisMember/*")
            If MyNode.Name = GetType(Cydalio.Connectors.Olap.CVRangeMember).Name Then
                AddAxisMember(MyRSData.StartMemberData, MyNode, "StartUniqueName")
                AddAxisMember(MyRSData.EndMemberData, MyNode, "EndUniqueName")
            Else
                AddAxisMember(MyRSData.MeasureData, MyNode, "UniqueName")
            End If
        Next
        For Each MyNode As Xml.XmlNode In MyPivotQuery.AxisMembersNode(PivotAxisIndex.AxisIndexFilter).SelectNodes("AxisMember/*")
            AddAxisMember(MyRSData.FilterData, MyNode, "UniqueName")
        Next
        If MyRSData.Measure Is Nothing OrElse MyRSData.RowData.Count = 0 OrElse MyRSData.RangeMember Is Nothing Then Return False
        mvarRSData = MyRSData
        Return True
    End Function

    ''' <summary>The cube's level, measure or member (by the element's name) of the unique name the element holds.</summary>
    Private Sub AddAxisMember(ByVal MyObjects As ParserObjects, ByVal MyNode As Xml.XmlNode, ByVal MyUniqueName As String)
        If MyNode(MyUniqueName) Is Nothing Then Exit Sub
        Dim MyName As String = MyNode(MyUniqueName).InnerText
        Dim MyObject As Object
        Select Case MyNode.Name
            Case GetType(Cydalio.Connectors.Olap.Level).Name : MyObject = Me.QueryDataSource.Cube.LevelFromUniqueName(MyName)
            Case GetType(Cydalio.Connectors.Olap.Measure).Name : MyObject = Me.QueryDataSource.Cube.Measures(MyName)
            Case Else : MyObject = Me.QueryDataSource.Cube.MemberFromUniqueName(MyName)
        End Select
        If MyObject IsNot Nothing Then MyObjects.Add(New ParserObject(MyObject))
    End Sub

End Class
