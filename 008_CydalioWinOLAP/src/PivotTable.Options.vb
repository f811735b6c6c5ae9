' Builds the table's pivot data from a pivot query, then raises QueryChanged and, in create mode,
' parses the query's options.
Imports Cydalio.Resources
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable

    Inherits PivotTable


    Private Function ParseQuery(MyPivotQuery As Solutions.PivotQuery) As Boolean

        Dim Res As Boolean
        Dim PivotQueryString As String
        Dim drillThrough As Boolean

        Try

            ' The builder is created once per table, while drill depth and sort level are
            ' reapplied on every call.
            If mvarParserBuilder Is Nothing Then
                mvarParserBuilder = New Cydalio.OlapParser.ParserBuilder(DirectCast(Cube, Connectors.Olap.Cube))
            End If

            mvarParserBuilder.DrillDepth = Options.DrillDepth
            mvarParserBuilder.SortLevel = Options.SortLevel

            drillThrough = False

            Res = ParseMDXQuery(MyPivotQuery)

            If Res = False Then

                Exit Function

            End If

            ' When the cache has entries, a measures-only data set is made and both the event and
            ' ParseOptions are skipped.
            If CacheCount > 0 Then
                mvarPivotData = New PivotData(DirectCast(Cube, Connectors.Olap.Cube), "{[Measures]}", False)
                Return Res
            End If

            PivotQueryString = mvarParserBuilder.Build

            mvarPivotData = New PivotData(DirectCast(Cube, Connectors.Olap.Cube), PivotQueryString, drillThrough)

        Catch ex As Exception

            ' Any failure returns False before the event is raised.
            Res = False
            Return Res

        End Try

        OnPropertyChanged(Me, PivotTableEvents.QueryChanged, Nothing)
        ' In create mode, the result of ParseOptions becomes the function's result.
        If MyPivotQuery.UsageMode = Solutions.QueryUsageMode.Create Then
            Res = ParseOptions(MyPivotQuery)
        End If

        Return Res

    End Function

End Class
