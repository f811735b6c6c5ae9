' Reads the 3D pivot graph definitions stored in a pivot query's report XML and registers each one
' as a PivotGraph3DQuery with the base table. A child element of the PivotGraphs3D node counts
' only when its name is the full type name of PivotGraph3D and it has children. Each must supply
' non-empty Caption, UniqueName and PanelID elements, or it is skipped. An optional settings
' element, named after PivotGraph3DSetting's full type name, is attached only when LoadSetting
' accepts it.
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Graph
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Parse pivot graph 3D queries
    ''' </summary>
    ''' <param name="MyPivotQuery">Pivot query</param>
    Protected Overrides Sub ParsePivotGraphs3D(ByVal MyPivotQuery As PivotQuery)
        Try
            ' A report with no PivotGraphs3D node, or one without children, adds no queries.
            Dim XmlPivotGraphs3D As System.Xml.XmlNode = GetChildNodeByReportTag(MyPivotQuery, "PivotGraphs3D")
            If XmlPivotGraphs3D Is Nothing Then Exit Sub
            If XmlPivotGraphs3D.ChildNodes Is Nothing Then Exit Sub
            If XmlPivotGraphs3D.ChildNodes.Count = 0 Then Exit Sub
            For Each XmlPivotGraph3D As System.Xml.XmlNode In XmlPivotGraphs3D.ChildNodes
                ' GetType(...).ToString gives the namespace-qualified type name, so the element
                ' name must match it exactly, namespace included.
                If XmlPivotGraph3D.Name = GetType(PivotGraph3D).ToString AndAlso XmlPivotGraph3D.ChildNodes IsNot Nothing AndAlso XmlPivotGraph3D.ChildNodes.Count > 0 Then
                    Dim myCaption As String = String.Empty
                    Dim myUniqueName As String = String.Empty
                    Dim myPanelID As String = String.Empty

                    Dim XmlCaption As System.Xml.XmlElement = XmlPivotGraph3D.Item("Caption")
                    If XmlCaption IsNot Nothing AndAlso Not String.IsNullOrEmpty(XmlCaption.InnerText) Then
                        myCaption = XmlCaption.InnerText
                    End If

                    Dim XmlUniqueName As System.Xml.XmlElement = XmlPivotGraph3D.Item("UniqueName")
                    If XmlUniqueName IsNot Nothing AndAlso Not String.IsNullOrEmpty(XmlUniqueName.InnerText) Then
                        myUniqueName = XmlUniqueName.InnerText
                    End If

                    Dim XmlPanelID As System.Xml.XmlElement = XmlPivotGraph3D.Item("PanelID")
                    If XmlPanelID IsNot Nothing AndAlso Not String.IsNullOrEmpty(XmlPanelID.InnerText) Then
                        myPanelID = XmlPanelID.InnerText
                    End If

                    ' A missing element and an empty one both leave the value empty, so either
                    ' drops the whole graph.
                    If String.IsNullOrEmpty(myCaption) Then Continue For
                    If String.IsNullOrEmpty(myUniqueName) Then Continue For
                    If String.IsNullOrEmpty(myPanelID) Then Continue For

                    Dim MyPivotGraph3DQuery As New PivotGraph3DQuery
                    MyPivotGraph3DQuery.Caption = myCaption
                    MyPivotGraph3DQuery.UniqueName = myUniqueName
                    MyPivotGraph3DQuery.PanelID = myPanelID

                    Dim XmlPivotGraph3DSetting As System.Xml.XmlElement = XmlPivotGraph3D.Item(GetType(PivotGraph3DSetting).ToString)
                    If Not XmlPivotGraph3DSetting Is Nothing Then
                        Dim MyPivotGraph3DSetting As New PivotGraph3DSetting
                        ' When the setting fails to load, the query is still added, just without
                        ' this setting.
                        If MyPivotGraph3DSetting.LoadSetting(XmlPivotGraph3DSetting) Then
                            MyPivotGraph3DQuery.PivotGraph3DSetting = MyPivotGraph3DSetting
                        End If
                    End If

                    ' The Try around the loop means an exception stops parsing, and queries added
                    ' before it stay registered.
                    MyBase.AddPivotGraph3DQuery(MyPivotGraph3DQuery)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
