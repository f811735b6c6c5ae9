' Copies a pivot query's parsed axis state into its XML metadata and optionally saves it.
' SaveQueryAs parses and validates the query. It then takes the column, row and page parsers from
' ParserQuery in that order and rewrites each axis's member, function and sort nodes. Last, it
' rewrites the property and style nodes from the pivot table's own collections. Every section
' clears its target node with RemoveAll before adding children, so a repeated call replaces
' earlier content instead of adding to it. Metadata.Save runs only when MySave is True, and one
' call can reach it more than once.
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Solutions
Imports Cydalio.OlapParser
Imports System.Xml
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Save Query"
    ''' <summary>
    ''' Does nothing, and saves nothing, unless both PivotAdomdParser and ParserQuery are set.
    ''' Passing MySave as False updates the in-memory XML without writing it, leaving the caller to
    ''' save later.
    ''' </summary>
    Protected Sub SaveQueryAs(ByVal MyMdxQuery As PivotQuery, Optional ByVal MySave As Boolean = True)
        Try
            If Me.PivotAdomdParser Is Nothing Then Exit Sub
            If Me.ParserQuery Is Nothing Then Exit Sub
            ' Parsing and validation run before any metadata is touched, so the axis parsers read
            ' below reflect MyMdxQuery as it stands now.
            Me.ParseMdxQuery(MyMdxQuery)
            Me.ValidateQuery(MyMdxQuery)
            ' ParserQuery is checked again after parsing. If it is Nothing here, every axis
            ' section is skipped and only the final save can run.
            If Me.ParserQuery Is Nothing = False Then
                Dim MyMdxParser As OlapParser.Parser = CType(Me.ParserQuery.ColumnsParser, OlapParser.Parser)
                ' The column parser gates everything below. With no column parser, or no WITH
                ' members on columns, the metadata is saved at once when MySave is True, and
                ' rows, pages, properties and styles are not written.
                If MyMdxParser Is Nothing Then
                    If MySave = True Then MyMdxQuery.Metadata.Save()
                    Exit Sub
                End If
                If MyMdxParser.WithMembers Is Nothing Then
                    If MySave = True Then MyMdxQuery.Metadata.Save()
                    Exit Sub
                End If
                If MyMdxParser.WithMembers.Count <= 0 Then
                    If MySave = True Then MyMdxQuery.Metadata.Save()
                    Exit Sub
                End If
                ' One variable is shared by the function and sort sections of every axis and is
                ' reassigned before each use.
                Dim axisNode As XmlNode
#Region "Slicers"
                ' Each WITH member on columns becomes one AxisMember element holding its name. The
                ' element is created before the name is checked, so an unnamed member is skipped
                ' only for the text assignment.
                Dim MySlicerNode As XmlNode = MyMdxQuery.GetNode(PivotAxisIndex.ColumnAxis)
                If MySlicerNode IsNot Nothing Then
                    MySlicerNode.RemoveAll()
                    Dim SlicerMeasure As String
                    Dim SlicerMember As XmlElement
                    For Each MyWithMember As ParserObject In MyMdxParser.WithMembers
                        SlicerMember = MyMdxQuery.Metadata.CreateNode(DirectCast(MySlicerNode, XmlElement), "AxisMember")
                        If SlicerMember Is Nothing Then Continue For
                        SlicerMeasure = MyWithMember.Name
                        If String.IsNullOrEmpty(SlicerMeasure) Then Continue For
                        SlicerMember.InnerText = SlicerMeasure
                    Next
                End If
#End Region
#Region "Axis Function"
                ' After the column function node is cleared, one AxisFunction element is requested
                ' per ParserFunction on the column parser. No text is set on these elements.
                axisNode = MyMdxQuery.GetFunctionNode(PivotAxisIndex.ColumnAxis)
                If axisNode IsNot Nothing Then
                    axisNode.RemoveAll()
                    For Each mdxFunction As ParserFunction In MyMdxParser.ParserFunctions
                        Dim AxisFunc As XmlElement = MyMdxQuery.Metadata.CreateNode(DirectCast(axisNode, XmlElement), "AxisFunction")
                    Next
                End If
#End Region
#Region "Axis Sort"
                ' Sort expressions from every hierarchy are joined with no separator, so
                ' expressions "A" and "B" give "AB". Empty expressions are skipped. If all are
                ' empty, the node stays empty after RemoveAll.
                axisNode = MyMdxQuery.GetSortNode(PivotAxisIndex.ColumnAxis)
                If axisNode IsNot Nothing Then
                    axisNode.RemoveAll()
                    Dim axisOrder As String = String.Empty
                    Dim axisBy As String
                    For Each mdxHierarchy As ParserHierarchy In MyMdxParser.Sorting
                        axisBy = mdxHierarchy.GetSortExpression("")
                        If String.IsNullOrEmpty(axisBy) Then Continue For
                        axisOrder &= axisBy
                    Next
                    If Not String.IsNullOrEmpty(axisOrder) Then axisNode.InnerText = axisOrder
                End If
#End Region
                Try
                    ' Rows get their own Try, so a failure here still lets the pages, properties
                    ' and styles sections run.
                    Dim MyAdomdParser As OlapParser.Parser = CType(Me.ParserQuery.RowsParser, OlapParser.Parser)
                    ' Exit Try saves at once when MySave is True and leaves only the rows block.
                    ' Pages, properties and styles below are still written.
                    If MyAdomdParser Is Nothing Then
                        If MySave = True Then MyMdxQuery.Metadata.Save()
                        Exit Try
                    End If
                    If MyAdomdParser.WithMembers Is Nothing Then
                        If MySave = True Then MyMdxQuery.Metadata.Save()
                        Exit Try
                    End If
                    If MyAdomdParser.WithMembers.Count <= 0 Then
                        If MySave = True Then MyMdxQuery.Metadata.Save()
                        Exit Try
                    End If
#Region "Rows Slicers"
                    ' The row axis member node reuses MySlicerNode and is filled with the same
                    ' rule as the columns: one AxisMember per named WITH member.
                    MySlicerNode = MyMdxQuery.GetNode(PivotAxisIndex.RowAxis)
                    If MySlicerNode IsNot Nothing Then
                        MySlicerNode.RemoveAll()
                        Dim RowMeasure As String
                        Dim RowMember As XmlElement
                        For Each MyWithMember As ParserObject In MyAdomdParser.WithMembers
                            RowMember = MyMdxQuery.Metadata.CreateNode(DirectCast(MySlicerNode, XmlElement), "AxisMember")
                            If RowMember Is Nothing Then Continue For
                            RowMeasure = MyWithMember.Name
                            If String.IsNullOrEmpty(RowMeasure) Then Continue For
                            RowMember.InnerText = RowMeasure
                        Next
                    End If
#End Region
#Region "Axis Functions On Rows"
                    ' Same rule as for columns: the function node is cleared, then one
                    ' AxisFunction element is requested per row function.
                    axisNode = MyMdxQuery.GetFunctionNode(PivotAxisIndex.RowAxis)
                    If axisNode IsNot Nothing Then
                        axisNode.RemoveAll()
                        For Each RowFunction As ParserFunction In MyAdomdParser.ParserFunctions
                            Dim AxisFunc As XmlElement = MyMdxQuery.Metadata.CreateNode(DirectCast(axisNode, XmlElement), "AxisFunction")
                        Next
                    End If
#End Region
#Region "Axis Sort On Rows"
                    ' Row sort expressions are joined the same way as for columns. An empty result
                    ' leaves the cleared node without text.
                    axisNode = MyMdxQuery.GetSortNode(PivotAxisIndex.RowAxis)
                    If axisNode IsNot Nothing Then
                        axisNode.RemoveAll()
                        Dim axisOrder As String = String.Empty
                        Dim axisBy As String
                        For Each mdxHierarchy As ParserHierarchy In MyAdomdParser.Sorting
                            axisBy = mdxHierarchy.GetSortExpression("")
                            If String.IsNullOrEmpty(axisBy) Then Continue For
                            axisOrder &= axisBy
                        Next
                        If Not String.IsNullOrEmpty(axisOrder) Then axisNode.InnerText = axisOrder
                    End If
#End Region
                Catch ex As Exception
                    ' An exception here skips the rest of the rows block and any rows-level save.
                    ' The final save at the end still runs when MySave is True.
                    Debug.WriteLine(ex.Message)
                End Try
                Try
                    ' Pages follow the rows pattern. A missing parser or empty WITH list saves
                    ' when MySave is True, leaves the pages block, and continues with properties
                    ' and styles.
                    Dim MyAdomdParser As OlapParser.Parser = CType(Me.ParserQuery.PagesParser, OlapParser.Parser)

                    If MyAdomdParser Is Nothing Then
                        If MySave = True Then MyMdxQuery.Metadata.Save()
                        Exit Try
                    End If
                    If MyAdomdParser.WithMembers Is Nothing Then
                        If MySave = True Then MyMdxQuery.Metadata.Save()
                        Exit Try
                    End If
                    If MyAdomdParser.WithMembers.Count <= 0 Then
                        If MySave = True Then MyMdxQuery.Metadata.Save()
                        Exit Try
                    End If

#Region "Page Slicers"
                    ' Page members are stored under the node that GetNode returns for
                    ' PivotAxisIndex.Unset. Pages have no function section, only members and sort.
                    MySlicerNode = MyMdxQuery.GetNode(PivotAxisIndex.Unset)
                    If MySlicerNode IsNot Nothing Then
                        MySlicerNode.RemoveAll()
                        Dim PageMeasure As String
                        Dim PageMember As XmlElement
                        For Each MyWithMember As ParserObject In MyAdomdParser.WithMembers
                            PageMember = MyMdxQuery.Metadata.CreateNode(DirectCast(MySlicerNode, XmlElement), "AxisMember")
                            If PageMember Is Nothing Then Continue For
                            PageMeasure = MyWithMember.Name
                            If String.IsNullOrEmpty(PageMeasure) Then Continue For
                            PageMember.InnerText = PageMeasure
                        Next
                    End If
#End Region
#Region "Axis Sort On Pages"
                    ' Page sort text is built the same way as for the other axes, using the Unset
                    ' axis node.
                    axisNode = MyMdxQuery.GetSortNode(PivotAxisIndex.Unset)
                    If axisNode IsNot Nothing Then
                        axisNode.RemoveAll()
                        Dim axisOrder As String = String.Empty
                        Dim axisBy As String
                        For Each mdxHierarchy As ParserHierarchy In MyAdomdParser.Sorting
                            axisBy = mdxHierarchy.GetSortExpression("")
                            If String.IsNullOrEmpty(axisBy) Then Continue For
                            axisOrder &= axisBy
                        Next
                        If Not String.IsNullOrEmpty(axisOrder) Then axisNode.InnerText = axisOrder
                    End If
#End Region
                Catch ex As Exception
                    Debug.WriteLine(ex.Message)
                End Try
#Region "Properties"
                Try
                    ' Properties are rewritten only when the collection has entries. With an empty
                    ' collection, existing Property nodes are left as they were rather than
                    ' cleared.
                    If Me.PivotProperties.Count > 0 Then
                        Dim MyPropertiesNode As XmlNode = MyMdxQuery.GetPropertiesNode()

                        If MyPropertiesNode IsNot Nothing Then
                            MyPropertiesNode.RemoveAll()
                            For Each MyPropertyCell As PivotProperty In Me.PivotProperties
                                ' Each property's ToString text becomes the element's content, and
                                ' properties with empty text get no content.
                                Dim MyPropertyNode As XmlElement = MyMdxQuery.Metadata.CreateNode(DirectCast(MyPropertiesNode, XmlElement), "Property")
                                If MyPropertyNode Is Nothing Then Continue For
                                Dim Nom As String = MyPropertyCell.ToString
                                If String.IsNullOrEmpty(Nom) Then Continue For
                                MyPropertyNode.InnerText = Nom
                            Next
                        End If
                    End If
                Catch ex As Exception
                    Debug.WriteLine(ex.Message)
                End Try
#End Region
#Region "Formating"
                Try
                    ' Like properties, styles are replaced only when Style has entries, so an
                    ' empty collection keeps the stored styles.
                    If Me.Style.Count > 0 Then
                        Dim MyStyleNode As XmlNode = MyMdxQuery.GetStyleNode()
                        If MyStyleNode IsNot Nothing Then
                            MyStyleNode.RemoveAll()
                            For Each MyPivotStyle As PivotStyle In Me.Style
                                ' Style elements are named with PivotStyle's full type name, and
                                ' each holds that style's Automap text.
                                Dim MyStyleElement As XmlElement = MyMdxQuery.Metadata.CreateNode(DirectCast(MyStyleNode, XmlElement), GetType(PivotStyle).FullName)
                                If MyStyleElement Is Nothing Then Continue For
                                Dim Nam As String = MyPivotStyle.Automap
                                If String.IsNullOrEmpty(Nam) Then Continue For
                                MyStyleElement.InnerText = Nam
                            Next
                        End If
                    End If

                Catch ex As Exception
                    ' A style failure is only written to Debug, and the final save still follows.
                    Debug.WriteLine(ex.Message)
                End Try

#End Region
            End If
            ' This save, like the early exits' saves above, happens only when MySave is True.
            If MySave = True Then MyMdxQuery.Metadata.Save()
        Catch ex As Exception
            ' Any exception not caught by an inner block, including one from Metadata.Save, is
            ' only written to Debug, so the caller sees no failure.
            Debug.WriteLine(ex.Message)
        End Try
    End Sub
#End Region

End Class
