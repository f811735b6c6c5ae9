' Left out (README): an older MDX designer (PowerMDXDesigner is the built one): nothing that builds creates it.
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class OlapReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Solutions.IQueryHistory
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements IStatusBar
    Implements IDesignOlapReport

#Region "Private Variables"

#End Region

#Region "Private Functions"


    ''' <summary>
    ''' Pushes the designer's layout lists into MyPivotTable axis by axis, then sets the enabled
    ''' state of the menus from the title and item counts, and may record a history entry. Each axis
    ''' is touched only when its layout holds parser elements, so an empty row layout leaves
    ''' MyPivotTable.Rows without an UpdateAxis call.
    ''' </summary>
    Public Sub UpdateData(Optional ByVal Myrecord As Boolean = False) Implements IDesignOlapReport.UpdateData

        Dim myValue As String
        Dim ParserObj As Cydalio.OlapParser.ParserObject
        Dim ParserFunction As Cydalio.OlapParser.ParserFunction
        Dim myHistory As Cydalio.Olap.Data.PivotHistory

        ' The parser builder and the three layout lists are refreshed first, so the ParserElements
        ' read below reflect their current state.
        mvarParserBuilder.Refresh()

        Me.LayoutRows.Refresh()
        Me.LayoutColumns.Refresh()
        Me.LayoutFilters.Refresh()

        If Me.LayoutRows.ParserElements.Count > 0 Then

            ' The Distinct, empty-value and TSQL options come from the Pressed state of the row
            ' menu toggles and are set before UpdateAxis runs at the end of this block.
            Me.MyPivotTable.Rows.Distinct = Me.MenuDistinctRows.Pressed
            Me.MyPivotTable.Rows.HideEmptyValues = Me.MenuEmptyValuesRow.Pressed
            Me.MyPivotTable.Rows.GenerateTSQL = Me.MenuGenerateRows.Pressed

            For Each ParserObj In Me.LayoutRows.ParserElements
                Me.MyPivotTable.Rows.ParserElements.Add(ParserObj)
            Next

            ' The function list is refreshed before its ParserFunctions are read. Functions are
            ' added only inside the row block, so row functions need at least one row element.
            Me.LayoutRowFunctions.RefreshFunctions()

            If Me.LayoutRowFunctions.ParserFunctions.Count > 0 Then
                For Each ParserFunction In Me.LayoutRowFunctions.ParserFunctions
                    Me.MyPivotTable.Rows.ParserFunctions.Add(ParserFunction)
                Next
            End If

            ' The axis is rebuilt only after its options, elements and functions are all set.
            Me.MyPivotTable.Rows.UpdateAxis(Cydalio.Olap.Data.PivotAxisIndex.RowAxis, True)

        End If

        ' Columns follow the same steps as rows, with the column menu toggles and the column
        ' function list.
        If Me.LayoutColumns.ParserElements.Count > 0 Then

            Me.MyPivotTable.Columns.Distinct = Me.MenuDistinctColumns.Pressed
            Me.MyPivotTable.Columns.HideEmptyValues = Me.MenuEmptyValuesColumn.Pressed
            Me.MyPivotTable.Columns.GenerateTSQL = Me.MenuGenerateColumns.Pressed

            For Each ParserObj In Me.LayoutColumns.ParserElements
                Me.MyPivotTable.Columns.ParserElements.Add(ParserObj)
            Next

            Me.LayoutColumnFunctions.RefreshFunctions()

            If Me.LayoutColumnFunctions.ParserFunctions.Count > 0 Then
                For Each ParserFunction In Me.LayoutColumnFunctions.ParserFunctions
                    Me.MyPivotTable.Columns.ParserFunctions.Add(ParserFunction)
                Next
            End If

            Me.MyPivotTable.Columns.UpdateAxis(Cydalio.Olap.Data.PivotAxisIndex.ColumnAxis, True)

        End If

        ' Filters take only parser elements. They have no option toggles and no function list.
        If Me.LayoutFilters.ParserElements.Count > 0 Then

            For Each ParserObj In Me.LayoutFilters.ParserElements
                Me.MyPivotTable.Filters.ParserElements.Add(ParserObj)
            Next

            Me.MyPivotTable.Filters.UpdateFilter(True)

        End If

        myValue = Me.MyPivotTable.Title

        ' A title that is Nothing or empty leaves the query menu text blank.
        If String.IsNullOrEmpty(myValue) Then
            Me.MenuQuery_Query.Text = String.Empty
        Else
            Me.MenuQuery_Query.Text = myValue
        End If

        ' Save, Save As and Export are enabled only when the pivot table has a title.
        Me.MenuQuery_Save.Enabled = Not String.IsNullOrEmpty(myValue)
        Me.MenuQuery_SaveAs.Enabled = Not String.IsNullOrEmpty(myValue)
        Me.MenuQuery_Export.Enabled = Not String.IsNullOrEmpty(myValue)

        ' Each Clear entry is enabled from its layout's Items count, not from the ParserElements
        ' count tested above.
        Me.MenuClear_Rows.Enabled = (Me.LayoutRows.Items.Count > 0)
        Me.MenuClear_Columns.Enabled = (Me.LayoutColumns.Items.Count > 0)
        Me.MenuClear_Filters.Enabled = (Me.LayoutFilters.Items.Count > 0)
        Me.MenuClear_RowFunctions.Enabled = (Me.LayoutRowFunctions.Items.Count > 0)
        Me.MenuClear_ColumnFunctions.Enabled = (Me.LayoutColumnFunctions.Items.Count > 0)

        ' Swap needs at least one row item and at least one column item.
        Me.MenuQuery_Swap.Enabled = Me.LayoutRows.Items.Count > 0 AndAlso Me.LayoutColumns.Items.Count > 0

        ' The parent Clear menu is enabled when any of the five Clear entries is enabled, and
        ' Clear All follows it.
        Me.MenuClear.Enabled = Me.MenuClear_Rows.Enabled OrElse Me.MenuClear_Columns.Enabled OrElse Me.MenuClear_Filters.Enabled OrElse Me.MenuClear_RowFunctions.Enabled OrElse Me.MenuClear_ColumnFunctions.Enabled
        Me.MenuClear_All.Enabled = Me.MenuClear.Enabled

        ' A history entry is recorded only when the caller passes True, HistoryOn is set and a
        ' pivot table exists.
        If Myrecord AndAlso Me.HistoryOn AndAlso Me.MyPivotTable IsNot Nothing Then

            ' TrimHistory runs before the new entry is added.
            Me.TrimHistory()

            myHistory = New Cydalio.Olap.Data.PivotHistory
            myHistory.Layout = Me.MyPivotTable.GetLayout(False)
            myHistory.DataSource = mvarDataSource

            Me.PivotHistories.Add(myHistory)

            ' The index is set to the new count, so it counts entries from one. For example, after
            ' a third entry is added it is 3.
            mvarCurrentHistoryIndex = Me.PivotHistories.Count

        End If

        ' mvarHistoryOn is set True on every call, whether or not an entry was recorded.
        Me.mvarHistoryOn = True

        Me.UpdateHistoryButtons()

    End Sub

    ''' <summary>
    ''' Opens a FormFunctions dialog on the current cube and parser builder, with an optional
    ''' starting function name. It returns the dialog's New_ParserFunction when ShowForm returns
    ''' True, and Nothing otherwise.
    ''' </summary>
    Public Function GetParserFunction(Optional ByVal MyFunctionName As String = "") As Cydalio.OlapParser.ParserFunction Implements IDesignOlapReport.GetParserFunction

        Dim myFunction As FormFunctions = Nothing
        Dim newFunction As Cydalio.OlapParser.ParserFunction = Nothing

        myFunction = New FormFunctions(Me.MyCube, Me.ParserBuilder, Nothing, MyFunctionName, "", "")

        Try

            myFunction.Icon = Me.Icon
            myFunction.Owner = Me

            If myFunction.ShowForm() Then
                newFunction = myFunction.New_ParserFunction
            End If

        Finally
            ' D_Dispose sits in the Finally block, so the dialog is released even when ShowForm
            ' throws.
            If myFunction IsNot Nothing Then
                myFunction.D_Dispose()
            End If
        End Try

        Return newFunction

    End Function

    ''' <summary>
    ''' Opens the same dialog, loaded with the given function. When ShowForm returns False the
    ''' result is Nothing, and the passed function is not replaced here.
    ''' </summary>
    Public Function EditParserFunction(ByVal MyParserFunction As Cydalio.OlapParser.ParserFunction) As Cydalio.OlapParser.ParserFunction Implements IDesignOlapReport.EditParserFunction

        Dim myFunction As FormFunctions
        Dim newFunction As Cydalio.OlapParser.ParserFunction = Nothing


        myFunction = New FormFunctions(Me.MyCube, MyParserFunction, Me.ParserBuilder)

        Try

            myFunction.Icon = Me.Icon
            myFunction.Owner = Me

            If myFunction.ShowForm() Then
                newFunction = myFunction.New_ParserFunction
            End If

        Finally
            ' As in GetParserFunction, the dialog is released whether or not ShowForm succeeds.
            If myFunction IsNot Nothing Then
                myFunction.D_Dispose()
            End If
        End Try

        Return newFunction

    End Function

#End Region

#Region "Menu Methods"

#End Region

#Region "Ribbon Interface"

#End Region

#Region "Event Raisers"

#End Region


#Region "Event Handlers"

#End Region

#Region "Menu"

#Region "Menu Properties"


#End Region


#End Region
End Class
