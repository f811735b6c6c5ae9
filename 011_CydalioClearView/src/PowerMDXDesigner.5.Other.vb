' Left out (README): members written for another design of the form (controls, history and pivot objects its designer does not hold), moved line for line from PowerMDXDesigner.5.vb; the plain versions the built form needs are in PowerMDXDesigner.Gaps.vb.

Imports Cydalio.Solutions
Imports Lormetro.Client.net2
Imports Cydalio.Common
Imports C1.Win.C1Report
Imports Cydalio.Win.Controls
Imports System.ComponentModel
Imports Cydalio.Win.OLAP
Imports Cydalio.xml

Partial Public Class PowerMDXDesigner

    ''' <summary>
    ''' Binds the designer to a pivot table once. The table's grid moves into the pivot panel, the
    ''' parser builder is rebuilt from the table's query, and the row, column, filter,
    ''' calculated-member and function lists are refilled from that builder along with the distinct,
    ''' non-empty and generate menu checks. UpdateData then refreshes the query text without
    ''' recording, and the pivot history is restarted with one entry holding the current query. A
    ''' table with no query, or a grid that is already set, makes the call return without changes.
    ''' </summary>
    Friend Sub InitialisePivotTable(ByRef MyPivotTable As Cydalio.Win.OLAP.PivotTable)

        If Me.PivotGrid IsNot Nothing Then Exit Sub
        If MyPivotTable Is Nothing Then Exit Sub
        If MyPivotTable.Query Is Nothing Then Exit Sub

        Try

            Me.PivotGrid = MyPivotTable.Grid
            Me.PivotGrid.Initialise()
            Me.PivotGrid.HostPanel = Me.PivotPanel
            Me.PivotPanel.Controls.Add(Me.PivotGrid)
            Me.PivotPanel.ContextMenuStrip = Me.PivotMenu

            ' The builder created in the constructor is replaced by one built from the table's own
            ' query.
            mvarParserBuilder = MyPivotTable.Query.GetBuilder(mvarCube, False)

            ' The row, column, filter and function lists are emptied first, so the objects below
            ' replace their earlier contents instead of adding to them.
            Me.RowObjectsList.Items.Clear()
            Me.ColumnObjectsList.Items.Clear()
            Me.FilterObjectsList.Items.Clear()
            Me.RowFunctionsList.Items.Clear()
            Me.ColumnFunctionsList.Items.Clear()

            ' Each axis menu check copies the matching flag of the builder's axis before that
            ' axis's objects are listed.
            MenuDistinctRows.Checked = Me.ParserBuilder.RowAxis.Distinct
            MenuEmptyValuesRow.Checked = Me.ParserBuilder.RowAxis.NonEmpty
            MenuGenerateRows.Checked = Me.ParserBuilder.RowAxis.Generate
            For Each objRow As Cydalio.OlapParser.ParserObject In Me.ParserBuilder.RowAxis.Objects
                Me.RowObjectsList.AddObject(objRow)
            Next

            MenuDistinctColumns.Checked = Me.ParserBuilder.ColumnAxis.Distinct
            MenuEmptyValuesColumn.Checked = Me.ParserBuilder.ColumnAxis.NonEmpty
            MenuGenerateColumns.Checked = Me.ParserBuilder.ColumnAxis.Generate
            For Each objColumn As Cydalio.OlapParser.ParserObject In Me.ParserBuilder.ColumnAxis.Objects
                Me.ColumnObjectsList.AddObject(objColumn)
            Next

            For Each objFilter As Cydalio.OlapParser.ParserObject In Me.ParserBuilder.FilterAxis.Objects
                Me.FilterObjectsList.AddObject(objFilter)
            Next

            For Each objCalculatedMember As Cydalio.OlapParser.ParserObject In Me.ParserBuilder.CalculatedAxis.Objects
                Me.CalculatedObjectsList.AddObject(objCalculatedMember)
            Next

            For Each objFunction As Cydalio.OlapParser.ParserFunction In Me.ParserBuilder.RowAxis.Functions
                Me.RowFunctionsList.AddFunction(objFunction)
            Next

            For Each objFunction As Cydalio.OlapParser.ParserFunction In Me.ParserBuilder.ColumnAxis.Functions
                Me.ColumnFunctionsList.AddFunction(objFunction)
            Next

            ' The six menu checks are assigned again from the same axis flags after every list has
            ' been filled.
            MenuEmptyValuesRow.Checked = Me.ParserBuilder.RowAxis.NonEmpty
            MenuEmptyValuesColumn.Checked = Me.ParserBuilder.ColumnAxis.NonEmpty
            MenuDistinctRows.Checked = Me.ParserBuilder.RowAxis.Distinct
            MenuDistinctColumns.Checked = Me.ParserBuilder.ColumnAxis.Distinct
            MenuGenerateRows.Checked = Me.ParserBuilder.RowAxis.Generate
            MenuGenerateColumns.Checked = Me.ParserBuilder.ColumnAxis.Generate

            Me.MenuShowServerFormatting.Checked = Me.PivotGrid.ShowServerFormatting

            ' UpdateData(False) rebuilds the MDX text and menu states from the filled lists
            ' without adding a history entry.
            UpdateData(False)

            ' After Clear, one entry holding the builder's query and the data source is added.
            ' mvarCurrentHistoryIndex is set to the count, for example 1 for that single entry,
            ' not to a zero-based index.
            Me.PivotHistory.Clear()
            If Me.PivotHistory.Count = 0 AndAlso Me.ParserBuilder IsNot Nothing Then
                Dim objHistory As New Cydalio.Olap.Data.PivotHistory
                objHistory.Query = Me.ParserBuilder.GetQuery(False)
                objHistory.DataSource = mvarDataSource
                Me.PivotHistory.Add(objHistory)
                mvarCurrentHistoryIndex = Me.PivotHistory.Count
            End If

        Catch ex As Exception

        End Try

    End Sub

End Class
