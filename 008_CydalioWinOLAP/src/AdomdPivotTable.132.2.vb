' Changes the row or column axis filter functions of an OLAP pivot query and then re-runs the
' query. Each operation edits the axis filter list on QueryBuilder or opens a function dialog,
' rebuilds that axis, and reads the regenerated MDX from QueryBuilder.GetMdx. ExecuteQuery runs
' only when a branch produced a non-empty MDX string. Any early exit leaves the query as it was.
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Other Declarations "

    ''' <summary>
    ''' MyObject holds the target filter for the remove and edit operations. The add operations
    ''' ignore it, but it must still be non-Nothing.
    ''' </summary>
    Private Sub DoAxisFunctionOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)

        Dim MyString As String

        ' This guard applies to every operation, so an add called with Nothing does nothing.
        If MyObject Is Nothing Then Exit Sub

        ' An empty string means no query should run. An operation not handled below leaves it
        ' empty.
        MyString = String.Empty

        Select Case MyOperation
            Case PivotTableOperations.AddRowFilterFunction
                ' An add always inserts a TopCount function. If GetParserFunction returns Nothing,
                ' the method stops without changing the axis.
                Dim pRowFunctionfilter As ParserFunction = GetParserFunction("TopCount")
                If pRowFunctionfilter Is Nothing Then Exit Sub
                ' The cast throws InvalidCastException if Filters is not a List(Of
                ' ParserFunction).
                CType(Me.QueryBuilder.RowAxis.Filters, List(Of ParserFunction)).Add(pRowFunctionfilter)
                ' The axis must be rebuilt before GetMdx, or the MDX will not include the changed
                ' filter list.
                Me.QueryBuilder.RowAxis.Rebuild(PivotAxisIndex.Rows, False)
                MyString = DirectCast(Me.QueryBuilder.GetMdx(), String)

            Case PivotTableOperations.RemoveRowFilterFunction
                ' This is an exact type match, so a type derived from ParserFunction is rejected.
                If MyObject.GetType IsNot GetType(ParserFunction) Then Exit Sub
                Dim pRemoveRowFilter As ParserFunction = CType(MyObject, ParserFunction)
                ' Remove compares with Equals. If no match is found the list stays the same, but
                ' the axis is still rebuilt and the query run again.
                CType(Me.QueryBuilder.RowAxis.Filters, List(Of ParserFunction)).Remove(pRemoveRowFilter)
                Me.QueryBuilder.RowAxis.Rebuild(PivotAxisIndex.Rows, False)
                MyString = DirectCast(Me.QueryBuilder.GetMdx(), String)

            Case PivotTableOperations.EditRowFunctionFilter
                If MyObject.GetType IsNot GetType(ParserFunction) Then Exit Sub
                Dim FilterPivotFunction As ParserFunction = CType(MyObject, ParserFunction)
                Dim SicTime As Boolean = False
                Dim FilterInsertForm As New Source.FormFunctions(CType(Me.Cube, Global.Cydalio.Connectors.Olap.Cube), FilterPivotFunction, CurrentOlapClient)
                Try
                    FilterInsertForm.SetMdxQuery(MdxQuery)
                    FilterInsertForm.ShowDialog(Me)
                    ' SicTime carries the dialog result past the Finally block. It is set only
                    ' when RunDataFieldSqlWizard is True.
                    If FilterInsertForm.RunDataFieldSqlWizard Then
                        SicTime = True
                        FilterPivotFunction = CType(FilterInsertForm.Function, ParserFunction)
                    End If
                Finally
                    ' Disposing in Finally releases the dialog even if ShowDialog or SetMdxQuery
                    ' throws.
                    If Not (FilterInsertForm Is Nothing) Then FilterInsertForm.Dispose()
                End Try

                ' If the dialog is dismissed without the wizard flag, the method skips the rebuild
                ' and the query.
                If Not SicTime Then Exit Sub

                Me.QueryBuilder.RowAxis.Rebuild(PivotAxisIndex.Rows, False)
                MyString = DirectCast(Me.QueryBuilder.GetMdx(), String)

            ' The column branches mirror the row branches, using ColumnAxis and
            ' PivotAxisIndex.Columns.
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

        ' The False argument is passed to ExecuteQuery for every operation handled here.
        If Not String.IsNullOrEmpty(MyString) Then
            ExecuteQuery(MyString, False)
        End If
    End Sub
#End Region

End Class
