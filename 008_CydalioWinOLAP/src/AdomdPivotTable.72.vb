Imports System.Text
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data


Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Methods"

    ''' <summary>
    ''' Saves the current CellSet for later reuse. 
    ''' </summary>
    ''' <param name="MySource">Represents the saved source.</param>
    ''' <param name="MyIncludeAll">Indicates whether an ad-hoc pivot query 
    ''' contains the "Include All" option or not.</param>
    Public Overrides Sub SaveQuery(ByVal MySource As Object, _
                            Optional ByVal MyIncludeAll As Boolean = True)

        If MySource Is Nothing Then
            Exit Sub
        End If
        ' The check requires the exact PivotQuery type, so a subclass instance is ignored just
        ' like Nothing.
        If MySource.GetType() IsNot GetType(PivotQuery) Then
            Exit Sub
        End If
        Dim mvarPivotQuery As PivotQuery = CType(MySource, PivotQuery)
        Try
            If (Me.UsageMode = QueryUsageMode.Create) Then
                'This is to assure that the prototype query's binding source
                'matches to the only OLAP source bound to the table; otherwise,
                'currect bound source will be assigned to the prototype query
                'source by IncludeSources procedure.
                PrototypeQuery(mvarPivotQuery)
                ' This runs only in Create mode and before IncludeSources, so the prototype's
                ' source is settled before the sources are copied.
                SectionQueryCellSet(mvarPivotQuery)
            End If
            IncludeSources(mvarPivotQuery)
            IncludePageFilters(mvarPivotQuery)
            ' Row filters are written only when MyIncludeAll is True; column and page filters
            ' are always written.
            If MyIncludeAll Then
                IncludeRowFilters(mvarPivotQuery)
            End If
            IncludeColumnFilters(mvarPivotQuery)
            IncludeAxes(mvarPivotQuery)
            IncludeMeasures(mvarPivotQuery)
            IncludeFlatTableColumns(mvarPivotQuery)
            '>The method below may raise an exception if PddcStr is malformed.
            If (Me.UsageMode = QueryUsageMode.Open) AndAlso
                (Me.CubricSource IsNot Nothing) Then
                ' This inner Try keeps a malformed layout string from stopping the Save call
                ' that follows.
                Try
                    Dim pivotDefinitionRootNode As System.Xml.XmlNode = _
                        CType(mvarPivotQuery.GetXmlNode, System.Xml.XmlNode)
                    Dim PddcStr As String
                    If (pivotDefinitionRootNode IsNot Nothing) Then
                        ' RemoveAll clears the node's children and attributes first, so an
                        ' empty layout string leaves the definition node empty rather than
                        ' keeping the old layout.
                        pivotDefinitionRootNode.RemoveAll()
                        PddcStr = CType(Me.LayoutString(Me.CubricSource), String)
                        If Not String.IsNullOrEmpty(PddcStr) Then
                            SetXmlAttributeValue(pivotDefinitionRootNode, PddcStr)
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If

            ' Save runs only after every Include step succeeds. An exception in any earlier
            ' step reaches the outer Catch, so nothing is saved and the caller is not told.
            mvarPivotQuery.CubricQuery.Save()
        Catch ex As Exception
        End Try 'catch

    End Sub

    ''' <summary>
    '''  This function returns a string that represents a tuple that is typically a collection of members of one or more 
    '''  hierarchies that specifies the context for a Multi-Dimensional Expression (MDX).
    ''' </summary>
    ''' <param name="MyPivotAxisIndex">The pivot axis whose members form the tuple.</param>
    ''' <returns>String.</returns>
    Private Function GetTupleMDX(ByVal MyPivotAxisIndex As PivotAxisIndex) As String
        Dim tupleMDX As New StringBuilder
        ' Any exception returns whatever was appended so far, which may be a partial list.
        Try
            Select Case MyPivotAxisIndex
                Case PivotAxisIndex.ColumnAxis
                    Dim pivotGridSelectedColumnAxis As Axis = Nothing
                    ' Cell set axis 0 is paired with pivot axis 0 for columns; the row branch
                    ' pairs axis 1 with pivot axis 1.
                    If mvarCellSet.Axes.Count > 0 Then
                        pivotGridSelectedColumnAxis = mvarCellSet.Axes(0)
                    End If
                    If pivotGridSelectedColumnAxis Is Nothing Then
                        Exit Select
                    End If
                    If pivotGridSelectedColumnAxis.Set Is Nothing Then
                        Exit Select
                    End If
                    If pivotGridSelectedColumnAxis.Set.Tuples Is Nothing Then
                        Exit Select
                    End If
                    If pivotGridSelectedColumnAxis.Set.Tuples.Count <= 0 Then
                        Exit Select
                    End If
                    ' With more than one hierarchy, each position becomes a parenthesized
                    ' tuple of member unique names, and tuples are comma-separated. Two
                    ' positions with members [A].[x],[B].[y] and [A].[x2],[B].[y2] give
                    ' "([A].[x],[B].[y]),([A].[x2],[B].[y2])". With a single hierarchy, the
                    ' pivot axis's own MdxQuery is used unchanged.
                    If CType(Me.BindingManager.PivotAxes, List(Of PivotAxis))(0).Hierarchies.Count > 1 Then
                        For Each columnAxisPosition As Position In pivotGridSelectedColumnAxis.Positions
                            ' A comma goes before every tuple except the first.
                            If Not String.IsNullOrEmpty(tupleMDX.ToString) Then
                                tupleMDX.Append(",")
                            End If
                            tupleMDX.Append("(")
                            Dim columnAxisMdxQuery As String = String.Empty
                            For Each member2ColumnAxis As Member In columnAxisPosition.Members
                                If Not String.IsNullOrEmpty(columnAxisMdxQuery) Then
                                    columnAxisMdxQuery = columnAxisMdxQuery & ","
                                End If
                                columnAxisMdxQuery = columnAxisMdxQuery & member2ColumnAxis.UniqueName
                            Next
                            tupleMDX.Append(columnAxisMdxQuery)
                            tupleMDX.Append(")")
                        Next
                    Else
                        tupleMDX.Append(CType(Me.BindingManager.PivotAxes, List(Of PivotAxis))(0).MdxQuery)
                    End If

                Case PivotAxisIndex.RowAxis
                    Dim pivotGridSelectedRowAxis As Axis = Nothing
                    If mvarCellSet.Axes.Count > 1 Then
                        pivotGridSelectedRowAxis = mvarCellSet.Axes(1)
                    End If
                    If pivotGridSelectedRowAxis Is Nothing Then
                        Exit Select
                    End If
                    If pivotGridSelectedRowAxis.Set Is Nothing Then
                        Exit Select
                    End If
                    If pivotGridSelectedRowAxis.Set.Tuples Is Nothing Then
                        Exit Select
                    End If
                    If pivotGridSelectedRowAxis.Set.Tuples.Count <= 0 Then
                        Exit Select
                    End If
                    If CType(Me.BindingManager.PivotAxes, List(Of PivotAxis))(1).Hierarchies.Count > 1 Then
                        For Each rowAxisPosition As Position In pivotGridSelectedRowAxis.Positions
                            If Not String.IsNullOrEmpty(tupleMDX.ToString) Then
                                tupleMDX.Append(",")
                            End If
                            tupleMDX.Append("(")
                            Dim rowAxisMdxQuery As String = String.Empty
                            For Each member2RowAxis As Member In rowAxisPosition.Members
                                If Not String.IsNullOrEmpty(rowAxisMdxQuery) Then
                                    rowAxisMdxQuery = rowAxisMdxQuery & ","
                                End If
                                rowAxisMdxQuery = rowAxisMdxQuery & member2RowAxis.UniqueName
                            Next
                            tupleMDX.Append(rowAxisMdxQuery)
                            tupleMDX.Append(")")
                        Next
                    Else
                        tupleMDX.Append(CType(Me.BindingManager.PivotAxes, List(Of PivotAxis))(1).MdxQuery)
                    End If
            End Select
        Catch ex As Exception
        End Try

        ' An empty string is returned when the axis is missing, has no set, or has no tuples.
        Return tupleMDX.ToString
    End Function
#End Region

End Class
