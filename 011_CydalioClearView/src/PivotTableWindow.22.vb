' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Fills the ribbon's column and row hierarchy groups from the pivot data's axes. It then adds
    ''' an add-hierarchy button after each group, depending on table type. Finally it builds the
    ''' Find split button's list from the hierarchy buttons. Items are only appended here, never
    ''' cleared, so the groups and the Find list should be empty on entry or their entries repeat.
    ''' </summary>
    Private Sub InitialiseRowColDimensions(ByVal MyPivotTable As Cydalio.Win.OLAP.PivotTable)

#Region "Rows and Cols"
        Dim ParserBuilder As OlapParser.ParserBuilder
        Dim myPivotData As Olap.Data.PivotData
        Dim i, colCount As Integer
        Dim j, rowCount As Integer

        ' A missing table, reader or axis list, or an empty axis list, ends the method before any
        ' ribbon item is touched.
        If MyPivotTable Is Nothing Then Exit Sub
        If MyPivotTable.oleDBDataReader Is Nothing Then Exit Sub

        ' Both values are cast directly, so CType throws InvalidCastException if the reader or
        ' parser builder is of another type.
        myPivotData = CType(MyPivotTable.oleDBDataReader, Olap.Data.PivotData)
        ParserBuilder = CType(MyPivotTable.ParserBuilder, OlapParser.ParserBuilder)

        If myPivotData.PivotAxis Is Nothing Then Exit Sub
        If myPivotData.PivotAxis.Count <= 0 Then Exit Sub

        ' Axis 0 is treated as the column axis. A lone hierarchy gets PivotAxisIndex.None instead
        ' of OnColumns: with colCount 1 the one button gets None, and with colCount 3 all three
        ' get OnColumns.
        If CType(myPivotData.PivotAxis, List(Of Olap.Data.PivotAxis))(0).Hierarchies.Count > 0 Then
            colCount = CType(myPivotData.PivotAxis, List(Of Olap.Data.PivotAxis))(0).Hierarchies.Count
            For Each oHier As Olap.Data.PivotHierarchy In CType(CType(myPivotData.PivotAxis, List(Of Olap.Data.PivotAxis))(0).Hierarchies, List(Of Olap.Data.PivotHierarchy))
                If colCount > 1 Then
                    ColumnHierarchiesGroup.Items.Add(getnewHierButton(oHier, Olap.Data.PivotAxisIndex.OnColumns, colCount, ParserBuilder))
                Else
                    ColumnHierarchiesGroup.Items.Add(getnewHierButton(oHier, Olap.Data.PivotAxisIndex.None, colCount, ParserBuilder))
                End If
            Next
        End If

        ' Axis 1 is the row axis, and the Count > 1 check keeps the index in range when the result
        ' has only a column axis. Row buttons get OnRows whatever their count.
        If myPivotData.PivotAxis.Count > 1 AndAlso CType(myPivotData.PivotAxis, List(Of Olap.Data.PivotAxis))(1).Hierarchies.Count > 0 Then
            rowCount = CType(myPivotData.PivotAxis, List(Of Olap.Data.PivotAxis))(1).Hierarchies.Count
            For Each oHier As Olap.Data.PivotHierarchy In CType(CType(myPivotData.PivotAxis, List(Of Olap.Data.PivotAxis))(1).Hierarchies, List(Of Olap.Data.PivotHierarchy))
                RowHierarchiesGroup.Items.Add(getnewHierButton(oHier, Olap.Data.PivotAxisIndex.OnRows, rowCount, ParserBuilder))
            Next
        End If

        ' Normal and Summary tables get a separator and an add-row button whenever any row item
        ' exists. Investigate tables need two or more row items, so a single row hierarchy gets no
        ' add button. Any other table type gets none.
        If RowHierarchiesGroup.Items.Count > 0 Then
            Select Case MyPivotTable.TableType
                Case Cydalio.Win.OLAP.PivotTable.PivotTableType.Normal
                    RowHierarchiesGroup.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
                    RowHierarchiesGroup.Items.Add(getAddRowHierButton(ParserBuilder.RowHierarchies))
                Case Cydalio.Win.OLAP.PivotTable.PivotTableType.Summary
                    RowHierarchiesGroup.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
                    RowHierarchiesGroup.Items.Add(getAddRowHierButton(ParserBuilder.RowHierarchies))
                Case Cydalio.Win.OLAP.PivotTable.PivotTableType.Investigate
                    If RowHierarchiesGroup.Items.Count > 1 Then
                        RowHierarchiesGroup.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
                        RowHierarchiesGroup.Items.Add(getAddRowHierButton(ParserBuilder.RowHierarchies))
                    End If
            End Select
        End If

        ' Columns follow the same pattern, but here Summary is the type that needs at least two
        ' items. Normal and Investigate add the button as soon as one column item exists.
        If ColumnHierarchiesGroup.Items.Count > 0 Then
            Select Case MyPivotTable.TableType
                Case Cydalio.Win.OLAP.PivotTable.PivotTableType.Normal
                    ColumnHierarchiesGroup.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
                    ColumnHierarchiesGroup.Items.Add(getAddColumnHierButton(ParserBuilder.ColumnHierarchies))
                Case Cydalio.Win.OLAP.PivotTable.PivotTableType.Summary
                    If ColumnHierarchiesGroup.Items.Count > 1 Then
                        ColumnHierarchiesGroup.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
                        ColumnHierarchiesGroup.Items.Add(getAddColumnHierButton(ParserBuilder.ColumnHierarchies))
                    End If
                Case Cydalio.Win.OLAP.PivotTable.PivotTableType.Investigate
                    ColumnHierarchiesGroup.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
                    ColumnHierarchiesGroup.Items.Add(getAddColumnHierButton(ParserBuilder.ColumnHierarchies))
            End Select
        End If

        ' Cleared so that Tag ends up holding the default hierarchy for Find. That is the last
        ' non-measures row hierarchy or, if no row qualifies, the first non-measures column
        ' hierarchy, or Nothing if neither exists.
        FindSplitButton.Tag = Nothing

        If RowHierarchiesGroup.Items.Count > 0 Then
            Dim tpRow As C1.Win.C1Ribbon.RibbonLabel = Nothing
            For j = 0 To RowHierarchiesGroup.Items.Count - 1
                ' Only split buttons whose Tag is a Hierarchy are listed, and separators fail this
                ' test. The exact GetType comparison also rejects subclasses of either type.
                If RowHierarchiesGroup.Items(j).GetType Is GetType(C1.Win.C1Ribbon.RibbonSplitButton) AndAlso RowHierarchiesGroup.Items(j).Tag IsNot Nothing AndAlso RowHierarchiesGroup.Items(j).Tag.GetType Is GetType(Connectors.Olap.Hierarchy) Then
                    ' The header label is created lazily, so it appears only if at least one row
                    ' hierarchy qualifies, and only once.
                    If tpRow Is Nothing Then
                        tpRow = New C1.Win.C1Ribbon.RibbonLabel
                        tpRow.Text = "Row Hierarchies"
                        FindSplitButton.Items.Add(tpRow)
                    End If
                    Dim btnRow As CVRibbonButton
                    btnRow = New CVRibbonButton
                    btnRow.Text = CType(RowHierarchiesGroup.Items(j).Tag, Connectors.Olap.Hierarchy).Caption
                    btnRow.Tag = CType(RowHierarchiesGroup.Items(j).Tag, Connectors.Olap.Hierarchy)
                    ' Each Find entry keeps its hierarchy in Tag and sends its clicks to OnFind.
                    AddHandler btnRow.Click, AddressOf OnFind
                    FindSplitButton.Items.Add(btnRow)
                    ' Overwritten on every non-measures match, so the last qualifying row
                    ' hierarchy in group order wins.
                    If Not CType(RowHierarchiesGroup.Items(j).Tag, Connectors.Olap.Hierarchy).IsMeasures Then
                        FindSplitButton.Tag = CType(RowHierarchiesGroup.Items(j).Tag, Connectors.Olap.Hierarchy)
                    End If
                End If
            Next
        End If

        If ColumnHierarchiesGroup.Items.Count > 0 Then
            Dim tpCol As C1.Win.C1Ribbon.RibbonLabel = Nothing
            For i = 0 To ColumnHierarchiesGroup.Items.Count - 1
                If ColumnHierarchiesGroup.Items(i).GetType Is GetType(C1.Win.C1Ribbon.RibbonSplitButton) AndAlso ColumnHierarchiesGroup.Items(i).Tag IsNot Nothing AndAlso ColumnHierarchiesGroup.Items(i).Tag.GetType Is GetType(Connectors.Olap.Hierarchy) Then
                    ' The column header is made lazily in the same way as the row header.
                    If tpCol Is Nothing Then
                        tpCol = New C1.Win.C1Ribbon.RibbonLabel
                        tpCol.Text = "Column Hierarchies"
                        FindSplitButton.Items.Add(tpCol)
                    End If
                    Dim btnCol As CVRibbonButton
                    btnCol = New CVRibbonButton
                    btnCol.Text = CType(ColumnHierarchiesGroup.Items(i).Tag, Connectors.Olap.Hierarchy).Caption
                    btnCol.Tag = CType(ColumnHierarchiesGroup.Items(i).Tag, Connectors.Olap.Hierarchy)
                    AddHandler btnCol.Click, AddressOf OnFind
                    FindSplitButton.Items.Add(btnCol)
                    ' Unlike the row loop, this sets Tag only while it is still empty. Any
                    ' non-measures row hierarchy therefore takes priority, and among columns the
                    ' first non-measures one wins.
                    If FindSplitButton.Tag Is Nothing AndAlso Not CType(ColumnHierarchiesGroup.Items(i).Tag, Connectors.Olap.Hierarchy).IsMeasures Then
                        FindSplitButton.Tag = CType(ColumnHierarchiesGroup.Items(i).Tag, Connectors.Olap.Hierarchy)
                    End If
                End If
            Next
        End If

#End Region

        Return
    End Sub

End Class
