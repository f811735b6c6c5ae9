' Left out (README): an older MDX designer (PowerMDXDesigner is the built one): nothing that builds creates it.
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports C1.C1Excel
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.OlapParser

Partial Class OlapReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm


    ''' <summary>
    ''' Loads a pivot table into the designer once. Nothing happens if the table or its layout is
    ''' Nothing. Any exception stops the remaining steps, clears PivotSettings so the load can
    ''' be run again, and is passed on to the caller.
    ''' </summary>
    Friend Sub InitialisePivotTable(ByRef MyPivotTable As PivotTable)

        ' A non-Nothing PivotSettings means an earlier load got past its first step, so only a
        ' load that failed (and was reset in the Catch) or never ran can continue here.
        If Not PivotSettings Is Nothing Then Exit Sub
        If MyPivotTable Is Nothing Then Exit Sub
        If MyPivotTable.Layout Is Nothing Then Exit Sub

        Try
            ' PivotSettings is set before anything else, so the guard above stops a second run;
            ' it is cleared again if a later step throws.
            PivotSettings = MyPivotTable.Settings
            ApplyPivotDefaults(PivotSettings)
            ApplyPivotSettings(PivotSettings, DataSource)
            AssignWeightingVariablesMenus(ConvertToInt(DataSource), PivotSettings)
            AssignDataSource(DataSource, ReportOptions)
            ' The parser builder is built from the table's layout and the cube held in mvarCube.
            ' Every list and menu filled below reads from it through ParserBuilder.
            mvarParserBuilder = CType(CreateParserBuilder(MyPivotTable.Layout, mvarCube, False), Cydalio.OlapParser.ParserBuilder)
            ' The five designer lists are emptied before they are refilled, so a load only shows
            ' the current layout's items and not any appended to earlier ones.
            GroupList.Items.Clear()
            ColumnList.Items.Clear()
            RowDiscardList.Items.Clear()
            GroupFunction.Items.Clear()
            ColumnFunction.Items.Clear()

            MenuDistinctRows.Checked = ShowDistinctRecordsOnly(ParserBuilder.GroupList)
            MenuEmptyValuesRow.Checked = ShowEmptyValues(ParserBuilder.GroupList)
            MenuGenerateRows.Checked = GenerateEmptyMembers(ParserBuilder.GroupList)

            ' Each CType assumes the parser's collection really is a List of the given type. If it
            ' is not, the InvalidCastException goes to the Catch, which resets PivotSettings and
            ' rethrows. Items are copied in the parser's order.
            For Each myx As ParserObject In CType(ParserBuilder.GroupList.Items, System.Collections.Generic.List(Of Cydalio.OlapParser.ParserObject))
                GroupList.Add(myx)
            Next

            MenuDistinctColumns.Checked = ShowDistinctRecordsOnly(ParserBuilder.ColumnList)
            MenuEmptyValuesColumn.Checked = ShowEmptyValues(ParserBuilder.ColumnList)
            MenuGenerateColumns.Checked = GenerateEmptyMembers(ParserBuilder.ColumnList)

            For Each myx As ParserObject In CType(ParserBuilder.ColumnList.Items, System.Collections.Generic.List(Of Cydalio.OlapParser.ParserObject))
                ColumnList.Add(myx)
            Next

            ' Discarded items from the parser fill RowDiscardList, the only discard list loaded
            ' here.
            For Each myx As ParserObject In CType(ParserBuilder.DiscardList.Items, System.Collections.Generic.List(Of Cydalio.OlapParser.ParserObject))
                RowDiscardList.Add(myx)
            Next


            ' Group and column functions are copied separately from the items, each from its own
            ' parser list.
            For Each MyFunction As ParserFunction In CType(ParserBuilder.GroupList.Functions, System.Collections.Generic.List(Of Cydalio.OlapParser.ParserFunction))
                GroupFunction.Add(MyFunction)
            Next

            For Each MyFunction As ParserFunction In CType(ParserBuilder.ColumnList.Functions, System.Collections.Generic.List(Of Cydalio.OlapParser.ParserFunction))
                ColumnFunction.Add(MyFunction)
            Next

            MenuEmptyValuesRow.Checked = ShowEmptyValues(ParserBuilder.GroupList)
            MenuEmptyValuesColumn.Checked = ShowEmptyValues(ParserBuilder.ColumnList)
            MenuDistinctRows.Checked = ShowDistinctRecordsOnly(ParserBuilder.GroupList)
            MenuDistinctColumns.Checked = ShowDistinctRecordsOnly(ParserBuilder.ColumnList)
            MenuGenerateRows.Checked = GenerateEmptyMembers(ParserBuilder.GroupList)
            MenuGenerateColumns.Checked = GenerateEmptyMembers(ParserBuilder.ColumnList)
            ' Server formatting is read from PivotSettings, unlike the other menu states, which
            ' come from the parser lists.
            MenuShowServerFormatting.Checked = ShowServerFormatting(PivotSettings)
            UpdateData(False)

            ' The history menu is built before the check below, so on a first load it shows the
            ' list before any entry is seeded.
            UpdateHistoryMenu(Me.PivotHistories)

            ' Only an empty history gets a seed entry: the parser's current XML and data source.
            ' For example, adding to an empty list makes Count 1, so mvarCurrentHistoryIndex
            ' becomes 1.
            If Me.PivotHistories.Count = 0 Then
                If Not ParserBuilder Is Nothing Then
                    Dim MyPivotHistory As New Cydalio.Olap.Data.PivotHistory
                    MyPivotHistory.Xml = ParserBuilder.GetXml(False)
                    MyPivotHistory.DataSourceID = mvarDataSource
                    Me.PivotHistories.Add(MyPivotHistory)
                    mvarCurrentHistoryIndex = Me.PivotHistories.Count
                End If
            End If
        Catch ex As Exception
            PivotSettings = Nothing
            ' A bare Throw passes on the original exception with its stack trace kept.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns the cube passed to CreateParserBuilder when a pivot table is loaded.
    ''' </summary>
    Public ReadOnly Property Cube() As Cydalio.Connectors.Olap.Cube Implements IDesignOlapReport.Cube
        Get
            Return mvarCube
        End Get
    End Property
End Class
