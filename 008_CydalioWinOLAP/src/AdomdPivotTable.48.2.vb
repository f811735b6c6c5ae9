' Applies a PivotQuery to the pivot table. OLAP-mode queries are passed to ParseOlapQuery. Other
' queries are parsed in a fixed order: cubes, dimensions, hierarchies, levels, members, measures
' and filters, then ParseFlatQuery, with sorting and formatting only if that succeeds. The
' resulting row, column and filter collections are fed into a new ParserBuilder, and the query's
' MDX text may be loaded as the table's PivotData. PropertyChanging is raised before the work and
' PropertyChanged in Finally, so listeners get both even on early return or error.
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

    ''' <summary>
    ''' Returns True when ParseFlatQuery succeeds or when the query's MDX alone yields usable
    ''' PivotData, and False otherwise.
    ''' </summary>
    Private Function ParseQuery(ByVal MyPivotQuery As Cydalio.Solutions.PivotQuery) As Boolean

        If MyPivotQuery.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.OlapQuery Then
            Return ParseOlapQuery(MyPivotQuery)

        Else
            Dim ProceedAffectData As Boolean = False
            Me.OnPropertyChanged(Me, PivotTableEvents.PropertyChanging, Nothing)

            Try

                Dim Rows As Boolean
                Dim Cols As Boolean
                ' These early returns give False, and the Finally block still raises
                ' PropertyChanged.
                If Me.Cube Is Nothing Then
                    Return ProceedAffectData
                End If

                If Me.Cube.DimensionList Is Nothing Then
                    Return ProceedAffectData
                End If

                If Me.Cube.DimensionList.Count <= 0 Then
                    Return ProceedAffectData
                End If

                Dim RowAxis As String

                Dim ColAxis As String

                Dim RowsData As Cydalio.Olap.Data.PivotData
                Dim ColsData As Cydalio.Olap.Data.PivotData

                ' Each call builds a new ParserBuilder over the current cube, replacing any
                ' earlier one before the steps below fill the table's collections.
                mvarParserBuilder = New Cydalio.OlapParser.ParserBuilder(CType(Me.Cube, Cydalio.Connectors.Olap.Cube))

                ParseQueryCubes(MyPivotQuery)
                ParseQueryDimensions(MyPivotQuery)
                ParseQueryHierarchies(MyPivotQuery)
                ParseQueryLevels(MyPivotQuery)
                ParseQueryMembers(MyPivotQuery)
                ParseQueryMeasures(MyPivotQuery)
                ParseQueryFilters(MyPivotQuery)

                ProceedAffectData = ParseFlatQuery(MyPivotQuery)
                If ProceedAffectData Then
                    ParseQuerySorting(MyPivotQuery)
                    ParseQueryFormatting(MyPivotQuery)
                End If

                ' The builder receives the collections only when fields exist, and the refresh
                ' notification fires only if refresh is enabled.
                If Me.Fields.Count > 0 Then
                    If Not mvarParserBuilder Is Nothing Then
                        mvarParserBuilder.RowParser.AddHierarchies(Me.RowHierarchies)
                        mvarParserBuilder.RowParser.AddLevels(Me.RowLevels)
                        mvarParserBuilder.RowParser.AddMembers(Me.RowMembers)
                        mvarParserBuilder.ColumnParser.AddHierarchies(Me.ColumnHierarchies)
                        mvarParserBuilder.ColumnParser.AddLevels(Me.ColumnLevels)
                        mvarParserBuilder.ColumnParser.AddMembers(Me.ColumnMembers)
                        mvarParserBuilder.AddFilters(Me.FilterMembers)

                        If Me.IsRefreshEnabled Then
                            OnInsertPropertyChanged(False)
                        End If
                    End If
                End If

                If ProceedAffectData Then
                    ' If the query's MDX differs from the builder's generated MDX, the query text
                    ' is loaded instead. It is kept only if it has items, an axis query and a cube
                    ' name; otherwise the existing mvarPivotData stays.
                    If Not String.Equals(MyPivotQuery.MdxQuery, mvarParserBuilder.MdxQuery) Then
                        ColAxis = MyPivotQuery.MdxQuery
                        ColsData = New Cydalio.Olap.Data.PivotData(CType(Me.Cube, Cydalio.Connectors.Olap.Cube), ColAxis, False)

                        Cols = False
                        Cols = ColsData.Items.Count > 0
                        Cols = Cols AndAlso Not String.IsNullOrEmpty(ColsData.AxisQuery)
                        Cols = Cols AndAlso Not String.IsNullOrEmpty(ColsData.CubeName)

                        If Cols Then
                            mvarPivotData = ColsData
                        End If
                    End If
                Else
                    ' After a failed flat parse, an empty MDX string skips loading. Valid data
                    ' returns True at once.
                    RowAxis = MyPivotQuery.MdxQuery
                    If Not String.IsNullOrEmpty(RowAxis) Then
                        RowsData = New Cydalio.Olap.Data.PivotData(CType(Me.Cube, Cydalio.Connectors.Olap.Cube), RowAxis, False)

                        Rows = False
                        Rows = RowsData.Items.Count > 0
                        Rows = Rows AndAlso Not String.IsNullOrEmpty(RowsData.AxisQuery)
                        Rows = Rows AndAlso Not String.IsNullOrEmpty(RowsData.CubeName)

                        If Rows Then
                            mvarPivotData = RowsData
                            Return True
                        End If
                    End If
                End If

            Catch ex As Exception
                ' Any exception becomes a False result instead of propagating.
                ProceedAffectData = False
            Finally
                Me.OnPropertyChanged(Me, PivotTableEvents.PropertyChanged, Nothing)
            End Try

            Return ProceedAffectData
        End If

    End Function


End Class
