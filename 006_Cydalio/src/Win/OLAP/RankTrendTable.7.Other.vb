' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Reports
Imports Cydalio.Common
Imports Cydalio.Common.Utilities
Imports Cydalio.Solutions.QueryHelper
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Charting
Imports System.Windows.Forms
Imports System.Resources
Imports System.Xml
Imports Cydalio.Common.Serialization.XmlStreaming
Imports Cydalio.DBServer

Namespace Win.OLAP
Partial Public MustInherit Class RankTrendTable

' Moved out of RankTrendTable.7.vb: members written against another design of the class (names that exist nowhere
' in this program). SaveRankData, which AdomdRankTrendTable's SaveQuery calls, is written plainly in
' RankTrendTable.Report.Gaps.vb.

    Protected Sub SaveRankData(ByVal MyQuery As RankQuadrantQuery)
        ' One element variable and one name variable are reused by the column, row and filter
        ' loops.
        Dim oAxisMemberNode As XmlElement
        Dim siMemberName As String

        ' Nothing is written unless all four rank lists (Y, X, CV and range) exist and hold items;
        ' on such an early exit the query's axis nodes keep their previous contents.
        If RankInfo.RankYItems Is Nothing Then
            Exit Sub
        End If
        If RankInfo.RankYItems.Count <= 0 Then
            Exit Sub
        End If
        If RankInfo.RankXItems Is Nothing Then
            Exit Sub
        End If
        If RankInfo.RankXItems.Count <= 0 Then
            Exit Sub
        End If
        If RankInfo.RankCVItems Is Nothing Then
            Exit Sub
        End If
        If RankInfo.RankCVItems.Count <= 0 Then
            Exit Sub
        End If
        If RankInfo.RankRangeItems Is Nothing Then
            Exit Sub
        End If
        If RankInfo.RankRangeItems.Count <= 0 Then
            Exit Sub
        End If

        ' Columns, rows and filter are each saved in their own Try. An error in one section leaves
        ' that section partly rewritten, and the later sections still run.
        Try
            ' Each axis is rebuilt from scratch: its members node is emptied, then gets one
            ' AxisMember child per rank item holding the item's Name. An item with an empty name
            ' still adds an element, left without text.
            Dim oNode As XmlNode = MyQuery.AxisMembersNode(PivotAxisIndex.Columns)
            If Not oNode Is Nothing Then
                oNode.RemoveAll()
                For Each siColItem As Cydalio.OlapParser.ParserObject In RankInfo.RankXItems
                    oAxisMemberNode = MyQuery.XmlHelper.CreateChildNode(CType(oNode, XmlElement), "AxisMember")
                    If Not oAxisMemberNode Is Nothing Then
                        siMemberName = siColItem.Name
                        If Not String.IsNullOrEmpty(siMemberName) Then
                            oAxisMemberNode.InnerText = siMemberName
                        End If
                    End If
                Next
                ' After the X items, the parsed RankInfo.MemberList adds one more AxisMember when
                ' it parses as valid. With X items named A and B and a valid member list named C,
                ' the node ends with three children: A, B, C.
                If RankInfo.RankCVItems.Count > 0 AndAlso RankInfo.RankRangeItems.Count > 0 Then
                    Dim MyRangeItem As New Cydalio.OlapParser.ParserObject(RankInfo.MemberList)
                    If MyRangeItem.IsValid Then
                        Dim oCVNode As XmlElement = MyQuery.XmlHelper.CreateChildNode(CType(oNode, XmlElement), "AxisMember")
                        If Not oCVNode Is Nothing Then
                            Dim siCVName As String = MyRangeItem.Name
                            If Not String.IsNullOrEmpty(siCVName) Then
                                oCVNode.InnerText = siCVName
                            End If
                        End If
                    End If
                End If
            End If

            ' The hierarchies node gets no children, only text: the hierarchy names of the X
            ' items, then of a valid member list, joined with no separator. Hierarchies H1 and H2
            ' give the text H1H2, and items with no hierarchy or an empty name add nothing.
            oNode = MyQuery.AxisHierarchiesNode(PivotAxisIndex.Columns)
            If Not oNode Is Nothing Then
                oNode.RemoveAll()
                Dim siPrevColItem As String = String.Empty
                For Each siRowItem As Cydalio.OlapParser.ParserObject In RankInfo.RankXItems
                    Dim iHierarchy As Cydalio.OlapParser.ParserHierarchy = siRowItem.AsHierarchy
                    If Not iHierarchy Is Nothing Then
                        Dim siHierName As String = iHierarchy.Name("")
                        If Not String.IsNullOrEmpty(siHierName) Then
                            siPrevColItem = siPrevColItem & siHierName
                        End If
                    End If
                Next
                If RankInfo.RankCVItems.Count > 0 AndAlso RankInfo.RankRangeItems.Count > 0 Then
                    Dim MyRangeItem As New Cydalio.OlapParser.ParserObject(RankInfo.MemberList)
                    If MyRangeItem.IsValid Then
                        Dim iHier As ParserHierarchy = MyRangeItem.AsHierarchy
                        If iHier IsNot Nothing Then
                            Dim siHierName As String = iHier.Name("")
                            If Not String.IsNullOrEmpty(siHierName) Then
                                siPrevColItem = siPrevColItem & siHierName
                            End If
                        End If
                    End If
                End If
                ' The text is set only when some name was found, so a node with none stays empty
                ' after RemoveAll.
                If Not String.IsNullOrEmpty(siPrevColItem) Then
                    oNode.InnerText = siPrevColItem
                End If
            End If
        Catch ex As Exception
        End Try
        ' Rows follow the column pattern using the Y items, without the extra member-list entry.
        Try
            Dim oNode As XmlNode = MyQuery.AxisMembersNode(PivotAxisIndex.Rows)
            If Not oNode Is Nothing Then
                oNode.RemoveAll()
                For Each siRowItem As Cydalio.OlapParser.ParserObject In RankInfo.RankYItems
                    oAxisMemberNode = MyQuery.XmlHelper.CreateChildNode(CType(oNode, XmlElement), "AxisMember")
                    If Not oAxisMemberNode Is Nothing Then
                        siMemberName = siRowItem.Name
                        If Not String.IsNullOrEmpty(siMemberName) Then
                            oAxisMemberNode.InnerText = siMemberName
                        End If
                    End If
                Next
            End If
            ' Row hierarchy names are joined the same way as the column ones.
            oNode = MyQuery.AxisHierarchiesNode(PivotAxisIndex.Rows)
            If Not oNode Is Nothing Then
                oNode.RemoveAll()
                Dim siPreviousYItem As String = String.Empty
                For Each siRowItem As Cydalio.OlapParser.ParserObject In RankInfo.RankYItems
                    Dim iHier As Cydalio.OlapParser.ParserHierarchy = siRowItem.AsHierarchy
                    If Not iHier Is Nothing Then
                        Dim siHierName As String = iHier.Name("")
                        If Not String.IsNullOrEmpty(siHierName) Then
                            siPreviousYItem = siPreviousYItem + siHierName
                        End If
                    End If
                Next
                If Not String.IsNullOrEmpty(siPreviousYItem) Then
                    oNode.InnerText = siPreviousYItem
                End If
            End If

        Catch ex As Exception
        End Try
        ' Filter items are optional. When RankInfo or its Z list is missing or empty, the query's
        ' filter axis is cleared through XmlHelper, and Exit Try ends the method because nothing
        ' follows this block.
        Try

            If RankInfo Is Nothing Then
                MyQuery.XmlHelper.ClearFilterAxis()
                Exit Try
            End If
            If RankInfo.RankZItems Is Nothing Then
                MyQuery.XmlHelper.ClearFilterAxis()
                Exit Try
            End If


            If RankInfo.RankZItems.Count <= 0 Then
                MyQuery.XmlHelper.ClearFilterAxis()

                Exit Try
            End If

            ' With Z items present, the filter members are rebuilt like the rows, one AxisMember
            ' per Z item.
            Dim zNode As XmlNode = MyQuery.AxisMembersNode(PivotAxisIndex.Filter)
            If Not zNode Is Nothing Then
                zNode.RemoveAll()
                For Each siZRangeItem As Cydalio.OlapParser.ParserObject In RankInfo.RankZItems
                    oAxisMemberNode = MyQuery.XmlHelper.CreateChildNode(CType(zNode, XmlElement), "AxisMember")
                    If Not oAxisMemberNode Is Nothing Then
                        siMemberName = siZRangeItem.Name
                        If Not String.IsNullOrEmpty(siMemberName) Then
                            oAxisMemberNode.InnerText = siMemberName
                        End If
                    End If
                Next
            End If

            ' Filter hierarchy names are concatenated like those of the other axes; this node is
            ' written even when the filter members node was absent.
            Dim oFilterNode As XmlNode = MyQuery.AxisHierarchiesNode(PivotAxisIndex.Filter)
            If Not oFilterNode Is Nothing Then
                oFilterNode.RemoveAll()
                Dim siPreviousZItem As String = String.Empty
                For Each siRowItem As Cydalio.OlapParser.ParserObject In RankInfo.RankZItems
                    Dim iHier As Cydalio.OlapParser.ParserHierarchy = siRowItem.AsHierarchy
                    If Not iHier Is Nothing Then
                        Dim siHierName As String = iHier.Name("")
                        If Not String.IsNullOrEmpty(siHierName) Then
                            siPreviousZItem = siPreviousZItem + siHierName
                        End If
                    End If
                Next
                If Not String.IsNullOrEmpty(siPreviousZItem) Then
                    oFilterNode.InnerText = siPreviousZItem
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

