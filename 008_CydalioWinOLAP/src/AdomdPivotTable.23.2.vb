' Shows member properties of the pivot's axis hierarchies by walking the row axis, the column
' axis, or both, depending on which axes the pivot definition has. Only the first entry (index 0)
' of each axis is examined, and nothing is shown unless the definition holds at least one measure.
' For each hierarchy on that entry that ExcludeHierarchy does not filter out, the matching
' ParserHierarchy is looked up by name in ParserData. Each of its member property names is passed
' to DisplayMemberProperty along with the axis and the shared data style.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Strings
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable


#Region "Display Properties"
    ''' <summary>
    ''' Branches on which axes exist and makes no output of its own; all drawing is left to
    ''' DisplayMemberProperty, called once per hierarchy and property name.
    ''' </summary>
    Private Sub DisplayMemberProperties()
        ' Looked up once and reused for every DisplayMemberProperty call, so all property cells
        ' share the "DataStyle" style.
        Dim cellDataStyle As CellStyle = Styles("DataStyle")
        ' Shared as the loop variable by all four property loops below.
        Dim propertyValue As String

        ' With no definition, or with neither axis present, there is nothing to walk, so the
        ' method returns before touching ParserData.
        If Definition Is Nothing Then Exit Sub
        If Definition.ColumnAxis Is Nothing AndAlso _
           Definition.RowAxis Is Nothing Then Exit Sub

        ' Only the row axis exists, so properties go to PivotAxisIndex.Row.
        If Definition.ColumnAxis Is Nothing Then
            ' Without at least one measure, no properties are shown, even if the row axis has
            ' hierarchies.
            If Definition.Measures.Count > 0 Then
                'Display level properties on row axis
                If Definition.RowAxis(0).Count > 0 Then
                    For Each hierarchyIdentifier As PivotHierarchy In Definition.RowAxis(0)
                        If Not ExcludeHierarchy(hierarchyIdentifier.Name) Then
                            ' A name missing from ParserData may give Nothing, which the next
                            ' check catches before ParserMemberProperties is read.
                            Dim hierarchy As ParserHierarchy = ParserData.Hierarchies.Item(hierarchyIdentifier.Name)
                            If Not hierarchy Is Nothing _
                               AndAlso Not hierarchy.ParserMemberProperties Is Nothing _
                               AndAlso hierarchy.ParserMemberProperties.Count > 0 Then
                                Dim levelProperties As CVStrings = hierarchy.ParserMemberProperties
                                If Not levelProperties Is Nothing AndAlso levelProperties.Count > 0 Then
                                    ' Properties are sent in collection order, one call each; a
                                    ' hierarchy with three names gives three calls.
                                    For Each propertyValue In levelProperties
                                        DisplayMemberProperty(hierarchy, propertyValue, PivotAxisIndex.Row, cellDataStyle)
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        ElseIf Definition.RowAxis Is Nothing Then
            ' Only the column axis exists; the axis count and measure count are tested in the
            ' reverse order of the row-only branch, with the same result.
            If Definition.ColumnAxis(0).Count > 0 Then
                'Display level properties on column axis
                If Definition.Measures.Count > 0 Then
                    For Each hierarchyIdentifier As PivotHierarchy In Definition.ColumnAxis(0)
                        If Not ExcludeHierarchy(hierarchyIdentifier.Name) Then
                            Dim hierarchy As ParserHierarchy = ParserData.Hierarchies.Item(hierarchyIdentifier.Name)
                            If Not hierarchy Is Nothing AndAlso _
                               Not hierarchy.ParserMemberProperties Is Nothing AndAlso _
                               hierarchy.ParserMemberProperties.Count > 0 Then
                                Dim levelProperties As CVStrings = hierarchy.ParserMemberProperties
                                If Not levelProperties Is Nothing AndAlso levelProperties.Count > 0 Then
                                    For Each propertyValue In levelProperties
                                        DisplayMemberProperty(hierarchy, propertyValue, PivotAxisIndex.Column, cellDataStyle)
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Else
            ' Both axes exist: column properties are handled first, then row properties, each with
            ' the same measure and exclusion checks.
            If Definition.ColumnAxis(0).Count > 0 Then
                'Display level properties on column axis
                If Definition.Measures.Count > 0 Then
                    For Each hierarchyIdentifier As PivotHierarchy In Definition.ColumnAxis(0)
                        If Not ExcludeHierarchy(hierarchyIdentifier.Name) Then
                            Dim hierarchy As ParserHierarchy = ParserData.Hierarchies.Item(hierarchyIdentifier.Name)
                            If Not hierarchy Is Nothing AndAlso _
                               Not hierarchy.ParserMemberProperties Is Nothing AndAlso _
                               hierarchy.ParserMemberProperties.Count > 0 Then
                                Dim levelProperties As CVStrings = hierarchy.ParserMemberProperties
                                If Not levelProperties Is Nothing AndAlso levelProperties.Count > 0 Then
                                    For Each propertyValue In levelProperties
                                        DisplayMemberProperty(hierarchy, propertyValue, PivotAxisIndex.Column, cellDataStyle)
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
            End If

            ' Row properties are only handled after every column hierarchy has been processed.
            If Definition.RowAxis(0).Count > 0 Then
                'Display level properties on row axis
                If Definition.Measures.Count > 0 Then
                    For Each hierarchyIdentifier As PivotHierarchy In Definition.RowAxis(0)
                        If Not ExcludeHierarchy(hierarchyIdentifier.Name) Then
                            Dim hierarchy As ParserHierarchy = ParserData.Hierarchies.Item(hierarchyIdentifier.Name)
                            If Not hierarchy Is Nothing AndAlso _
                               Not hierarchy.ParserMemberProperties Is Nothing AndAlso _
                               hierarchy.ParserMemberProperties.Count > 0 Then
                                Dim levelProperties As CVStrings = hierarchy.ParserMemberProperties
                                If Not levelProperties Is Nothing AndAlso levelProperties.Count > 0 Then
                                    For Each propertyValue In levelProperties
                                        DisplayMemberProperty(hierarchy, propertyValue, PivotAxisIndex.Row, cellDataStyle)
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End If
    End Sub
#End Region

End Class
