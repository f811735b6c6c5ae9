Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Solutions

Namespace Global.Cydalio.BIAnalysis.Segmentation
    ' The segmentation a report file keeps: SaveSegmentationData, which SegmentationControl.Adomd's SaveQuery (Left out:
    ' another options model) calls, and LoadSegmentationQuery, which CreateInstance(SegmentationQuery) calls; no part
    ' held them. Written plainly over the control's SAData.
    Partial Public Class AdomdSegmentationControl
        Inherits SegmentationControl

        Private mvarSegmentationQuery As SegmentationQuery

        ''' <summary>The report file's query the control was opened from; Nothing when it held no segmentation.</summary>
        Public ReadOnly Property SegmentationQuery() As SegmentationQuery
            Get
                Return mvarSegmentationQuery
            End Get
        End Property

        ''' <summary>
        ''' Writes the control's segmentation into a report file's segmentation query, each object in its own XML form
        ''' (an AxisMember each): the segmented members or levels on the column axis, the measure on the row axis, the
        ''' filter members on the filter axis. LoadSegmentationQuery reads them back.
        ''' </summary>
        Private Sub SaveSegmentationData(ByVal MyQuery As SegmentationQuery)
            If Me.SAData Is Nothing Then Exit Sub
            ParserObjects.SaveAxisMembers(MyQuery.AxisMembersNode(PivotAxisIndex.AxisIndexColumn), Me.SAData.MemberData)
            ParserObjects.SaveAxisMembers(MyQuery.AxisMembersNode(PivotAxisIndex.AxisIndexRow), Me.SAData.MeasureData)
            ParserObjects.SaveAxisMembers(MyQuery.AxisMembersNode(PivotAxisIndex.AxisIndexFilter), Me.SAData.FilterData)
        End Sub

        ''' <summary>
        ''' Reads the segmentation a report file's query holds (as SaveSegmentationData writes it) into new segmentation
        ''' data on the control's data source, with its graph queries. An object the cube no longer holds is left out;
        ''' without a segmented object or a measure the control keeps no query.
        ''' </summary>
        Private Sub LoadSegmentationQuery(ByVal MyQuery As SegmentationQuery)
            If mvarDataSource Is Nothing OrElse mvarDataSource.Cube Is Nothing Then Exit Sub
            Dim MySAData As New SAData()
            MySAData.DataSource = mvarDataSource
            AddAxisMembers(MySAData.MemberData, MyQuery.AxisMembersNode(PivotAxisIndex.AxisIndexColumn))
            AddAxisMembers(MySAData.MeasureData, MyQuery.AxisMembersNode(PivotAxisIndex.AxisIndexRow))
            AddAxisMembers(MySAData.FilterData, MyQuery.AxisMembersNode(PivotAxisIndex.AxisIndexFilter))
            If MySAData.MemberData.Count = 0 OrElse MySAData.MeasureData.Count = 0 Then Exit Sub
            mvarSAData = MySAData
            Me.ParsePivotGraphs(MyQuery)
            mvarSegmentationQuery = MyQuery
        End Sub

        ''' <summary>Adds the cube's objects of each AxisMember element the axis node holds.</summary>
        Private Sub AddAxisMembers(ByVal MyObjects As ParserObjects, ByVal MyAxisNode As Xml.XmlNode)
            For Each MyNode As Xml.XmlNode In MyAxisNode.SelectNodes("AxisMember/*")
                MyObjects.AddAxisMember(mvarDataSource.Cube, MyNode)
            Next
        End Sub

    End Class
End Namespace
