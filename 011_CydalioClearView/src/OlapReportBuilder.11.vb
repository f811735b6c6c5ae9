' Left out (README): an older MDX designer (PowerMDXDesigner is the built one): nothing that builds creates it.
Imports Cydalio.Win.Connection
Imports Cydalio.OlapParser
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.ReportingServices

Partial Public Class OlapReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Members "
#End Region

#Region " Methods "
    ''' <summary>
    ''' Loads a builder into the form. It keeps the result of cloning that builder against mvarCube
    ''' as the form's builder, sets the six empty, distinct and generate menu checks from its result
    ''' flags, rebuilds its calculated items and then calls UpdateData(True).
    ''' </summary>
    Private Sub UpdateParserBuilder(ByVal MyParserBuilder As ParserBuilder)
        Try
            ' Everything below works on mvarParserBuilder as returned by Clone, not on the
            ' MyParserBuilder argument.
            mvarParserBuilder = MyParserBuilder.Clone(mvarCube)

            ' Termini and ToCalculate are emptied, and calculated measures and members are removed
            ' from all three axes, before the loops below add back what the Get methods return.
            mvarParserBuilder.Termini.RemoveAll()
            mvarParserBuilder.ToCalculate.RemoveAll()
            mvarParserBuilder.RemoveCalculatedMeasures()

            mvarParserBuilder.RemoveCalculatedMembers(OlapParser.Axes.Columns)
            mvarParserBuilder.RemoveCalculatedMembers(OlapParser.Axes.Rows)
            mvarParserBuilder.RemoveCalculatedMembers(OlapParser.Axes.Filters)

            'Query Options for Empty Row Controls
            MenuDistinctRows.Checked = mvarParserBuilder.ResultDistinctRows
            MenuEmptyValuesRow.Checked = mvarParserBuilder.ResultNonEmptyRows
            MenuGenerateRows.Checked = mvarParserBuilder.ResultGenerateMissingRows

            'Query Options for Empty Column Controls
            MenuDistinctColumns.Checked = mvarParserBuilder.ResultDistinctColumns
            MenuEmptyValuesColumn.Checked = mvarParserBuilder.ResultNonEmptyColumns
            MenuGenerateColumns.Checked = mvarParserBuilder.ResultGenerateMissingColumns

            'Apply Calculations
            For Each MyParserObject As ParserObject In mvarParserBuilder.GetCalculatedMeasures
                ' Each calculated measure returned is appended to Measures; the next three loops
                ' do the same for column, row and filter members.
                mvarParserBuilder.Measures.Add(MyParserObject)
            Next
            For Each MyParserObject As ParserObject In mvarParserBuilder.GetCalculatedMembers(Axes.Columns)
                mvarParserBuilder.ColumnAxis.Add(MyParserObject)
            Next
            For Each MyParserObject As ParserObject In mvarParserBuilder.GetCalculatedMembers(Axes.Rows)
                mvarParserBuilder.RowAxis.Add(MyParserObject)
            Next
            For Each MyParserObject As ParserObject In mvarParserBuilder.GetCalculatedMembers(Axes.Filters)
                mvarParserBuilder.FilterAxis.Add(MyParserObject)
            Next
            ' Calculations go to ModelCalculations and functions go to Functions, the two lists
            ' the axis loops do not cover.
            For Each MyParserFunction As ParserFunction In mvarParserBuilder.GetCalculatedCalculations
                mvarParserBuilder.ModelCalculations.Add(MyParserFunction)
            Next
            For Each MyParserFunction As ParserFunction In mvarParserBuilder.GetCalculatedFunctions
                mvarParserBuilder.Functions.Add(MyParserFunction)
            Next

            'Now reconnect properties to Controls
            MenuEmptyValuesRow.Checked = mvarParserBuilder.ResultNonEmptyRows
            ' The menu checks are set again from the same six flags after the calculations are
            ' applied, in a different order from the first pass.
            MenuEmptyValuesColumn.Checked = mvarParserBuilder.ResultNonEmptyColumns
            MenuDistinctRows.Checked = mvarParserBuilder.ResultDistinctRows
            MenuDistinctColumns.Checked = mvarParserBuilder.ResultDistinctColumns
            MenuGenerateRows.Checked = mvarParserBuilder.ResultGenerateMissingRows
            MenuGenerateColumns.Checked = mvarParserBuilder.ResultGenerateMissingColumns

            ' Runs only if every step above succeeded; any exception skips it and is shown through
            ' Cydalio.Win.Error.Show.
            UpdateData(True)
        Catch MyException As Exception
            Cydalio.Win.Error.Show(MyException)
        End Try
    End Sub
#End Region

#Region " Event Handlers - Event Handlers Instances "
    Private Sub MenuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MyURL As String = "http://www.olapvendor.example/help/reportdesigner"

        Try
            ' The help page address is handed to the operating system to open; any exception from
            ' starting it is caught and not shown.
            System.Diagnostics.Process.Start(MyURL)
        Catch MyException As Exception
        End Try
    End Sub

#End Region

#Region " Event Handlers - Event Handlers Cube Metadata "

#End Region

End Class
