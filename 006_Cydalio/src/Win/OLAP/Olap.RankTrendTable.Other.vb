' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1FlexGrid
Imports System.Xml
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.BIAnalysis
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.OlapServer

Namespace Win.OLAP
    Partial Public MustInherit Class RankTrendTable

' Moved out of the piece: report-file save/parse members that nothing calls, written against another query design
' (query nodes, XmlHelper, AddXML, ToXmlString) that exists nowhere in this program.

        Protected Overridable Sub ParsePivotStyles(ByVal MyPivotQuery As RankQuadrantQuery)
            '获取Style信息
            Dim StyleNode As XmlNode = Nothing
            Dim StyleRow As XmlNode
            Dim StyleName As XmlElement
            Dim StyleValue As XmlElement
            Dim StyleEnumerator As IEnumerator = Nothing

            ' PivotStyles is emptied before anything else. As a result, every early exit below
            ' leaves the table with no styles rather than with the styles of a previously parsed
            ' query.
            PivotStyles.Clear()

            StyleNode = MyPivotQuery.PivotStyles

            ' A query with no style node, or with a node that has no children, ends here with the
            ' cleared collection. The checks run in order, so ChildNodes is never read on Nothing
            ' and Count is never read on a Nothing list.
            If StyleNode Is Nothing Then
                Exit Sub
            End If
            If StyleNode.ChildNodes Is Nothing Then
                Exit Sub
            End If
            If StyleNode.ChildNodes.Count = 0 Then
                Exit Sub
            End If

            '优先使用Query中包含的内容
            Try
                StyleEnumerator = StyleNode.ChildNodes.GetEnumerator

                While StyleEnumerator.MoveNext
                    ' Each child is cast to XmlNode. The casts of its Name and Value children to
                    ' XmlElement below return Nothing when no element of that name exists.
                    StyleRow = CType(StyleEnumerator.Current, XmlNode)

                    ' Only children whose element name equals the PivotStyle type's name and which
                    ' have children of their own are read. Any other child is skipped without
                    ' error.
                    If StyleRow.Name = GetType(PivotStyle).Name AndAlso StyleRow.ChildNodes IsNot Nothing AndAlso StyleRow.ChildNodes.Count > 0 Then
                        StyleName = CType(StyleRow("Name"), XmlElement)

                        If StyleName IsNot Nothing AndAlso Not String.IsNullOrEmpty(StyleName.InnerText) Then
                            StyleValue = CType(StyleRow("Value"), XmlElement)

                            If StyleValue IsNot Nothing AndAlso Not String.IsNullOrEmpty(StyleValue.InnerText) Then
                                ' An entry is added only when both Name and Value have text and
                                ' ParsePivotStyleString accepts the value. The raw value string is
                                ' stored, typed as String, so a rejected value leaves no entry at
                                ' all.
                                If ParsePivotStyleString(StyleValue.InnerText) Then
                                    PivotStyles.Add(StyleName.InnerText, GetType(String), StyleValue.InnerText)
                                End If
                            End If
                        End If
                    End If
                End While
            Finally
                ' The Finally block runs on normal end and on any exception from the loop. It
                ' disposes the enumerator only when it implements IDisposable.
                If (Not (StyleEnumerator) Is Nothing) Then
                    If (TypeOf StyleEnumerator Is IDisposable) Then
                        CType(StyleEnumerator, IDisposable).Dispose()
                    End If
                End If
            End Try
        End Sub

End Class
End Namespace
