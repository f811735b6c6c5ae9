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
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region "Declaration"

#End Region

#Region "Query Designer"

#End Region

#Region "History"

    Public Sub MovePrevious() Implements IQueryHistory.MovePrevious

        ' A history with one entry or none has nowhere to move to.
        If History.Count <= 1 Then Exit Sub

        ' Cleared while a stored entry is restored; each early exit and each failure below sets it
        ' back.
        mvarHistoryOn = False

        Try
            ' The current index counts from one, so the entry before it sits at list position
            ' index minus 2. With index 3, the current entry is at position 2 and the previous one
            ' at 1.
            Dim fHistory As PivotHistory = History(mvarCurrentHistoryIndex - 2)

            If fHistory Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If

            If fHistory.Tag Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If

            mvarCurrentHistoryIndex = fHistory.Index

            ' The exact type must match, so a tag of a derived type restores nothing.
            If fHistory.Tag.GetType Is GetType(ParserBuilder) Then
                UpdateParserBuilder(CType(fHistory.Tag, ParserBuilder))
            End If

        Catch ex As Exception
            mvarHistoryOn = True
        End Try
    End Sub

    Public Sub MoveNext() Implements IQueryHistory.MoveNext

        If History.Count <= 1 Then Exit Sub

        mvarHistoryOn = False

        Try
            ' Because the index counts from one, position index is the entry just after the
            ' current one.
            Dim fHistory As PivotHistory = History(mvarCurrentHistoryIndex)

            If fHistory Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If

            If fHistory.Tag Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If

            mvarCurrentHistoryIndex = fHistory.Index

            If fHistory.Tag.GetType Is GetType(ParserBuilder) Then
                UpdateParserBuilder(CType(fHistory.Tag, ParserBuilder))
            End If

        Catch ex As Exception
        End Try
    End Sub


    Public Sub MoveLast() Implements IQueryHistory.MoveLast

        If History.Count <= 1 Then Exit Sub

        mvarHistoryOn = False

        Try
            Dim fHistory As PivotHistory = History(History.Count - 1)

            If fHistory Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If

            If fHistory.Tag Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If

            mvarCurrentHistoryIndex = fHistory.Index

            If fHistory.Tag.GetType Is GetType(ParserBuilder) Then
                UpdateParserBuilder(CType(fHistory.Tag, ParserBuilder))
            End If

        Catch ex As Exception
        End Try
    End Sub



    Private Sub OnHistoryClick(ByVal MySender As Object, ByVal e As EventArgs)

        ' The first sender that matches wins; any other sender does nothing.
        Select Case True
            Case MySender Is MenuHistoryBack
                MovePrevious()

            Case MySender Is MenuHistoryNext
                MoveNext()

            Case MySender Is MenuHistoryFirst
                MoveFirst()

            Case MySender Is MenuHistoryLast
                MoveLast()
        End Select

    End Sub



#End Region

    Private Sub UpdateParserBuilder(ByVal MyParserBuilder As ParserBuilder)
        Dim pxo As Cydalio.OlapParser.ParserObject
        Dim pxo2 As Cydalio.OlapParser.ParserObject
        Dim pxo3 As Cydalio.OlapParser.ParserObject
        Dim pxf As Cydalio.OlapParser.ParserFunction
        Dim pxf2 As Cydalio.OlapParser.ParserFunction

        Try

            ' The designers are filled from the builder returned by CopyAs against the current
            ' cube, not from the history entry's tag.
            mvarParserBuilder = MyParserBuilder.CopyAs(mvarCube, False)

            ' Every list is cleared first so the restored layout replaces the shown one instead of
            ' adding to it.
            RowsDesigner.Items.Clear()
            ColumnsDesigner.Items.Clear()
            SortDesigner.Items.Clear()
            CalculatedMeasuresDesigner.Items.Clear()
            ReferencedMeasuresDesigner.Items.Clear()

            MenuDistinctRows.Checked = ParserBuilder.Rows.Distinct
            MenuEmptyValuesRow.Checked = ParserBuilder.Rows.ShowEmptyRows
            MenuGenerateRows.Checked = ParserBuilder.Rows.ShowOnRows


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

            ' Row functions go to the calculated measures and column functions to the referenced
            ' measures.
            For Each pxf In ParserBuilder.Rows.Functions
                CalculatedMeasuresDesigner.Add(pxf)
            Next


            For Each pxf2 In ParserBuilder.Columns.Functions
                ReferencedMeasuresDesigner.Add(pxf2)
            Next

            'Update
            MenuEmptyValuesRow.Checked = ParserBuilder.Rows.ShowEmptyRows
            MenuEmptyValuesColumn.Checked = ParserBuilder.Columns.ShowEmptyRows
            MenuDistinctRows.Checked = ParserBuilder.Rows.Distinct
            MenuDistinctColumns.Checked = ParserBuilder.Columns.Distinct

            MenuGenerateRows.Checked = ParserBuilder.Rows.ShowOnRows
            MenuGenerateColumns.Checked = ParserBuilder.Columns.ShowOnRows


            ' Refreshing only after every list and toggle is set means the results reflect the
            ' whole restored layout.
            Me.UpdateData(True)

        Catch ex As Exception
        End Try
    End Sub

End Class
