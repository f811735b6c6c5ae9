' Writes the current OLAP parser's layout back into a PivotQuery's XML so that a pivot arrangement
' can be saved. SaveParserBuilder handles the column, row, page and filter axes in that order.
' Each axis has its own Try block, and each block calls CurrentParser.Clone again. For each axis
' the method fills the axis node with one AxisMember element per parser object. It then stores the
' joined format strings of the axis's hierarchies, and for the column and row axes also the joined
' sort strings of their functions. A block swallows its own exceptions, so a failure in one axis
' does not stop the blocks after it.
Imports C1.Win.C1FlexGrid

Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.DBServer
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions
Imports System.Xml

Imports Cydalio.Olap.Win.Properties
Namespace Win.OLAP


    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid


      
#Region "Save"
        ''' <summary>
        ''' Reads only CurrentParser and writes only through MyMdxQuery and NodeCollect. Nothing is
        ''' returned, and any exception thrown inside the four blocks is caught and dropped.
        ''' </summary>
        Protected Overridable Sub SaveParserBuilder(ByVal MyMdxQuery As PivotQuery)
            ' Without a parser the method returns at once, and the query's row and column XML is
            ' left as it was, unlike the empty cases below, which call ResetRowColumnXmlData.
            If Me.CurrentParser Is Nothing Then Exit Sub
            Try
                Dim MyParser As Cydalio.OlapParser.Parser = Me.CurrentParser.Clone
                ' In the column block every empty case resets the row and column XML and then
                ' leaves the whole method. The row, page and filter blocks then never run.
                If MyParser Is Nothing Then
                    MyMdxQuery.ResetRowColumnXmlData()
                    Exit Sub
                End If
                If MyParser.AllColumnParserObjects Is Nothing Then
                    MyMdxQuery.ResetRowColumnXmlData()
                    Exit Sub
                End If
                ' A count of zero is handled the same way as a missing collection.
                If MyParser.AllColumnParserObjects.Count <= 0 Then
                    MyMdxQuery.ResetRowColumnXmlData()
                    Exit Sub
                End If
                Dim MyAxisMember As XmlElement
                Dim MemberNode As Xml.XmlNode
                'XmlNodes
                MemberNode = MyMdxQuery.GetAxisNode(PivotAxisIndex.AxisIndexColumn)
                ' When GetAxisNode returns Nothing, no members are written for the axis, but the
                ' sort and format nodes are still tried.
                If Not MemberNode Is Nothing Then
                    ' NodeCollect runs on each node before anything is appended to it or set on
                    ' it, and every node in this method follows that order.
                    Me.NodeCollect(MemberNode)
                    For Each parser_obj As ParserObject In MyParser.AllColumnParserObjects
                        ' One AxisMember element is appended per parser object, in collection
                        ' order. An object with a null or empty Key still gets an element, just
                        ' without a Key attribute.
                        MyAxisMember = MyMdxQuery.AppendAxisMember(MemberNode, "AxisMember")
                        If Not MyAxisMember Is Nothing Then
                            Dim MyKey As String = parser_obj.Key
                            If Not String.IsNullOrEmpty(MyKey) Then
                                MyAxisMember.SetAttribute("Key", MyKey)
                            End If
                        End If
                    Next
                End If

                MemberNode = MyMdxQuery.GetAxisSortNode(PivotAxisIndex.AxisIndexColumn)
                If Not MemberNode Is Nothing Then
                    Me.NodeCollect(MemberNode)
                    ' Sort strings are joined with no separator, so functions returning "A", ""
                    ' and "B" give "AB".
                    Dim value As String = String.Empty
                    For Each p As ParserFunction In MyParser.AllColumnParserFunctions
                        Dim s As String = p.Sort()
                        If Not String.IsNullOrEmpty(s) Then
                            value &= s
                        End If
                    Next
                    ' When every function returns an empty sort string, SetAttribute is not called
                    ' for the node.
                    If Not String.IsNullOrEmpty(value) Then
                        MyMdxQuery.SetAttribute(MemberNode, value)
                    End If
                End If

                ' Number formats come from the hierarchy collection, not from the parser objects
                ' written above, and they are joined the same way as the sort strings.
                MemberNode = MyMdxQuery.GetAxisNumFormatNode(PivotAxisIndex.AxisIndexColumn)
                If Not MemberNode Is Nothing Then
                    Me.NodeCollect(MemberNode)
                    Dim value As String = String.Empty
                    For Each p As ParserHierarchy In MyParser.AllColumnParserHierarchyObjects
                        Dim s As String = p.Format
                        If Not String.IsNullOrEmpty(s) Then
                            value &= s
                        End If
                    Next
                    If Not String.IsNullOrEmpty(value) Then
                        MyMdxQuery.SetAttribute(MemberNode, value)
                    End If
                End If
            Catch ex As Exception
            End Try

            ' The column block swallows its exceptions, so this row block still runs after a
            ' failure there. It does not run after one of the column block's Exit Sub paths.
            Try
                Dim MyParser As Cydalio.OlapParser.Parser = Me.CurrentParser.Clone
                ' Exit Try ends only this block after the reset, so the page and filter blocks
                ' still run even when there are no row objects.
                If MyParser Is Nothing Then
                    MyMdxQuery.ResetRowColumnXmlData()
                    Exit Try
                End If
                If MyParser.AllRowParserObjects Is Nothing Then
                    MyMdxQuery.ResetRowColumnXmlData()
                    Exit Try
                End If
                If MyParser.AllRowParserObjects.Count <= 0 Then
                    MyMdxQuery.ResetRowColumnXmlData()
                    Exit Try
                End If
                Dim MyAxisMember As XmlElement
                Dim MemberNode As Xml.XmlNode
                'XmlNodes
                MemberNode = MyMdxQuery.GetAxisNode(PivotAxisIndex.AxisIndexRow)
                If Not MemberNode Is Nothing Then
                    Me.NodeCollect(MemberNode)
                    ' Row members are written the same way as column members: one AxisMember per
                    ' parser object, with Key set only when it is non-empty.
                    For Each parser_obj As ParserObject In MyParser.AllRowParserObjects
                        MyAxisMember = MyMdxQuery.AppendAxisMember(MemberNode, "AxisMember")
                        If Not MyAxisMember Is Nothing Then
                            Dim MyKey As String = parser_obj.Key
                            If Not String.IsNullOrEmpty(MyKey) Then
                                MyAxisMember.SetAttribute("Key", MyKey)
                            End If
                        End If
                    Next
                End If

                ' Row sort strings come from AllRowParserFunctions. They are stored only when the
                ' joined result is non-empty.
                MemberNode = MyMdxQuery.GetAxisSortNode(PivotAxisIndex.AxisIndexRow)
                If Not MemberNode Is Nothing Then
                    Me.NodeCollect(MemberNode)
                    Dim value As String = String.Empty
                    For Each p As ParserFunction In MyParser.AllRowParserFunctions
                        Dim s As String = p.Sort()
                        If Not String.IsNullOrEmpty(s) Then
                            value &= s
                        End If
                    Next
                    If Not String.IsNullOrEmpty(value) Then
                        MyMdxQuery.SetAttribute(MemberNode, value)
                    End If
                End If

                ' Row formats come from AllRowParserHierarchyObjects and are joined in collection
                ' order without separators.
                MemberNode = MyMdxQuery.GetAxisNumFormatNode(PivotAxisIndex.AxisIndexRow)
                If Not MemberNode Is Nothing Then
                    Me.NodeCollect(MemberNode)
                    Dim value As String = String.Empty
                    For Each p As ParserHierarchy In MyParser.AllRowParserHierarchyObjects
                        Dim s As String = p.Format
                        If Not String.IsNullOrEmpty(s) Then
                            value &= s
                        End If
                    Next
                    If Not String.IsNullOrEmpty(value) Then
                        MyMdxQuery.SetAttribute(MemberNode, value)
                    End If
                End If

            Catch ex As Exception
            End Try


            ' The page axis leaves its block like the row axis, but without resetting the row and
            ' column XML written above, and also continues to the filter block. It has no sort node.
            Try
                ' A new clone is taken here, so this block does not rely on anything the row block
                ' built before it exited or failed.
                Dim MyParser As Cydalio.OlapParser.Parser = Me.CurrentParser.Clone
                If MyParser Is Nothing Then
                    Exit Try
                End If
                If MyParser.AllPageParserObjects Is Nothing Then
                    Exit Try
                End If
                If MyParser.AllPageParserObjects.Count <= 0 Then
                    Exit Try
                End If
                Dim MyAxisMember As XmlElement
                Dim MemberNode As Xml.XmlNode
                'XmlNodes
                MemberNode = MyMdxQuery.GetAxisNode(PivotAxisIndex.PageAxisIndex)
                ' Page members go under the node that GetAxisNode returns for PageAxisIndex. A
                ' missing node skips them but still allows the format node below.
                If Not MemberNode Is Nothing Then
                    Me.NodeCollect(MemberNode)
                    For Each parser_obj As ParserObject In MyParser.AllPageParserObjects
                        ' Each page parser object becomes one AxisMember element, keyed the same
                        ' way as on the other axes.
                        MyAxisMember = MyMdxQuery.AppendAxisMember(MemberNode, "AxisMember")
                        If Not MyAxisMember Is Nothing Then
                            Dim MyKey As String = parser_obj.Key
                            If Not String.IsNullOrEmpty(MyKey) Then
                                MyAxisMember.SetAttribute("Key", MyKey)
                            End If
                        End If
                    Next
                End If

                ' Page formats are joined like the others: hierarchies with formats "X", "" and
                ' "Y" store "XY". An all-empty result sets nothing.
                MemberNode = MyMdxQuery.GetAxisNumFormatNode(PivotAxisIndex.PageAxisIndex)
                If Not MemberNode Is Nothing Then
                    Me.NodeCollect(MemberNode)
                    Dim value As String = String.Empty
                    For Each p As ParserHierarchy In MyParser.AllPageParserHierarchyObjects
                        Dim s As String = p.Format
                        If Not String.IsNullOrEmpty(s) Then
                            value &= s
                        End If
                    Next
                    If Not String.IsNullOrEmpty(value) Then
                        MyMdxQuery.SetAttribute(MemberNode, value)
                    End If
                End If

            Catch ex As Exception
            End Try

            ' The filter block mirrors the page block, with no sort node and no reset of earlier
            ' XML.
            Try
                Dim MyParser As Cydalio.OlapParser.Parser = Me.CurrentParser.Clone
                If MyParser Is Nothing Then
                    ' The filter block is the last one, so Exit Sub here ends the method just as
                    ' Exit Try would, keeping the row and column XML written above.
                    Exit Sub
                End If
                ' Having no filter objects ends the method without writing either filter node.
                If MyParser.AllFilterParserObjects Is Nothing Then
                    Exit Sub
                End If
                If MyParser.AllFilterParserObjects.Count <= 0 Then
                    Exit Sub
                End If
                Dim MyAxisMember As XmlElement
                Dim MemberNode As Xml.XmlNode
                'XmlNodes
                MemberNode = MyMdxQuery.GetAxisNode(PivotAxisIndex.FilterAxisIndex)
                ' Filter members go under the node for FilterAxisIndex, one AxisMember per filter
                ' parser object.
                If Not MemberNode Is Nothing Then
                    Me.NodeCollect(MemberNode)
                    For Each parser_obj As ParserObject In MyParser.AllFilterParserObjects
                        MyAxisMember = MyMdxQuery.AppendAxisMember(MemberNode, "AxisMember")
                        If Not MyAxisMember Is Nothing Then
                            Dim MyKey As String = parser_obj.Key
                            If Not String.IsNullOrEmpty(MyKey) Then
                                MyAxisMember.SetAttribute("Key", MyKey)
                            End If
                        End If
                    Next
                End If

                ' Filter formats come from AllFilterParserHierarchyObjects. The node gets a value
                ' only when at least one hierarchy has a non-empty Format.
                MemberNode = MyMdxQuery.GetAxisNumFormatNode(PivotAxisIndex.FilterAxisIndex)
                If Not MemberNode Is Nothing Then
                    Me.NodeCollect(MemberNode)
                    Dim value As String = String.Empty
                    For Each p As ParserHierarchy In MyParser.AllFilterParserHierarchyObjects
                        Dim s As String = p.Format
                        If Not String.IsNullOrEmpty(s) Then
                            value &= s
                        End If
                    Next
                    If Not String.IsNullOrEmpty(value) Then
                        MyMdxQuery.SetAttribute(MemberNode, value)
                    End If
                End If

            Catch ex As Exception
            End Try
        End Sub
#End Region

    End Class 'PivotTable
End Namespace
