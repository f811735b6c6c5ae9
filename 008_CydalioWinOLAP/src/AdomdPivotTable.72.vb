Imports System.Text
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data


Partial Public Class AdomdPivotTable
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
            If (Me.QueryUsageMode = QueryUsageMode.Create) Then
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
            If (Me.QueryUsageMode = QueryUsageMode.Open) AndAlso
                (Me.CubricSource IsNot Nothing) Then
                ' This inner Try keeps a malformed layout string from stopping the Save call
                ' that follows.
                Dim layoutCleared As Boolean = False
                Try
                    Dim pivotDefinitionRootNode As System.Xml.XmlNode = _
                        CType(mvarPivotQuery.GetXmlNode, System.Xml.XmlNode)
                    Dim PddcStr As String
                    If (pivotDefinitionRootNode IsNot Nothing) Then
                        ' RemoveAll clears the node's children and attributes first, so an
                        ' empty layout string leaves the definition node empty rather than
                        ' keeping the old layout.
                        PddcStr = CType(Me.LayoutString(Me.CubricSource), String)
                        pivotDefinitionRootNode.RemoveAll()
                        layoutCleared = True
                        If Not String.IsNullOrEmpty(PddcStr) Then
                            SetXmlAttributeValue(pivotDefinitionRootNode, PddcStr)
                        End If
                    End If
                Catch ex As Exception
                    If layoutCleared Then
                        Throw
                    End If
                End Try
            End If

            ' Save runs only after every Include step succeeds. An exception in any earlier
            ' step reaches the outer Catch, so nothing is saved and the exception is passed on.
            mvarPivotQuery.CubricQuery.Save()
        Catch ex As Exception
            Throw
        End Try 'catch

    End Sub

#End Region

End Class
