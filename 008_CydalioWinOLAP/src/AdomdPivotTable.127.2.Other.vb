' Turns a pivot filter into a rewritten MDX query. It first looks up the filter's measure in the
' view's filter list and checks it against the cube. If the measure isn't in the cube, it scans
' the parser builder's where clause for members on the same hierarchy. The collected members seed
' a DialogSelectFilterMembers for that hierarchy. A saved, non-empty selection replaces the
' hierarchy's existing where-clause filter. The result is the builder's new MDX, or an empty
' string whenever a step yields nothing.
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP.Source

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Same flow as the overload above, keyed on the pivot filter's own hierarchy. One step is
    ''' added: a calculated member in the where clause whose unique name matches the measure has
    ''' its expression copied onto the measure.
    ''' </summary>
    Private Overloads Function ReplaceFilter(ByRef MyPivotFilter As Cydalio.Olap.Data.PivotFilter) As String
        Dim ItemHier As Hierarchy = Nothing
        Dim strOutput As String = String.Empty
        Dim ItemMeasure As Member = Nothing
        Dim ParserDeDupline As List(Of Member) = Nothing
        Dim PivotFilter As Cydalio.Olap.Data.PivotFilter = Nothing
        Dim ItemSubSelection As ParserObjects = Nothing
        Dim bIsStringEpxression As Boolean
        Dim ItemNewMember As Member = Nothing
        Dim ItemObject As ParserObject = Nothing
        Dim NewMember As Member = Nothing
        Dim ItemCalculatedMember As CalculatedMember = Nothing
        Dim DeDupMember As Member = Nothing
        Dim FilterObject As ParserObject = Nothing

        ' Each of these guards returns the empty string, and the caller gets no query when the
        ' filter or its hierarchy is missing.
        If MyPivotFilter Is Nothing Then Return strOutput
        If MyPivotFilter.Heirarchy Is Nothing Then Return strOutput
        ItemHier = CType(MyPivotFilter.Heirarchy, Hierarchy)
        If ItemHier Is Nothing Then Return strOutput

        ItemSubSelection = New ParserObjects
        ItemMeasure = Nothing
        ' The measure comes from the view's own filter entry, looked up by the argument's
        ' DataFieldName, not from the argument itself.
        PivotFilter = OlapView.PivotFilters.GetFilter(MyPivotFilter.DataFieldName)
        bIsStringEpxression = False

        'carries the measure to be aaplied
        If PivotFilter IsNot Nothing Then
            If PivotFilter.ReportItem IsNot Nothing Then
                ' An exact type test, so a ReportItem whose type only derives from Member is not
                ' taken as the measure.
                If PivotFilter.ReportItem.GetType Is GetType(Member) Then
                    ItemMeasure = CType(PivotFilter.ReportItem, Member)
                End If
                If ItemMeasure IsNot Nothing Then
                    ' If the measure resolves in the cube, the flag becomes True and the
                    ' where-clause scan below is skipped entirely.
                    ItemNewMember = CType(OlapCube.FindMember(ItemMeasure.UniqueName), Member)
                    bIsStringEpxression = Not (ItemNewMember Is Nothing)
                End If
            End If
        End If

        ParserDeDupline = New List(Of Member)
        If Not bIsStringEpxression Then
            If OlapView IsNot Nothing AndAlso Not IsNothing(OlapView.DataFields) Then
                If OlapView.DataFields.ContainsKey(MyPivotFilter.DataFieldName) Then
                    If mvarParserBuilder IsNot Nothing AndAlso mvarParserBuilder.WhereClause.ParserObjects IsNot Nothing Then
                        If mvarParserBuilder.WhereClause.ParserObjects.Count > 0 Then
                            ' Every where-clause object is visited, and the scan does not stop at
                            ' the first match. Each object on the filter's hierarchy whose unique
                            ' name resolves in the cube is appended in where-clause order.
                            For Each ItemObject In mvarParserBuilder.WhereClause.ParserObjects
                                ' String.Equals here is ordinal and case-sensitive, so hierarchy
                                ' names must match exactly.
                                If String.Equals(ItemObject.Parser.HierarchyUniqueName, ItemHier.UniqueName) Then
                                    NewMember = CType(OlapCube.FindMember(ItemObject.UniqueName), Member)
                                    If NewMember IsNot Nothing Then
                                        ParserDeDupline.Add(NewMember)
                                        bIsStringEpxression = True
                                    ElseIf ItemMeasure IsNot Nothing Then
                                        If ItemObject.Object1 IsNot Nothing Then
                                            If ItemObject.ObjectType = ParserObjectEnum.CalculatedMember Then
                                                ItemCalculatedMember = TryCast(ItemObject.Object1, CalculatedMember)
                                                If ItemCalculatedMember IsNot Nothing Then
                                                    If String.Equals(ItemCalculatedMember.UniqueName, ItemMeasure.UniqueName) Then
                                                        ItemMeasure.MemberProperties.Add("Expression", GetType(String), ItemCalculatedMember.Expression)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        End If

        ' Fallback: if no where-clause member was collected, the measure alone seeds the dialog.
        ' For example, a measure absent from the cube with no matching where-clause objects gives
        ' a one-item list and takes Case 1.
        If ItemMeasure IsNot Nothing Then
            If ParserDeDupline.Count = 0 Then
                ParserDeDupline.Add(ItemMeasure)
            End If
        End If

        ' When the list is empty the dialog is not shown and an empty string is returned.
        Select Case ParserDeDupline.Count
            Case 1
                ' The dialog is set up in a fixed order: connection, reset, seed members, then
                ' SaveSelections. EditedFilterParserObjects is read only when Saved is True.
                Using ItemParserSelection As New DialogSelectFilterMembers(ItemHier, ParentView, True)
                    ItemParserSelection.Initialise(OlapConnection)
                    ItemParserSelection.ResetDialogue(True)
                    ItemParserSelection.Initialise(ItemMeasure)
                    ItemParserSelection.SaveSelections()
                    If ItemParserSelection.Saved Then
                        ItemSubSelection = ItemParserSelection.EditedFilterParserObjects
                    End If
                End Using
            Case Is > 1
                Using ItemParserSubSelection As New DialogSelectFilterMembers(ItemHier, ParentView, True)
                    ItemParserSubSelection.Initialise(OlapConnection)
                    ItemParserSubSelection.ResetDialogue(True)
                    ' Each collected member is passed to Initialise in list order before
                    ' selections are saved.
                    For Each DeDupMember In ParserDeDupline
                        ItemParserSubSelection.Initialise(DeDupMember)
                    Next
                    ItemParserSubSelection.SaveSelections()
                    If ItemParserSubSelection.Saved Then
                        ItemSubSelection = ItemParserSubSelection.EditedFilterParserObjects
                    End If
                End Using
        End Select

        ' As above, the old filter is removed only after a non-empty selection is in hand, so
        ' a cancelled or empty dialog keeps the current filter.
        If ItemSubSelection Is Nothing Then Return strOutput
        If ItemSubSelection.Count > 0 Then
            ParserBuilder.WhereClause.RemoveFilter(MyPivotFilter.Heirarchy)
        Else
            Return strOutput
        End If
        ' The selected objects are appended after the old filter for the hierarchy has been
        ' removed.
        For Each FilterObject In ItemSubSelection
            ParserBuilder.WhereClause.ParserObjects.Add(FilterObject)
        Next
        ' IsModified marks the where clause as changed before the MDX text is read back.
        ParserBuilder.WhereClause.IsModified = True
        strOutput = mvarParserBuilder.MdxQuery
        Return strOutput
    End Function

End Class
