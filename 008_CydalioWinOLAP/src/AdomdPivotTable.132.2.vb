Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient

''' <summary>
''' Pivot grid backed by ADOMD.NET cells or StaticCell values. Formatting rewrites the cell text
''' in place, while axis filter changes rebuild and rerun the query.
''' </summary>
Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Other Declarations "
    ''' <summary>
    ''' Applies, reapplies or clears a measure's cell format on every data cell that belongs to
    ''' that measure.
    ''' </summary>
    Private Sub DoFormatOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)

        Dim MyMeasure As PivotMeasure
        Dim ViewMeasureCaption As String, _
            GenerateNewQuery As Boolean
        Dim mFormat As Source.FormFormat

        If MyObject Is Nothing Then Exit Sub
        ' The check compares exact runtime types, so a subclass of PivotMeasure is rejected
        ' here just like any other object.
        If MyObject.GetType IsNot GetType(PivotMeasure) Then Exit Sub

        MyMeasure = CType(MyObject, PivotMeasure)
        GenerateNewQuery = False
        ViewMeasureCaption = String.Empty

        Select Case MyOperation

            Case PivotTableOperations.CellCustomFormat
                mFormat = New Source.FormFormat(MyMeasure, CurrentOlapClient)
                Try
                    mFormat.ShowDialog(Me)
                    If mFormat.RunDataFieldWizard Then
                        ViewMeasureCaption = DirectCast(mFormat.FormatString, String)
                        GenerateNewQuery = True
                        ' An empty FormatString leaves ViewAs unchanged, but GenerateNewQuery
                        ' is still True, so the pass below reapplies the measure's previous
                        ' format if it had one.
                        If Not String.IsNullOrEmpty(ViewMeasureCaption) Then
                            MyMeasure.ViewAs = ViewMeasureCaption
                        End If
                    End If
                Finally
                    ' A form shown with ShowDialog is not disposed when it closes, so it is
                    ' disposed here whether or not the user accepted.
                    If Not (mFormat Is Nothing) Then mFormat.Dispose()
                End Try

            Case PivotTableOperations.AddCellFormat
                ' This reapplies the stored ViewAs without showing the dialog. It does nothing
                ' when the measure has no format.
                If Not String.IsNullOrEmpty(MyMeasure.ViewAs) Then
                    GenerateNewQuery = True
                End If

            Case PivotTableOperations.ClearCellFormat
                BeginUpdate()
                'Show Original CellFormat
                Try
                    Dim FirstColumn As Integer = Me.FirstDataColumn
                    Dim FirstRow As Integer = Me.FirstDataRow
                    For CellColumnCount As Integer = FirstColumn To Me.Cols.Count - 1
                        For CellRowCount As Integer = FirstRow To Me.Rows.Count - 1
                            Dim pvt As PivotMeasure = Nothing
                            ' The measure is looked up through the designer query or the
                            ' user-defined query, depending on the mode. In any other mode pvt
                            ' stays Nothing and the cell is skipped.
                            If Me.QueryUsageMode = QueryUsageMode.Designer Then
                                pvt = CType(Me.GetMeasure(CellRowCount, CellColumnCount), PivotMeasure)
                            ElseIf Me.QueryUsageMode = QueryUsageMode.UserDefined Then
                                pvt = CType(Me.UserDefinedQuery.GetMeasure(CellRowCount, CellColumnCount), PivotMeasure)
                            End If
                            If pvt IsNot Nothing Then
                                If String.Equals(pvt.Name, MyMeasure.Name) Then
                                    If Me.GetData(CellRowCount, CellColumnCount) IsNot Nothing Then
                                        If Me.GetData(CellRowCount, CellColumnCount).GetType Is GetType(AdomdClient.Cell) Then
                                            Dim PivotCell As AdomdClient.Cell = CType(Me.GetData(CellRowCount, CellColumnCount), AdomdClient.Cell)
                                            If PivotCell IsNot Nothing Then
                                                If PivotCell.Value IsNot Nothing Then
                                                    ' This puts back the text the server formatted for
                                                    ' the cell, undoing a local custom format.
                                                    Me.SetData(CellRowCount, CellColumnCount, PivotCell.FormattedValue)
                                                End If
                                            End If
                                        ElseIf Me.GetData(CellRowCount, CellColumnCount).GetType Is GetType(StaticCell) Then
                                            Dim MySourceCell As StaticCell = CType(Me.GetData(CellRowCount, CellColumnCount), StaticCell)
                                            If MySourceCell IsNot Nothing Then
                                                If MySourceCell.VA IsNot Nothing Then
                                                    Me.SetData(CellRowCount, CellColumnCount, MySourceCell.FV)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Next
                    ' This runs only if the loop finishes without an exception; if an
                    ' exception is caught, ViewAs keeps its old value.
                    MyMeasure.ViewAs = String.Empty
                Catch ex As Exception
                End Try
                EndUpdate()
                ' Clearing returns here and never reaches the reformat pass below, so cells
                ' keep the server's formatted text.
                Exit Sub

        End Select

        If Not GenerateNewQuery Then Exit Sub
        ' An empty ViewAs stops the pass even when GenerateNewQuery is True, so the grid is
        ' never rewritten with an empty format.
        If String.IsNullOrEmpty(MyMeasure.ViewAs) Then Exit Sub

        ' EndUpdate sits outside the Try, so the grid always leaves update mode, even after a
        ' caught exception.
        BeginUpdate()
        Try
            Dim FirstCol As Integer = Me.FirstDataColumn
            Dim FirstRow As Integer = Me.FirstDataRow
            For iFirstCol As Integer = FirstCol To Me.Cols.Count - 1
                For iFirstRow As Integer = FirstRow To Me.Rows.Count - 1
                    Dim PivotCellMeasure As PivotMeasure = Nothing
                    If Me.QueryUsageMode = QueryUsageMode.Designer Then
                        PivotCellMeasure = CType(Me.GetMeasure(iFirstRow, iFirstCol), PivotMeasure)
                    ElseIf Me.QueryUsageMode = QueryUsageMode.UserDefined Then
                        PivotCellMeasure = CType(Me.UserDefinedQuery.GetMeasure(iFirstRow, iFirstCol), PivotMeasure)
                    End If
                    If PivotCellMeasure IsNot Nothing Then
                        If String.Equals(PivotCellMeasure.Name, MyMeasure.Name) Then
                            If Me.GetData(iFirstRow, iFirstCol) IsNot Nothing Then
                                If Me.GetData(iFirstRow, iFirstCol).GetType Is GetType(AdomdClient.Cell) Then
                                    Dim SingleCell As AdomdClient.Cell = CType(Me.GetData(iFirstRow, iFirstCol), AdomdClient.Cell)
                                    If SingleCell IsNot Nothing Then
                                        If SingleCell.Value IsNot Nothing Then
                                            ' The raw Value is formatted each time, not the text
                                            ' already in the cell, so applying a format again
                                            ' does not stack. For example, Format(1234.5,
                                            ' "#,##0.00") gives "1,234.50" under an en-US
                                            ' culture.
                                            Me.SetData(iFirstRow, iFirstCol, Format(SingleCell.Value, MyMeasure.ViewAs))
                                        End If
                                    End If
                                ElseIf Me.GetData(iFirstRow, iFirstCol).GetType Is GetType(StaticCell) Then
                                    Dim MySourceCell As StaticCell = CType(Me.GetData(iFirstRow, iFirstCol), StaticCell)
                                    If MySourceCell IsNot Nothing Then
                                        If MySourceCell.VA IsNot Nothing Then
                                            Me.SetData(iFirstRow, iFirstCol, Format(MySourceCell.VA, MyMeasure.ViewAs))
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
        EndUpdate()

    End Sub

    ''' <summary>
    ''' Adds, edits or removes a TopCount filter on the row or column axis, then rebuilds the
    ''' MDX and runs it again.
    ''' </summary>
    Private Sub DoAxisFunctionOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)

        Dim MyString As String

        ' The Add cases never inspect MyObject beyond this check; only the Remove and Edit
        ' cases need a ParserFunction.
        If MyObject Is Nothing Then Exit Sub

        MyString = String.Empty

        Select Case MyOperation
            Case PivotTableOperations.AddRowFilterFunction
                Dim pRowFunctionfilter As ParserFunction = GetParserFunction("TopCount")
                ' If no TopCount function is available, nothing is added and no query runs.
                If pRowFunctionfilter Is Nothing Then Exit Sub
                ' Filters must really be a List(Of ParserFunction), or this cast throws.
                ' Rebuild has to follow the change so that GetMdx sees the new filter set.
                CType(Me.QueryBuilder.RowAxis.Filters, List(Of ParserFunction)).Add(pRowFunctionfilter)
                Me.QueryBuilder.RowAxis.Rebuild(PivotAxisIndex.Rows, False)
                MyString = DirectCast(Me.QueryBuilder.GetMdx(), String)

            Case PivotTableOperations.RemoveRowFilterFunction
                If MyObject.GetType IsNot GetType(ParserFunction) Then Exit Sub
                Dim pRemoveRowFilter As ParserFunction = CType(MyObject, ParserFunction)
                ' List.Remove uses equality and returns False when the item is missing. The
                ' axis is still rebuilt and the query runs again.
                CType(Me.QueryBuilder.RowAxis.Filters, List(Of ParserFunction)).Remove(pRemoveRowFilter)
                Me.QueryBuilder.RowAxis.Rebuild(PivotAxisIndex.Rows, False)
                MyString = DirectCast(Me.QueryBuilder.GetMdx(), String)

            Case PivotTableOperations.EditRowFunctionFilter
                If MyObject.GetType IsNot GetType(ParserFunction) Then Exit Sub
                Dim FilterPivotFunction As ParserFunction = CType(MyObject, ParserFunction)
                Dim SicTime As Boolean = False
                Dim FilterInsertForm As New Source.FormFunctions(CType(Me.Cube, Global.Cydalio.Connectors.Olap.Cube), FilterPivotFunction, CurrentOlapClient)
                Try
                    ' The dialog receives the current MDX, so it can work against the query as
                    ' it now stands.
                    FilterInsertForm.SetMdxQuery(MdxQuery)
                    FilterInsertForm.ShowDialog(Me)
                    If FilterInsertForm.RunDataFieldSqlWizard Then
                        SicTime = True
                        FilterPivotFunction = CType(FilterInsertForm.Function, ParserFunction)
                    End If
                Finally
                    If Not (FilterInsertForm Is Nothing) Then FilterInsertForm.Dispose()
                End Try

                ' If the dialog was cancelled, the axis is not rebuilt and the query is not
                ' run again.
                If Not SicTime Then Exit Sub

                Me.QueryBuilder.RowAxis.Rebuild(PivotAxisIndex.Rows, False)
                MyString = DirectCast(Me.QueryBuilder.GetMdx(), String)

            Case PivotTableOperations.AddColFilterFunction
                Dim pColFunctionfilter As ParserFunction = GetParserFunction("TopCount")
                If pColFunctionfilter Is Nothing Then Exit Sub
                CType(Me.QueryBuilder.ColumnAxis.Filters, List(Of ParserFunction)).Add(pColFunctionfilter)
                Me.QueryBuilder.ColumnAxis.Rebuild(PivotAxisIndex.Columns, False)
                MyString = DirectCast(Me.QueryBuilder.GetMdx(), String)

            Case PivotTableOperations.RemoveColFilterFunction
                If MyObject.GetType IsNot GetType(ParserFunction) Then Exit Sub
                Dim pRemoveColFilter As ParserFunction = CType(MyObject, ParserFunction)
                CType(Me.QueryBuilder.ColumnAxis.Filters, List(Of ParserFunction)).Remove(pRemoveColFilter)
                Me.QueryBuilder.ColumnAxis.Rebuild(PivotAxisIndex.Columns, False)
                MyString = DirectCast(Me.QueryBuilder.GetMdx(), String)

            Case PivotTableOperations.EditColFunctionFilter
                If MyObject.GetType IsNot GetType(ParserFunction) Then Exit Sub
                Dim FilterColFunction As ParserFunction = CType(MyObject, ParserFunction)
                Dim SicTime As Boolean = False
                Dim FilterInsertForm As New Source.FormFunctions(CType(Me.Cube, Global.Cydalio.Connectors.Olap.Cube), FilterColFunction, CurrentOlapClient)
                Try
                    FilterInsertForm.SetMdxQuery(MdxQuery)
                    FilterInsertForm.ShowDialog(Me)
                    If FilterInsertForm.RunDataFieldSqlWizard Then
                        SicTime = True
                        FilterColFunction = CType(FilterInsertForm.Function, ParserFunction)
                    End If
                Finally
                    If (FilterInsertForm IsNot Nothing) Then FilterInsertForm.Dispose()
                End Try

                If Not SicTime Then Exit Sub

                Me.QueryBuilder.ColumnAxis.Rebuild(PivotAxisIndex.Columns, False)
                MyString = DirectCast(Me.QueryBuilder.GetMdx(), String)

        End Select

        ' The query runs only when a case produced MDX; the early exits and an empty GetMdx
        ' result leave the current grid as it is.
        If Not String.IsNullOrEmpty(MyString) Then
            ExecuteQuery(MyString, False)
        End If
    End Sub
#End Region

End Class
