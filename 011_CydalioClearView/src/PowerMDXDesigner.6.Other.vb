' Left out (README): members written for another design of the form (controls, history and pivot objects its designer does not hold), moved line for line from PowerMDXDesigner.6.vb; the plain versions the built form needs are in PowerMDXDesigner.Gaps.vb.

Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP

Partial Public Class PowerMDXDesigner

    ''' <summary>
    ''' Rebuilds the MDX query from the designer's lists and brings the screen in line with it. The
    ''' parser builder is cleared, each list refreshes its parser objects, and rows, columns,
    ''' filters and slicers are copied into the builder. Axis options come from the pressed state of
    ''' the menu buttons, and each axis that has objects is calculated. The resulting query text
    ''' fills the MDX box and decides which execute, copy, export and clear commands are enabled.
    ''' When Myrecord is True and history is enabled, a clone of the builder is appended to the
    ''' history.
    ''' </summary>
    Public Sub UpdateData(Optional ByVal Myrecord As Boolean = False) Implements IDesignOlapReport.UpdateData

        Dim mvarSQLStatement As String
        Dim mvarPivotHistory As PivotHistory

        ' Each call starts from a cleared builder and adds every current list object again.
        Me.mvarParserBuilder.Clear()
        Me.ListRows.UpdateObjects()
        Me.ListColumns.UpdateObjects()
        Me.ListSlicers.UpdateObjects()
        Me.ListFilters.UpdateObjects()

        ' An axis with no objects is skipped entirely: its options, measures and Calculate are not
        ' applied. Row measures are therefore ignored while ListRows is empty.
        If Me.ListRows.ParserObjects.Count > 0 Then
            Me.ParserBuilder.Rows.Distinct = Me.MenuDistinctRows.Pressed
            Me.ParserBuilder.Rows.EmptyValues = Me.MenuEmptyValuesRow.Pressed
            Me.ParserBuilder.Rows.Generate = Me.MenuGenerateRows.Pressed
            For Each mvarDimension As ParserObject In Me.ListRows.ParserObjects
                Me.ParserBuilder.Rows.Dimensions.Add(mvarDimension)
            Next
            ' Measures are added after the dimensions, and Calculate runs last so it works on
            ' both.
            Me.ListRowMeasures.UpdateFunctions()
            If Me.ListRowMeasures.ParserFunctions.Count > 0 Then
                For Each mvarFunction As ParserFunction In Me.ListRowMeasures.ParserFunctions
                    Me.ParserBuilder.Rows.Measures.Add(mvarFunction)
                Next
            End If
            Me.ParserBuilder.Rows.Calculate(PivotAxisIndex.Row, True)
        End If

        If Me.ListColumns.ParserObjects.Count > 0 Then
            Me.ParserBuilder.Columns.Distinct = Me.MenuDistinctColumns.Pressed
            Me.ParserBuilder.Columns.EmptyValues = Me.MenuEmptyValuesColumn.Pressed
            Me.ParserBuilder.Columns.Generate = Me.MenuGenerateColumns.Pressed
            For Each mvarDimension As ParserObject In Me.ListColumns.ParserObjects
                Me.ParserBuilder.Columns.Dimensions.Add(mvarDimension)
            Next
            Me.ListColumnMeasures.UpdateFunctions()
            If Me.ListColumnMeasures.ParserFunctions.Count > 0 Then
                For Each mvarFunction As ParserFunction In Me.ListColumnMeasures.ParserFunctions
                    Me.ParserBuilder.Columns.Measures.Add(mvarFunction)
                Next
            End If
            Me.ParserBuilder.Columns.Calculate(PivotAxisIndex.Column, True)
        End If

        ' Filters are calculated against the builder's cube and slicers without it. Each is
        ' calculated only when its list has objects.
        If Me.ListFilters.ParserObjects.Count > 0 Then
            For Each mvarDimension As ParserObject In Me.ListFilters.ParserObjects
                Me.ParserBuilder.Filters.Dimensions.Add(mvarDimension)
            Next
            Me.ParserBuilder.Filters.CalculateFilter(Me.ParserBuilder.Cube, True)
        End If

        If Me.ListSlicers.ParserObjects.Count > 0 Then
            For Each mvarDimension As ParserObject In Me.ListSlicers.ParserObjects
                Me.ParserBuilder.Slicers.Dimensions.Add(mvarDimension)
            Next
            Me.ParserBuilder.Slicers.CalculateSlicer(True)
        End If

        ' SQLQuery is read once, after all axes are calculated. Nothing or an empty string clears
        ' the text box and disables execute, copy and export.
        mvarSQLStatement = Me.ParserBuilder.SQLQuery

        If Not String.IsNullOrEmpty(mvarSQLStatement) Then
            Me.txtMDXQuery.Text = mvarSQLStatement
        Else
            Me.txtMDXQuery.Text = String.Empty
        End If

        Me.MenuExecuteQuery.Enabled = Not String.IsNullOrEmpty(mvarSQLStatement)
        Me.MenuCopyQuery.Enabled = Not String.IsNullOrEmpty(mvarSQLStatement)
        Me.MenuExportQuery.Enabled = Not String.IsNullOrEmpty(mvarSQLStatement)

        ' Each clear command follows its own list's item count. Swap needs both axes filled: with
        ' 2 rows and 0 columns it stays disabled, while Clear Rows and Clear All are enabled.
        Me.MenuClearRows.Enabled = Me.ListRows.Items.Count > 0
        Me.MenuClearColumns.Enabled = Me.ListColumns.Items.Count > 0
        Me.MenuClearFilters.Enabled = Me.ListFilters.Items.Count > 0
        Me.MenuClearSlicers.Enabled = Me.ListSlicers.Items.Count > 0
        Me.MenuClearRowMeasures.Enabled = Me.ListRowMeasures.Items.Count > 0
        Me.MenuClearColumnMeasures.Enabled = Me.ListColumnMeasures.Items.Count > 0
        Me.MenuSwapAxes.Enabled = Me.ListRows.Items.Count > 0 AndAlso Me.ListColumns.Items.Count > 0
        ' Clear All is enabled when any single clear command is, and the toolbar button mirrors
        ' it.
        Me.MenuClearAll.Enabled = Me.MenuClearRows.Enabled OrElse Me.MenuClearColumns.Enabled OrElse Me.MenuClearFilters.Enabled OrElse Me.MenuClearSlicers.Enabled OrElse Me.MenuClearRowMeasures.Enabled OrElse Me.MenuClearColumnMeasures.Enabled
        Me.ButtonClearAll.Enabled = Me.MenuClearAll.Enabled

        ' TrimHistory runs before the new entry is added. A clone of the builder, not the builder
        ' itself, is stored, and the index becomes the new count, for example 3 after the third
        ' entry.
        If Myrecord Then
            If Me.HistoryEnabled AndAlso Not Me.ParserBuilder Is Nothing Then
                Me.TrimHistory()
                mvarPivotHistory = New PivotHistory
                mvarPivotHistory.ParserBuilder = Me.ParserBuilder.Clone(False)
                mvarPivotHistory.DataSource = mvarDataSource
                Me.PivotHistories.Add(mvarPivotHistory)
                mvarCurrentHistoryIndex = Me.PivotHistories.Count
            End If
        End If

        ' mvarHistoryOn is set on every call, whether or not the call recorded history, and
        ' UpdateSelectedColumns runs last.
        Me.mvarHistoryOn = True
        Me.UpdateSelectedColumns()

    End Sub

End Class
