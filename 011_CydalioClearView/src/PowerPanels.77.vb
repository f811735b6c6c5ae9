' Fills the ribbon's Columns and Rows groups from the pivot table's layout, then builds the menu
' of the Find split button from what was added. Axis 0 supplies the column hierarchies and axis 1
' the row hierarchies, each turned into an item by CreateDimensionButton using the pivot's
' ParserBuilder. A measures button then goes into each non-empty group, depending on MeasureAxis.
' Finally, both groups are scanned for split buttons tagged with a Hierarchy, each gets a matching
' Find entry wired to OnFind, and one non-measures hierarchy is kept in the Find button's Tag as
' its default target.
#Region " Imports "


Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid

Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cdn = Cydalio.Common.Notifications
Imports Cydalio.OlapParser

#End Region

Partial Public Class PowerPanels
    Inherits C1RibbonForm

#Region " Private methods "

    Private Sub InitialiseRowColDimensions(MyPivotTable As PivotTable)
        ' Missing pivot data, missing axes or an empty axis list stop the method before any ribbon
        ' item is added.
        If MyPivotTable Is Nothing Then Return
        If MyPivotTable.PivotData Is Nothing Then Return

        Dim pivotData As PivotData = MyPivotTable.PivotData
        Dim builder As ParserBuilder = MyPivotTable.ParserBuilder

        If pivotData.PivotAxes Is Nothing Then Return
        If pivotData.PivotAxes.Count <= 0 Then Return

        ' When the column axis has just one hierarchy, it is passed PivotAxisIndex.None instead of
        ' Columns. For example, one hierarchy gives None, while three give Columns for each. The
        ' total count is passed along as well.
        If pivotData.PivotAxes(0).Hierarchies.Count > 0 Then
            Dim columnCount As Integer = pivotData.PivotAxes(0).Hierarchies.Count
            For Each columnHierarchy As PivotHierarchy In pivotData.PivotAxes(0).Hierarchies
                If columnCount > 1 Then
                    RibbonGroupColumns.Items.Add(CreateDimensionButton(columnHierarchy, PivotAxisIndex.Columns, columnCount, builder))
                Else
                    RibbonGroupColumns.Items.Add(CreateDimensionButton(columnHierarchy, PivotAxisIndex.None, columnCount, builder))
                End If
            Next
        End If

        ' The row axis is optional, and row hierarchies always get PivotAxisIndex.Rows whatever
        ' their number.
        If pivotData.PivotAxes.Count > 1 AndAlso pivotData.PivotAxes(1).Hierarchies.Count > 0 Then
            Dim rowCount As Integer = pivotData.PivotAxes(1).Hierarchies.Count
            For Each rowHierarchy As PivotHierarchy In pivotData.PivotAxes(1).Hierarchies
                RibbonGroupRows.Items.Add(CreateDimensionButton(rowHierarchy, PivotAxisIndex.Rows, rowCount, builder))
            Next
        End If

        ' For Auto or Columns, a measures button follows any row hierarchies. When measures sit on
        ' rows, the button is added only if the group already holds at least two items. So a
        ' single row hierarchy with MeasureAxis = Rows gets no row measures button.
        If RibbonGroupRows.Items.Count > 0 Then
            Select Case MyPivotTable.MeasureAxis
                Case PivotAxisIndex.Auto
                    RibbonGroupRows.Items.Add(New RibbonSeparator())
                    RibbonGroupRows.Items.Add(CreateRowMeasuresButton(builder.RowMeasures))
                Case PivotAxisIndex.Columns
                    RibbonGroupRows.Items.Add(New RibbonSeparator())
                    RibbonGroupRows.Items.Add(CreateRowMeasuresButton(builder.RowMeasures))
                Case PivotAxisIndex.Rows
                    If RibbonGroupRows.Items.Count > 1 Then
                        RibbonGroupRows.Items.Add(New RibbonSeparator())
                        RibbonGroupRows.Items.Add(CreateRowMeasuresButton(builder.RowMeasures))
                    End If
            End Select
        End If

        ' This mirrors the row rules: for Auto or Rows the column measures button is always added,
        ' but for Columns it needs at least two items already in the group.
        If RibbonGroupColumns.Items.Count > 0 Then
            Select Case MyPivotTable.MeasureAxis
                Case PivotAxisIndex.Auto
                    RibbonGroupColumns.Items.Add(New RibbonSeparator())
                    RibbonGroupColumns.Items.Add(CreateColumnMeasuresButton(builder.ColumnMeasures))
                Case PivotAxisIndex.Columns
                    If RibbonGroupColumns.Items.Count > 1 Then
                        RibbonGroupColumns.Items.Add(New RibbonSeparator())
                        RibbonGroupColumns.Items.Add(CreateColumnMeasuresButton(builder.ColumnMeasures))
                    End If
                Case PivotAxisIndex.Rows
                    RibbonGroupColumns.Items.Add(New RibbonSeparator())
                    RibbonGroupColumns.Items.Add(CreateColumnMeasuresButton(builder.ColumnMeasures))
            End Select
        End If

        ' The Tag holds the default hierarchy for Find and is reset so it is chosen again from the
        ' current groups.
        RibbonSplitButtonFind.Tag = Nothing

        If RibbonGroupRows.Items.Count > 0 Then
            Dim rowsLabel As RibbonLabel = Nothing
            For rowIndex As Integer = 0 To RibbonGroupRows.Items.Count - 1
                ' Matching uses exact runtime types, so only items whose type is exactly
                ' RibbonSplitButton and whose Tag is exactly a Hierarchy become Find entries.
                ' Separators and items of other types are skipped.
                If RibbonGroupRows.Items(rowIndex).GetType() Is GetType(RibbonSplitButton) Then
                    If RibbonGroupRows.Items(rowIndex).Tag IsNot Nothing AndAlso RibbonGroupRows.Items(rowIndex).Tag.GetType() Is GetType(Hierarchy) Then
                        ' The "Rows" header label is created just before the first matching entry,
                        ' so no header appears when no row item matches.
                        If rowsLabel Is Nothing Then
                            rowsLabel = New RibbonLabel()
                            rowsLabel.Text = My.Resources.Rows
                            RibbonSplitButtonFind.Items.Add(rowsLabel)
                        End If
                        Dim rowButton As New CVRibbonButton()
                        rowButton.Text = CType(RibbonGroupRows.Items(rowIndex).Tag, Hierarchy).Caption
                        rowButton.Tag = CType(RibbonGroupRows.Items(rowIndex).Tag, Hierarchy)
                        AddHandler rowButton.Click, AddressOf OnFind
                        RibbonSplitButtonFind.Items.Add(rowButton)
                        ' Each non-measures row hierarchy overwrites the default, so the last one
                        ' in the group wins.
                        If Not CType(RibbonGroupRows.Items(rowIndex).Tag, Hierarchy).IsMeasures Then
                            RibbonSplitButtonFind.Tag = CType(RibbonGroupRows.Items(rowIndex).Tag, Hierarchy)
                        End If
                    End If
                End If
            Next
        End If

        ' Column entries follow the row entries in the Find menu under their own lazily added
        ' header.
        If RibbonGroupColumns.Items.Count > 0 Then
            Dim columnsLabel As RibbonLabel = Nothing
            For columnIndex As Integer = 0 To RibbonGroupColumns.Items.Count - 1
                If RibbonGroupColumns.Items(columnIndex).GetType() Is GetType(RibbonSplitButton) Then
                    If RibbonGroupColumns.Items(columnIndex).Tag IsNot Nothing AndAlso RibbonGroupColumns.Items(columnIndex).Tag.GetType() Is GetType(Hierarchy) Then
                        If columnsLabel Is Nothing Then
                            columnsLabel = New RibbonLabel()
                            columnsLabel.Text = My.Resources.Columns
                            RibbonSplitButtonFind.Items.Add(columnsLabel)
                        End If
                        Dim columnButton As New CVRibbonButton()
                        columnButton.Text = CType(RibbonGroupColumns.Items(columnIndex).Tag, Hierarchy).Caption
                        columnButton.Tag = CType(RibbonGroupColumns.Items(columnIndex).Tag, Hierarchy)
                        AddHandler columnButton.Click, AddressOf OnFind
                        RibbonSplitButtonFind.Items.Add(columnButton)
                        ' Column hierarchies fill the default only when no row hierarchy set it,
                        ' and then the first non-measures column wins. For example, with rows A
                        ' and B the default is B. With no usable rows and columns C and D, it is
                        ' C.
                        If RibbonSplitButtonFind.Tag Is Nothing Then
                            If Not CType(RibbonGroupColumns.Items(columnIndex).Tag, Hierarchy).IsMeasures Then
                                RibbonSplitButtonFind.Tag = CType(RibbonGroupColumns.Items(columnIndex).Tag, Hierarchy)
                            End If
                        End If
                    End If
                End If
            Next
        End If
    End Sub

#End Region

End Class
