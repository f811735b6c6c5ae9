' Rebuilds this pivot table's 2D and 3D chart query lists from the chart sections of a saved pivot
' query's XML. The two lists are filled in two passes over the same shape of XML. Each pass clears
' its list, walks the child elements of its section, and reads the text of the Caption, UniqueName
' and PanelID children. Only entries that have all three become query objects. An optional nested
' settings element is parsed onto the query when its parser reports success. An error in the first
' pass does not stop the second.
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Microsoft.AnalysisServices.AdomdClient

Imports System.Runtime.InteropServices
Imports System.Xml

Partial Public Class AdomdPivotTable
    Inherits PivotTable
    ''' <summary>
    ''' Called with the query being loaded; it replaces PivotGraphQueries and PivotGraph3DQueries
    ''' rather than merging into them.
    ''' </summary>
    Protected Overrides Sub ParsePivotGraphs(ByVal MyPivotQuery As PivotQuery)

        ' The list is cleared before the null checks, so a query with no 2D chart section leaves
        ' the list empty instead of keeping charts from an earlier load.
        Me.PivotGraphQueries.Clear()
        Try
            Dim MyPivotQueryXmlNode As XmlNode = MyPivotQuery.PivotGraphsNode
            ' Exit Try, not Return, is used in this pass so that control still reaches the 3D pass
            ' below when the 2D section is missing or empty.
            If MyPivotQueryXmlNode Is Nothing Then Exit Try
            If MyPivotQueryXmlNode.ChildNodes Is Nothing Then Exit Try
            If MyPivotQueryXmlNode.ChildNodes.Count = 0 Then Exit Try
            For Each PivotGraphNode As XmlNode In MyPivotQueryXmlNode.ChildNodes
                ' Only elements whose name matches the PivotGraph type name and that have children
                ' are read; other child nodes, including text or comment nodes, are skipped.
                If PivotGraphNode.Name.Equals(GetType(PivotGraph).Name) AndAlso PivotGraphNode.ChildNodes IsNot Nothing AndAlso PivotGraphNode.ChildNodes.Count > 0 Then
                    Dim PivotGraphQueryCaption As String = String.Empty
                    Dim PivotGraphQueryUniqueName As String = String.Empty
                    ' UniqueName2 is optional; when its element is absent or blank the query keeps
                    ' an empty string.
                    Dim PivotGraphQueryUniqueName2 As String = String.Empty
                    Dim PivotGraphQueryPanelID As String = String.Empty
                    ' The chart type is not stored in the XML, so every restored chart starts
                    ' as a PowerGraph.
                    Dim PivotGraphQueryUniqueNameType As CurrentMemberGraphType = CurrentMemberGraphType.PowerGraph

                    Dim MyPivotGraphQuery As PivotGraphQuery
                    Dim PivotGraphQueryPivotGraphSetting As PivotGraphSetting
                    Dim PivotGraphQueryPivotGraphSettingXMLElement As XmlElement

                    ' SelectSingleNode with a bare name returns the first direct child element
                    ' with that name, or Nothing when there is none; empty text is treated the
                    ' same as absent.
                    Dim PivotGraphCaptionNode As XmlElement = CType(PivotGraphNode.SelectSingleNode("Caption"), XmlElement)
                    If PivotGraphCaptionNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(PivotGraphCaptionNode.InnerText) Then
                        PivotGraphQueryCaption = PivotGraphCaptionNode.InnerText
                    End If
                    Dim PivotGraphUniqueNameNode As XmlElement = CType(PivotGraphNode.SelectSingleNode("UniqueName"), XmlElement)
                    If PivotGraphUniqueNameNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(PivotGraphUniqueNameNode.InnerText) Then
                        PivotGraphQueryUniqueName = PivotGraphUniqueNameNode.InnerText
                    End If
                    Dim PivotGraphUniqueName2Node As XmlElement = CType(PivotGraphNode.SelectSingleNode("UniqueName2"), XmlElement)
                    If PivotGraphUniqueName2Node IsNot Nothing AndAlso Not String.IsNullOrEmpty(PivotGraphUniqueName2Node.InnerText) Then
                        PivotGraphQueryUniqueName2 = PivotGraphUniqueName2Node.InnerText
                    End If
                    Dim PivotGraphPanelIDNode As XmlElement = CType(PivotGraphNode.SelectSingleNode("PanelID"), XmlElement)
                    If PivotGraphPanelIDNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(PivotGraphPanelIDNode.InnerText) Then
                        PivotGraphQueryPanelID = PivotGraphPanelIDNode.InnerText
                    End If

                    ' Caption, UniqueName and PanelID are required. For example, an entry with
                    ' Caption "Sales" and UniqueName "M1" but no PanelID is dropped, while adding
                    ' PanelID "p1" yields one query with UniqueName2 empty and type PowerGraph.
                    If String.IsNullOrEmpty(PivotGraphQueryCaption) Then Continue For
                    If String.IsNullOrEmpty(PivotGraphQueryUniqueName) Then Continue For
                    If String.IsNullOrEmpty(PivotGraphQueryPanelID) Then Continue For

                    'PivotGraphQuery
                    MyPivotGraphQuery = New PivotGraphQuery
                    MyPivotGraphQuery.Caption = PivotGraphQueryCaption
                    MyPivotGraphQuery.UniqueName = PivotGraphQueryUniqueName
                    MyPivotGraphQuery.UniqueName2 = PivotGraphQueryUniqueName2
                    MyPivotGraphQuery.PanelID = PivotGraphQueryPanelID
                    MyPivotGraphQuery.Type = PivotGraphQueryUniqueNameType

                    'PivotGraphSetting
                    PivotGraphQueryPivotGraphSettingXMLElement = CType(PivotGraphNode.SelectSingleNode(GetType(PivotGraphSetting).Name), XmlElement)
                    ' The settings element is optional; without it the query is still added, just
                    ' with no PivotGraphSetting assigned here.
                    If Not PivotGraphQueryPivotGraphSettingXMLElement Is Nothing Then
                        PivotGraphQueryPivotGraphSetting = New PivotGraphSetting
                        ' ParserXMLNode reports success as a Boolean; a setting that fails to
                        ' parse is discarded rather than attached half-filled.
                        If PivotGraphQueryPivotGraphSetting.ParserXMLNode(PivotGraphQueryPivotGraphSettingXMLElement) Then
                            MyPivotGraphQuery.PivotGraphSetting = PivotGraphQueryPivotGraphSetting
                        End If
                    End If
                    ' Queries are added in document order, so the list order follows the saved
                    ' XML. If an exception occurs, the pass ends and the queries added before it
                    ' are kept.
                    Me.PivotGraphQueries.Add(MyPivotGraphQuery)
                End If
            Next
        Catch ex As Exception
        End Try

        ' The 3D list is cleared whatever happened in the 2D pass, so stale 3D charts never
        ' survive a reload.
        Me.PivotGraph3DQueries.Clear()
        Try
            Dim MyPivotQueryXmlNode As XmlNode = MyPivotQuery.PivotGraphs3DNode
            ' Return is enough here because this is the last pass; it leaves the 3D list empty.
            If MyPivotQueryXmlNode Is Nothing Then Return
            If MyPivotQueryXmlNode.ChildNodes Is Nothing Then Return
            If MyPivotQueryXmlNode.ChildNodes.Count = 0 Then Return
            For Each PivotGraphNode As XmlNode In MyPivotQueryXmlNode.ChildNodes
                ' 3D entries must be named after the PivotGraph3D type; they carry no UniqueName2
                ' and no chart type.
                If PivotGraphNode.Name.Equals(GetType(PivotGraph3D).Name) AndAlso PivotGraphNode.ChildNodes IsNot Nothing AndAlso PivotGraphNode.ChildNodes.Count > 0 Then
                    Dim MyPivotGraph3DQuery As PivotGraph3DQuery
                    Dim MyPivotGraph3DSetting As PivotGraph3DSetting
                    Dim PivotGraph3DSettingXMLElement As XmlElement

                    Dim PivotGraph3DQueryCaption As String = String.Empty
                    Dim PivotGraph3DQueryUniqueName As String = String.Empty
                    Dim PivotGraph3DQueryPanelID As String = String.Empty

                    Dim PivotGraph3DCaptionNode As XmlElement = CType(PivotGraphNode.SelectSingleNode("Caption"), XmlElement)
                    If PivotGraph3DCaptionNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(PivotGraph3DCaptionNode.InnerText) Then
                        PivotGraph3DQueryCaption = PivotGraph3DCaptionNode.InnerText
                    End If
                    Dim PivotGraph3DUniqueNameNode As XmlElement = CType(PivotGraphNode.SelectSingleNode("UniqueName"), XmlElement)
                    If PivotGraph3DUniqueNameNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(PivotGraph3DUniqueNameNode.InnerText) Then
                        PivotGraph3DQueryUniqueName = PivotGraph3DUniqueNameNode.InnerText
                    End If
                    Dim PivotGraph3DPanelID As XmlElement = CType(PivotGraphNode.SelectSingleNode("PanelID"), XmlElement)
                    If PivotGraph3DPanelID IsNot Nothing AndAlso Not String.IsNullOrEmpty(PivotGraph3DPanelID.InnerText) Then
                        PivotGraph3DQueryPanelID = PivotGraph3DPanelID.InnerText
                    End If

                    ' The same three required fields apply as in the 2D pass; an entry missing any
                    ' of them is skipped without error.
                    If String.IsNullOrEmpty(PivotGraph3DQueryCaption) Then Continue For
                    If String.IsNullOrEmpty(PivotGraph3DQueryUniqueName) Then Continue For
                    If String.IsNullOrEmpty(PivotGraph3DQueryPanelID) Then Continue For

                    MyPivotGraph3DQuery = New PivotGraph3DQuery
                    MyPivotGraph3DQuery.Caption = PivotGraph3DQueryCaption
                    MyPivotGraph3DQuery.UniqueName = PivotGraph3DQueryUniqueName
                    MyPivotGraph3DQuery.PanelID = PivotGraph3DQueryPanelID

                    PivotGraph3DSettingXMLElement = CType(PivotGraphNode.SelectSingleNode(GetType(PivotGraph3DSetting).Name()), XmlElement)
                    If Not PivotGraph3DSettingXMLElement Is Nothing Then
                        MyPivotGraph3DSetting = New PivotGraph3DSetting
                        ' As with 2D charts, the 3D setting is attached only when its parser
                        ' returns True.
                        If MyPivotGraph3DSetting.ParserXMLNode(PivotGraph3DSettingXMLElement) Then
                            MyPivotGraph3DQuery.PivotGraph3DSetting = MyPivotGraph3DSetting
                        End If
                    End If
                    ' As in the 2D pass, an exception ends this pass and keeps the 3D queries
                    ' already added.
                    Me.PivotGraph3DQueries.Add(MyPivotGraph3DQuery)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
