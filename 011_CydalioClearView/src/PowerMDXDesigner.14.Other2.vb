' Left out (README): members written for another design of the form (controls, history and pivot objects its designer does not hold), moved line for line from PowerMDXDesigner.14.vb; the plain versions the built form needs are in PowerMDXDesigner.Gaps.vb.

Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.ucDesigner
Imports Cydalio.DBServer
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.PowerPanels.Repositories
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP.Grids
Imports Cydalio.Win.SQL
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls.CSharp

Partial Public Class PowerMDXDesigner

    Private Sub UpdateParserBuilder(ByVal MyParserBuilder As ParserBuilder)
        Dim pxo As Cydalio.OlapParser.ParserObject
        Dim pxo2 As Cydalio.OlapParser.ParserObject
        Dim pxo3 As Cydalio.OlapParser.ParserObject
        Dim pxf As Cydalio.OlapParser.ParserFunction
        Dim pxf2 As Cydalio.OlapParser.ParserFunction

        ' Any failure, such as a Nothing builder, is swallowed and can leave the designers partly
        ' filled.
        Try

            ' The copy made against mvarCube is what gets stored, and everything below reads it
            ' back through the ParserBuilder property.
            mvarParserBuilder = MyParserBuilder.CopyAs(mvarCube, False)

            ' All five designers are emptied first, so refilling never stacks new items on old
            ' ones.
            RowsDesigner.Items.Clear()
            ColumnsDesigner.Items.Clear()
            SortDesigner.Items.Clear()
            CalculatedMeasuresDesigner.Items.Clear()
            ReferencedMeasuresDesigner.Items.Clear()

            ' ShowEmptyRows drives the empty-values menu and ShowOnRows the generate menu, for
            ' rows here and for columns below.
            MenuDistinctRows.Checked = ParserBuilder.Rows.Distinct
            MenuEmptyValuesRow.Checked = ParserBuilder.Rows.ShowEmptyRows
            MenuGenerateRows.Checked = ParserBuilder.Rows.ShowOnRows


            ' Items are added in the builder's order, so the designers keep the row, column and
            ' sort order.
            For Each pxo In ParserBuilder.Rows.Items
                RowsDesigner.Add(pxo)

            Next

            MenuDistinctColumns.Checked = ParserBuilder.Columns.Distinct
            MenuEmptyValuesColumn.Checked = ParserBuilder.Columns.ShowEmptyRows
            MenuGenerateColumns.Checked = ParserBuilder.Columns.ShowOnRows

            For Each pxo2 In ParserBuilder.Columns.Items
                ColumnsDesigner.Add(pxo2)
            Next


            For Each pxo3 In ParserBuilder.Sort.Items
                SortDesigner.Add(pxo3)
            Next

            ' Row functions fill the calculated measures designer and column functions the
            ' referenced measures designer.
            For Each pxf In ParserBuilder.Rows.Functions
                CalculatedMeasuresDesigner.Add(pxf)
            Next


            For Each pxf2 In ParserBuilder.Columns.Functions
                ReferencedMeasuresDesigner.Add(pxf2)
            Next

            'Update
            MenuEmptyValuesRow.Checked = ParserBuilder.Rows.ShowEmptyRows
            ' The same checks are set again from the same flags after the designers are filled.
            MenuEmptyValuesColumn.Checked = ParserBuilder.Columns.ShowEmptyRows
            MenuDistinctRows.Checked = ParserBuilder.Rows.Distinct
            MenuDistinctColumns.Checked = ParserBuilder.Columns.Distinct

            MenuGenerateRows.Checked = ParserBuilder.Rows.ShowOnRows
            MenuGenerateColumns.Checked = ParserBuilder.Columns.ShowOnRows


            ' The data is updated once, after every designer and menu reflects the copy.
            Me.UpdateData(True)

        Catch ex As Exception
        End Try
    End Sub

End Class
