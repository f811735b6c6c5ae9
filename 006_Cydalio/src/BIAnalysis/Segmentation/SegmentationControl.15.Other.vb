' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports System.Text
Imports System.Xml

Namespace BIAnalysis.Segmentation
  Partial Public MustInherit Class SegmentationControl

' Moved out of SegmentationControl.15.vb: SaveCurrentMemberGraphs writes graphs into a PivotGraphQueryNode of the segmentation query,
' through SAData.CleanNode and PivotGraph.XML, none of which exist in this program; only 008's uncalled CallSaveCurrentMemberGraphs names it.

    Protected Sub SaveCurrentMemberGraphs(ByVal MyQuery As Cydalio.Solutions.SegmentationQuery)
      Try
        If Not Me.PivotGraphs Is Nothing Then
          Dim currentNode As XmlNode
          currentNode = CType(MyQuery.PivotGraphQueryNode, XmlNode)
          If Not currentNode Is Nothing Then
            SAData.CleanNode(currentNode)

            Dim pivotGraphInfo As New StringBuilder(String.Empty)
            For Each Graph As PivotGraph In Me.PivotGraphs
              pivotGraphInfo.Append(Graph.XML)
            Next

            ' If the joined graph XML is not a well-formed fragment, this throws and the exception
            ' is swallowed. CleanNode has already run on the node by then.
            currentNode.InnerXml = pivotGraphInfo.ToString
          End If
        End If
      Catch ex As Exception
      End Try
    End Sub

End Class
End Namespace
