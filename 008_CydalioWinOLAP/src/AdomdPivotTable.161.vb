' Applies the user's function edits to the pivot table's row and column axes and re-runs the
' resulting query. Each operation changes the shared ParserBuilder by adding, removing or editing
' a ParserFunction, either on a whole axis or on one hierarchy within an axis. It then refreshes
' that axis, turns the builder into query text with ToString and passes the text to ExecuteQuery.
' Edits that need input go through a modal FormFunctions dialog. A cancelled dialog, a missing
' function or an argument of the wrong type ends the call before any query runs.
Imports Cydalio.Common.Windows
Imports Cydalio.Common.Windows.CommonDialogs

Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Data.Xml
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable


#Region " Functions & Calculated Members & Named Sets "

    ''' <summary>
    ''' Dispatches on MyOperation for axis-level functions. Source is filled only by a case that
    ''' finishes, so an operation this Select does not handle falls through with an empty Source and
    ''' nothing is executed.
    ''' </summary>
    Private Sub DoAxisFunctionOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)

        Dim Source As String

        If MyObject Is Nothing Then Exit Sub
        ' Empty Source acts as the "nothing changed" signal checked at the end of the method.
        Source = String.Empty

        Select Case MyOperation

            Case PivotTableOperations.AddRowsTopCountFunction
                'Find the topcount function if any.
                Dim TopCount As ParserFunction = GetParserFunction("TopCount")
                ' When no TopCount function is found, the call stops here, so the axis and the
                ' query stay unchanged.
                If TopCount Is Nothing Then Exit Sub
                ParserBuilder.Rows.Functions.Add(TopCount)
                ' The axis must be refreshed after changing its Functions collection and before
                ' ToString, so the generated text reflects the change.
                ParserBuilder.Rows.Refresh(PivotAxisIndex.RowAxis, False)
                Source = ParserBuilder.ToString

            Case PivotTableOperations.RemoveRowsCustomFunctions

                ' GetType comparison is an exact match, so an object of a type derived from
                ' ParserFunction is rejected here as well as any unrelated object.
                If MyObject.GetType IsNot GetType(ParserFunction) Then Exit Sub
                Dim MyFunction As ParserFunction = DirectCast(MyObject, ParserFunction)
                ParserBuilder.Rows.Functions.Remove(MyFunction)
                ParserBuilder.Rows.Refresh(PivotAxisIndex.RowAxis, False)
                Source = ParserBuilder.ToString

            Case PivotTableOperations.AddRowsCustomFunctions

                If MyObject.GetType IsNot GetType(ParserFunction) Then Exit Sub
                Dim IsChanged As Boolean
                Dim CurrentFunction As ParserFunction = DirectCast(MyObject, ParserFunction)
                IsChanged = False
                ' The dialog is given the current function and the table's ExcludeEmptyCells
                ' setting, and runs modally over the pivot table. Using disposes it even if it is
                ' closed without OK.
                Using ct As New FormFunctions(Cube, CurrentFunction, Me.ExcludeEmptyCells)
                    ct.Font = Me.Font
                    ct.ShowDialog(Me)
                    If ct.IsOk Then
                        IsChanged = True
                        CurrentFunction = ct.CurrentFunction
                    End If
                End Using
                ' Closing the dialog without OK leaves IsChanged False, so no refresh or query
                ' follows.
                If Not IsChanged Then Exit Sub
                ParserBuilder.Rows.Refresh(PivotAxisIndex.RowAxis, False)
                Source = ParserBuilder.ToString

            Case PivotTableOperations.AddColumnsTopCountFunction
                'Find the topcount function if any.
                Dim TopCount As ParserFunction = GetParserFunction("TopCount")
                If TopCount Is Nothing Then Exit Sub
                ParserBuilder.Columns.Functions.Add(TopCount)
                ParserBuilder.Columns.Refresh(PivotAxisIndex.ColumnAxis, False)
                Source = ParserBuilder.ToString

            Case PivotTableOperations.RemoveColumnsCustomFunctions

                If MyObject.GetType IsNot GetType(ParserFunction) Then Exit Sub
                Dim MyFunction As ParserFunction = DirectCast(MyObject, ParserFunction)
                ParserBuilder.Columns.Functions.Remove(MyFunction)
                ParserBuilder.Columns.Refresh(PivotAxisIndex.ColumnAxis, False)
                Source = ParserBuilder.ToString

            Case PivotTableOperations.AddColumnsCustomFunctions

                If MyObject.GetType IsNot GetType(ParserFunction) Then Exit Sub
                Dim CurrentFunction As ParserFunction = DirectCast(MyObject, ParserFunction)
                Dim IsChanged As Boolean = False
                Using ct As New FormFunctions(Cube, CurrentFunction, Me.ExcludeEmptyCells)
                    ct.Font = Me.Font
                    ct.ShowDialog(Me)
                    If ct.IsOk Then
                        IsChanged = True
                        CurrentFunction = ct.CurrentFunction
                    End If
                End Using
                If Not IsChanged Then Exit Sub
                ParserBuilder.Columns.Refresh(PivotAxisIndex.ColumnAxis, False)
                Source = ParserBuilder.ToString

        End Select

        ' Runs the rebuilt query only when some case produced text.
        If Not Source.IsBlank Then ExecuteQuery(Source, False)

    End Sub

    ''' <summary>
    ''' Attaches a new, user-built function to a single hierarchy already placed on the row or
    ''' column axis, then requeries.
    ''' </summary>
    Private Sub DoHierarchyFunctionOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)

        Dim MyHierarchy As Hierarchy
        Dim CurrentFunction As ParserFunction
        Dim ax As PivotAxisIndex
        Dim Source As String
        Dim LevelHierarchy As ParserHierarchy

        If MyObject Is Nothing Then Exit Sub
        If MyObject.GetType IsNot GetType(Hierarchy) Then Exit Sub

        MyHierarchy = DirectCast(MyObject, Hierarchy)
        ' Hierarchies on the page axis get no function, so the method returns before any dialog is
        ' shown.
        ax = GetTableAxisIndex(MyHierarchy)

        If ax = PivotAxisIndex.PageAxis Then Exit Sub

        CurrentFunction = Nothing
        ' The dialog opens with no starting function, so the user defines a new one from scratch.
        Using ct As New FormFunctions(Cube, Me.ExcludeEmptyCells, Nothing, String.Empty, "", "")
            ct.Font = Me.Font
            ct.ShowDialog(Me)
            If ct.IsOk Then
                CurrentFunction = ct.CurrentFunction
            End If
        End Using

        If CurrentFunction Is Nothing Then Exit Sub

        LevelHierarchy = Nothing
        Source = String.Empty

        Select Case ax

            Case PivotAxisIndex.ColumnAxis

                ' Looks up the hierarchy by UniqueName. If the column axis does not hold it,
                ' Source stays empty and no query is run.
                LevelHierarchy = ParserBuilder.Columns.Hierarchies.Item(MyHierarchy.UniqueName)
                If LevelHierarchy IsNot Nothing Then
                    LevelHierarchy.Functions.Add(CurrentFunction)
                    ParserBuilder.Columns.Refresh(ax, False)
                    Source = mvarParserBuilder.ToString
                End If

            Case PivotAxisIndex.RowAxis

                ' Same lookup on the row axis, with the same silent exit when nothing matches.
                LevelHierarchy = ParserBuilder.Rows.Hierarchies.Item(MyHierarchy.UniqueName)
                If LevelHierarchy IsNot Nothing Then
                    LevelHierarchy.Functions.Add(CurrentFunction)
                    ParserBuilder.Rows.Refresh(ax, False)
                    Source = mvarParserBuilder.ToString
                End If

        End Select

        If Not Source.IsBlank Then ExecuteQuery(Source, False)

    End Sub

#End Region


End Class
