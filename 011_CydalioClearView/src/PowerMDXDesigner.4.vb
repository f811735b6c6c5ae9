' Left out (README): written for another design of the form (controls, history and pivot objects its designer does not hold); the plain versions the built form needs are in PowerMDXDesigner.Gaps.vb.
Imports Cydalio
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP

Partial Public Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILicense
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Solutions.IQueryHistory
    Implements Cydalio.Common.IImageList
    Implements IStatusBar
    Implements IDesignOlapReport

#Region "Members"

#End Region


#Region "Initialising"

    ''' <summary>
    ''' Loads a pivot query into the designer, but only when no data source is set yet and a query
    ''' is given. It passes the query to the shared query initialiser, then prepares the pivot
    ''' table, execute properties, property list, display caption, hierarchy option and save folders
    ''' from Me.DataSource. If the data source has a parser, that parser becomes the builder whose
    ''' row, column, link, filter and function lists fill the toolbars and whose flags set the menu
    ''' checks. It ends by refreshing data and seeding the history with one serialised snapshot of
    ''' the builder.
    ''' </summary>
    Friend Sub InitialisePivotTable(ByRef MyPivotQuery As Solutions.PivotQuery)
        ' A designer that already has a data source is left unchanged by this call.
        If Not Me.DataSource Is Nothing Then Exit Sub
        If MyPivotQuery Is Nothing Then Exit Sub


        Try
            ' The steps below read Me.DataSource right after this call, so they rely on it being
            ' filled here.
            PowerPanels.PowerMDXDesigner.InitialiseQuery(Me, MyPivotQuery)

            PreparePivotTable(Me.PivotTable, Me.DataSource)
            Init_ExecuteProperties(Me.DataSource, Me.ToolPanelToolbar)

            PopulateProperties(Me.DataSource)

            SetDisplayCaption(Me.DataSource, Me.PivotTable)
            SetHierarchicalOption(Me.DataSource, Me.MenuNavigateMember)
            Init_SaveFolders(Me.DataSource, Me.Repository)

            ' Without a parser, the pivot table and properties are set up but the toolbars, menu
            ' checks and history are left as they were.
            If Me.DataSource.Parser Is Nothing Then Exit Sub
            Me.mvarParserBuilder = Me.DataSource.Parser

            ' Clearing first keeps fields from an earlier builder from doubling up when AddField
            ' runs again below.
            Me.ToolbarRows.Items.Clear()
            Me.ToolbarColumns.Items.Clear()
            Me.ToolbarDimProps.Items.Clear()
            Me.ToolbarCalcSets.Items.Clear()
            Me.ToolbarFunctions.Items.Clear()

            Dim PObj As ParserObject

            MenuDistinctRows.Checked = Me.ParserBuilder.ComboRows.DistinctRows
            MenuEmptyValuesRow.Checked = Me.ParserBuilder.ComboRows.IncludeEmptyCells
            ' The builder's ReadOnly flag drives the Generate menu item for each axis.
            MenuGenerateRows.Checked = Me.ParserBuilder.ComboRows.ReadOnly

            For Each PObj In Me.ParserBuilder.ComboRows.Items
                Me.ToolbarRows.AddField(PObj)
            Next

            MenuDistinctColumns.Checked = Me.ParserBuilder.ComboColumns.DistinctRows
            MenuEmptyValuesColumn.Checked = Me.ParserBuilder.ComboColumns.IncludeEmptyCells
            MenuGenerateColumns.Checked = Me.ParserBuilder.ComboColumns.ReadOnly

            For Each PObj In Me.ParserBuilder.ComboColumns.Items
                Me.ToolbarColumns.AddField(PObj)
            Next

            Dim PObjX As ParserObject
            For Each PObjX In Me.ParserBuilder.ParserLinks.Items
                Me.ToolbarDimProps.AddField(PObjX)
            Next

            For Each PObjX In Me.ParserBuilder.ComboFilters.Items
                Me.ToolbarFilters.AddField(PObjX)
            Next

            ' Row functions go to the calculated sets toolbar and column functions to the
            ' functions toolbar.
            For Each PFunc As ParserFunction In Me.ParserBuilder.ComboRows.Functions
                Me.ToolbarCalcSets.AddSet(PFunc)
            Next
            For Each PFunc As ParserFunction In Me.ParserBuilder.ComboColumns.Functions
                Me.ToolbarFunctions.AddSet(PFunc)
            Next



            MenuEmptyValuesRow.Checked = Me.ParserBuilder.ComboRows.IncludeEmptyCells
            MenuEmptyValuesColumn.Checked = Me.ParserBuilder.ComboColumns.IncludeEmptyCells
            MenuDistinctRows.Checked = Me.ParserBuilder.ComboRows.DistinctRows
            MenuDistinctColumns.Checked = Me.ParserBuilder.ComboColumns.DistinctRows
            MenuGenerateRows.Checked = Me.ParserBuilder.ComboRows.ReadOnly
            MenuGenerateColumns.Checked = Me.ParserBuilder.ComboColumns.ReadOnly
            Me.MenuShowServerFormatting.Checked = Me.DataSource.ShowServerFormatting

            Me.UpdateData(False)
            ' After Clear the count is 0, so a snapshot is added whenever a builder exists, and
            ' the current index becomes 1.
            Me.HistoryPivot.Clear()
            If Me.HistoryPivot.Count = 0 AndAlso Not Me.ParserBuilder Is Nothing Then
                Dim history As New Olap.Data.PivotHistory
                history.Action = Me.ParserBuilder.Serialize(False)

                history.DataSource = Me.mvarDataSource
                Me.HistoryPivot.Add(history)
                Me.mvarCurrentHistoryIndex = HistoryPivot.Count
            End If

        Catch ex As Exception
            ' The error reaches the caller unchanged, and steps already done are not undone.
            Throw
        End Try

    End Sub

#End Region

End Class