' Moved out of the piece: report-file save/parse members that nothing calls, written against another query design
' (query nodes, XmlHelper, AddXML, ToXmlString) that exists nowhere in this program.
    ''' <summary>
    ''' Writes one element per entry in ReportPivotStyles, named after the PivotStyle type and
    ''' holding its AsString text. When the list is empty, the existing style node is left as it is
    ''' rather than cleared. Errors are swallowed, which can leave the node partly rewritten.
    ''' </summary>
    Protected Sub SavePivotStyles(ByVal MyPivotQuery As RankQuadrantQuery)

        Try
            If ReportPivotStyles.Count > 0 Then
                ' Save the member styles 
                ' First delete all the existing member style nodes 
                Dim oStyleNode As XmlElement
                ' Styles are written only when the query has a style node. Every child element
                ' takes its name from the PivotStyle type, so all children share one name, and
                ' their order follows ReportPivotStyles.
                Dim oNode As XmlNode = MyPivotQuery.PivotTableStyleNode
                If Not oNode Is Nothing Then
                    oNode.RemoveAll()
                    Dim siNodeValue As String
                    For Each oPivotStyle As Cydalio.Olap.Data.PivotStyle In ReportPivotStyles
                        oStyleNode = MyPivotQuery.XmlHelper.CreateChildNode(CType(oNode, XmlElement), GetType(Cydalio.Olap.Data.PivotStyle).Name)
                        If Not oStyleNode Is Nothing Then
                            siNodeValue = oPivotStyle.AsString
                            ' A style whose AsString is empty still adds an element, left without
                            ' text.
                            If Not String.IsNullOrEmpty(siNodeValue) Then
                                oStyleNode.InnerText = siNodeValue
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
