Namespace OlapParser
    ' The objects of a query's axis as a report file keeps them (an AxisMember element each, in the object's own XML
    ' form): written and read back by the rank trend table and the segmentation control, whose first-commit versions
    ' rest on other models (RankTrendTable.7.Other, AdomdRankTrendTable.8, SegmentationControl.Adomd).
    Partial Public Class ParserObjects

        ''' <summary>Writes each object into the axis node of a report file's query, replacing what the node held.</summary>
        Public Shared Sub SaveAxisMembers(ByVal MyNode As System.Xml.XmlNode, ByVal MyObjects As IEnumerable(Of ParserObject))
            MyNode.RemoveAll()
            For Each MyObject As ParserObject In MyObjects
                MyNode.AppendChild(MyNode.OwnerDocument.CreateElement("AxisMember")).InnerXml = MyObject.GetXMLString()
            Next
        End Sub

        ''' <summary>
        ''' Adds the cube's level, measure or member (by the element's name) whose unique name the element's MyUniqueName
        ''' child holds; an object the cube no longer holds is left out.
        ''' </summary>
        Public Sub AddAxisMember(ByVal MyCube As Cydalio.Connectors.Olap.Cube, ByVal MyNode As System.Xml.XmlNode, Optional ByVal MyUniqueName As String = "UniqueName")
            If MyNode(MyUniqueName) Is Nothing Then Exit Sub
            Dim MyName As String = MyNode(MyUniqueName).InnerText
            Dim MyObject As Object
            Select Case MyNode.Name
                Case GetType(Cydalio.Connectors.Olap.Level).Name : MyObject = MyCube.LevelFromUniqueName(MyName)
                Case GetType(Cydalio.Connectors.Olap.Measure).Name : MyObject = MyCube.Measures(MyName)
                Case Else : MyObject = MyCube.MemberFromUniqueName(MyName)
            End Select
            If MyObject IsNot Nothing Then Me.Add(New ParserObject(MyObject))
        End Sub

    End Class
End Namespace
