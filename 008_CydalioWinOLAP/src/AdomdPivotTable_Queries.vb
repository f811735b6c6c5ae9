' Writes this pivot table's current layout into a PivotQuery XML document. SaveQuery does nothing
' unless it gets an object whose runtime type is exactly PivotQuery. In query-editor mode it first
' adds selects and the metadata selection. In every mode it then calls the rows, columns, where,
' sort, properties and styles helpers in a fixed order. In analysis-viewer mode with an active
' view, it then rewrites the view, pivot-property and pivot-style elements, and finally validates
' the document.
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Public Overrides Sub SaveQuery(ByVal MySource As Object)

        If MySource Is Nothing Then
            Return
        End If

        Try
            Select Case True
                ' GetType Is compares exact types, so a subclass of PivotQuery falls through and
                ' nothing is written.
                Case MySource.GetType Is GetType(Cydalio.Solutions.PivotQuery)

                    Dim MyPivotQuery As Cydalio.Solutions.PivotQuery = CType(MySource, Cydalio.Solutions.PivotQuery)

                    ' Select and metadata-selection data are written only when the query is being
                    ' edited.
                    If UsageMode = Cydalio.Solutions.QueryUsageMode.QueryEditor Then

                        AddSelects(MyPivotQuery)
                        AddMetadataSelection(MyPivotQuery)

                    End If

                    AddRows(MyPivotQuery)
                    AddColumns(MyPivotQuery)
                    AddWhere(MyPivotQuery)
                    AddSortItems(MyPivotQuery)
                    AddPivotProperties(MyPivotQuery)
                    AddPivotStyles(MyPivotQuery)

                    ' Each of the three rewrites below has its own Try, so an exception in one
                    ' still lets the following ones run.
                    If UsageMode = Cydalio.Solutions.QueryUsageMode.AnalysisViewer AndAlso ActiveView IsNot Nothing Then


                        Try

                            ' add ActiveView
                            Dim MyViewXmlElement As System.Xml.XmlNode = MyPivotQuery.GetViewElement

                            If MyViewXmlElement IsNot Nothing Then
                                ' RemoveAll drops the element's children and attributes first, so
                                ' the new view XML replaces the old content instead of being
                                ' appended; if GetViewXml returns an empty string, the element
                                ' stays empty.
                                MyViewXmlElement.RemoveAll()

                                Dim MyViewXml As String = Me.GetViewXml(Me.ActiveView)

                                If Not String.IsNullOrEmpty(MyViewXml) Then
                                    MyViewXmlElement.InnerXml = MyViewXml
                                End If
                            End If

                        Catch ex As Exception
                        End Try

                        Try

                            'properties
                            If Me.ActiveView.PivotProperties.Count > 0 Then
                                Dim PivotPropertiesElement As System.Xml.XmlNode = MyPivotQuery.GetPivotPropertiesElement

                                If Not PivotPropertiesElement Is Nothing Then
                                    PivotPropertiesElement.RemoveAll()

                                    ' One "Property" element is added per property in the active
                                    ' view's list; a property with a null or empty value still
                                    ' gets an element, just with no text.
                                    For Each MyPivotPropertyItem As Cydalio.Olap.Data.PivotProperty In CType(Me.ActiveView.PivotProperties, List(Of Cydalio.Olap.Data.PivotProperty))
                                        Dim ChildElement As System.Xml.XmlElement = CType(MyPivotQuery.Document.AddChildElement(CType(PivotPropertiesElement, System.Xml.XmlElement), "Property"), System.Xml.XmlElement)

                                        If ChildElement IsNot Nothing Then
                                            Dim MyValue As String = MyPivotPropertyItem.Value

                                            If Not String.IsNullOrEmpty(MyValue) Then
                                                ChildElement.InnerText = MyValue
                                            End If
                                        End If
                                    Next

                                End If

                            End If
                        Catch ex As Exception
                        End Try

                        Try

                            ' Styles are read from this table's own PivotStyles, not from the
                            ' active view, and each element's name comes from the PivotStyle
                            ' type's GetElementName.
                            If Me.PivotStyles.Count > 0 Then
                                Dim PivotStylesElement As System.Xml.XmlNode = MyPivotQuery.GetPivotStylesElement

                                If Not PivotStylesElement Is Nothing Then
                                    PivotStylesElement.RemoveAll()

                                    For Each MyPivotStyleItem As Cydalio.Olap.Data.PivotStyle In CType(Me.PivotStyles, List(Of Cydalio.Olap.Data.PivotStyle))
                                        Dim ChildElement As System.Xml.XmlElement = CType(MyPivotQuery.Document.AddChildElement(CType(PivotStylesElement, System.Xml.XmlElement), GetType(Cydalio.Olap.Data.PivotStyle).GetElementName), System.Xml.XmlElement)

                                        If ChildElement IsNot Nothing Then
                                            Dim MyValue As String = MyPivotStyleItem.Name

                                            If Not String.IsNullOrEmpty(MyValue) Then
                                                ChildElement.InnerText = MyValue
                                            End If
                                        End If
                                    Next


                                End If

                            End If
                        Catch ex As Exception
                        End Try

                    End If

                    ' Validation runs once, after all sections have written, including when one of
                    ' the guarded rewrites above has failed.
                    CType(MySource, Cydalio.Solutions.PivotQuery).Document.Validate()

            End Select
        Catch ex As Exception
        End Try


    End Sub


End Class
