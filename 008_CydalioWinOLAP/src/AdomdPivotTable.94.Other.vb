' Rebuilds every layout in mvarLayouts for a show mode (OnShowAs) or tears the mode down
' (OnRemoveAs). Both methods first remove each layout's fields and note whether its grid has no
' columns. OnShowAs then adds one field for each cube dimension that has a HierarchyUsage.
' OnRemoveAs instead strips field-bound grid columns or rows, or measure columns, depending on the
' mode. When the grid had no columns, each remaining field is collapsed and then expanded.
Imports Cydalio.Common
Imports Cydalio.Olap
Imports Cydalio.Olap.Adomd
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' All layouts are updated in one pass before any of them is rebuilt, so every layout is
    ''' current before fields start being removed in the second pass.
    ''' </summary>
    Protected Overrides Sub OnShowAs(ByVal MyMode As PivotShowMode)
        Dim I, J, K As Integer
        For I = 0 To mvarLayouts.Count - 1
            CType(mvarLayouts.Item(I), PivotLayout).Update()
        Next

        For I = 0 To mvarLayouts.Count - 1

            Dim NeedToUpdateLayout As Boolean
            With CType(mvarLayouts.Item(I), PivotLayout)
                ' Walking from the last index down keeps the indices still to be visited valid if
                ' a removal shortens FieldLayouts.
                For J = .FieldLayouts.Count - 1 To 0 Step -1
                    RemoveField(.FieldLayouts.Item(J))
                Next

                ' This is read after the fields are removed. For example, a grid left with 0
                ' columns sets it to True, and the re-added fields are then collapsed and expanded
                ' at the end of the loop.
                NeedToUpdateLayout = (.Grid.Cols.Count <= 0)

                Dim MyFieldLayout As FieldLayout

                Dim MasterLayout As PivotLayout
                ' The eight column and row modes share one body: add a field for each cube
                ' dimension whose HierarchyUsage is set, and skip dimensions where it is Nothing.
                ' The value and multi-measure modes further down add nothing, so their layouts
                ' keep no fields after the removal above.
                Select Case MyMode
                    Case PivotShowMode.ShowColumsOnPage

                        For J = 0 To .CubeDef.Dimensions.Count - 1

                            If .CubeDef.Dimensions.Item(J).HierarchyUsage IsNot Nothing Then

                                MyFieldLayout = .AddField(.CubeDef.Dimensions.Item(J).HierarchyUsage)

                            End If
                        Next

                    Case PivotShowMode.ShowColumsonRow

                        For J = 0 To .CubeDef.Dimensions.Count - 1
                            If .CubeDef.Dimensions.Item(J).HierarchyUsage IsNot Nothing Then
                                MyFieldLayout = .AddField(.CubeDef.Dimensions.Item(J).HierarchyUsage)
                            End If
                        Next

                    Case PivotShowMode.ShowColumsOnColum

                        For J = 0 To .CubeDef.Dimensions.Count - 1
                            If .CubeDef.Dimensions.Item(J).HierarchyUsage IsNot Nothing Then
                                MyFieldLayout = .AddField(.CubeDef.Dimensions.Item(J).HierarchyUsage)

                            End If
                        Next

                    Case PivotShowMode.ShowColumsOnLayout

                        For J = 0 To .CubeDef.Dimensions.Count - 1
                            If .CubeDef.Dimensions.Item(J).HierarchyUsage IsNot Nothing Then
                                MyFieldLayout = .AddField(.CubeDef.Dimensions.Item(J).HierarchyUsage)
                            End If
                        Next

                    Case PivotShowMode.ShowRowsOnPage

                        For J = 0 To .CubeDef.Dimensions.Count - 1
                            If .CubeDef.Dimensions.Item(J).HierarchyUsage IsNot Nothing Then
                                MyFieldLayout = .AddField(.CubeDef.Dimensions.Item(J).HierarchyUsage)
                            End If
                        Next

                    Case PivotShowMode.ShowRowsOnRow

                        For J = 0 To .CubeDef.Dimensions.Count - 1
                            If .CubeDef.Dimensions.Item(J).HierarchyUsage IsNot Nothing Then
                                MyFieldLayout = .AddField(.CubeDef.Dimensions.Item(J).HierarchyUsage)
                            End If
                        Next

                    Case PivotShowMode.ShowRowsOnColumns

                        For J = 0 To .CubeDef.Dimensions.Count - 1
                            If .CubeDef.Dimensions.Item(J).HierarchyUsage IsNot Nothing Then
                                MyFieldLayout = .AddField(.CubeDef.Dimensions.Item(J).HierarchyUsage)
                            End If
                        Next

                    Case PivotShowMode.ShowRowsOnLayout

                        For J = 0 To .CubeDef.Dimensions.Count - 1
                            If .CubeDef.Dimensions.Item(J).HierarchyUsage IsNot Nothing Then
                                MyFieldLayout = .AddField(.CubeDef.Dimensions.Item(J).HierarchyUsage)
                            End If
                        Next

                    Case PivotShowMode.ShowValuesOnRows

                    Case PivotShowMode.ShowValuesOnColums

                    Case PivotShowMode.ShowValuesonLayout

                    Case PivotShowMode.ShowOnPage ' MULTI MEASURE

                    Case PivotShowMode.ShowOnRow ' MULTI MEASURE

                    Case PivotShowMode.ShowOnColumns ' MULTI MEASURE

                    Case PivotShowMode.ShowOnLayout

                    Case PivotShowMode.ShowAsRows

                    Case PivotShowMode.ShowAsColumn

                End Select
                If NeedToUpdateLayout Then
                    ' Reading this requires the cube to have at least one field with at least one
                    ' layout entry, otherwise the indexer fails before any field is collapsed.
                    MasterLayout = .CubeDef.CubeFields.Item(0).LayoutInformations.Item(0)

                    For K = 0 To .FieldLayouts.Count - 1
                        With .FieldLayouts.Item(K)
                            ' Collapse comes before Expand for each field, and this runs only when
                            ' the grid had no columns before the fields were re-added.
                            .Collapse()
                            .Expand()
                        End With
                    Next

                End If

            End With
        Next
        ' Set once every layout has been processed, including modes that added no fields.
        mvarIsDrawn = True
    End Sub
    ''' <summary>
    ''' Performs the necessary operation to hide the given measure(s) layout
    ''' </summary>
    ''' <param name="MyMode">specifies on what the measure(s) will be removed</param>
    Protected Overrides Sub OnRemoveAs(ByVal MyMode As PivotShowMode)
        Dim I, J, K As Integer
        For I = 0 To mvarLayouts.Count - 1
            With CType(mvarLayouts.Item(I), PivotLayout)

                ' Same downward walk as in OnShowAs, so the remaining indices stay valid if a
                ' removal shortens FieldLayouts.
                For J = .FieldLayouts.Count - 1 To 0 Step -1
                    RemoveField(.FieldLayouts.Item(J))
                Next
                ' This uses = 0 where OnShowAs uses <= 0; for a column count the outcome is the
                ' same.
                Dim NeedToUpdateLayout As Boolean = (.Grid.Cols.Count = 0)

                ' Column modes test IsMeasureGroupInColumn and row modes test IsMeasureGroupInRow.
                ' When the test is true, grid columns or rows that carry a FieldLayout are
                ' removed. Otherwise RemoveField is called for each field layout. Every one of
                ' these cases ends with DestroyAggregates.
                Select Case MyMode
                    Case PivotShowMode.ShowColumsOnPage

                        If IsMeasureGroupInColumn(.CubeDef) Then
                            ' Columns are walked from the end so that removing one does not shift
                            ' the ones still to be visited. Every column is cast to
                            ' FieldLayoutColumn, so each grid column must be of that type.
                            ' Alignment and merging are set before the check, so the columns that
                            ' stay keep those settings.
                            For J = .Grid.Cols.Count - 1 To 0 Step -1
                                .Grid.Cols(J).TextAlign = Win.TextAlign.LeftCenter
                                .Grid.Cols(J).AllowMerging = True
                                If CType(.Grid.Cols(J), FieldLayoutColumn).FieldLayout IsNot Nothing Then .Grid.Cols.Remove(.Grid.Cols(J))
                            Next
                        Else
                            For J = 0 To .FieldLayouts.Count - 1
                                RemoveField(.FieldLayouts(J))
                            Next
                        End If
                        ' This sweep runs after either branch and removes any field-bound columns
                        ' that are still present.
                        For J = .Grid.Cols.Count - 1 To 0 Step -1
                            If CType(.Grid.Cols(J), FieldLayoutColumn).FieldLayout IsNot Nothing Then .Grid.Cols.Remove(.Grid.Cols(J))
                        Next
                        .DestroyAggregates()


                    Case PivotShowMode.ShowColumsonRow
                        ' This mode walks rows instead of columns, so every grid row must be a
                        ' FieldLayoutRow for the cast to succeed.
                        If IsMeasureGroupInColumn(.CubeDef) Then
                            For J = .Grid.Rows.Count - 1 To 0 Step -1
                                If CType(.Grid.Rows(J), FieldLayoutRow).FieldLayout IsNot Nothing Then .Grid.Rows.Remove(.Grid.Rows(J))
                            Next

                        Else
                            For J = 0 To .FieldLayouts.Count - 1
                                RemoveField(.FieldLayouts(J))
                            Next
                        End If
                        .DestroyAggregates()

                    Case PivotShowMode.ShowColumsOnColum

                        If IsMeasureGroupInColumn(.CubeDef) Then
                            For J = .Grid.Cols.Count - 1 To 0 Step -1
                                .Grid.Cols(J).TextAlign = Win.TextAlign.LeftCenter
                                .Grid.Cols(J).AllowMerging = True
                                If CType(.Grid.Cols(J), FieldLayoutColumn).FieldLayout IsNot Nothing Then .Grid.Cols.Remove(.Grid.Cols(J))

                            Next

                        Else
                            For J = 0 To .FieldLayouts.Count - 1
                                RemoveField(.FieldLayouts(J))
                            Next
                        End If
                        .DestroyAggregates()

                    Case PivotShowMode.ShowColumsOnLayout
                        ' Unlike the other column sweeps, this one sets left-centre alignment but
                        ' does not turn on merging.
                        If IsMeasureGroupInColumn(.CubeDef) Then
                            For J = .Grid.Cols.Count - 1 To 0 Step -1
                                .Grid.Cols(J).TextAlign = Win.TextAlign.LeftCenter
                                If CType(.Grid.Cols(J), FieldLayoutColumn).FieldLayout IsNot Nothing Then .Grid.Cols.Remove(.Grid.Cols(J))

                            Next
                        Else
                            For J = 0 To .FieldLayouts.Count - 1
                                RemoveField(.FieldLayouts(J))
                            Next
                        End If
                        .DestroyAggregates()

                    Case PivotShowMode.ShowRowsOnPage
                        ' The row modes test whether the measure group lies in rows. Their sweeps
                        ' remove field-bound rows, except ShowRowsOnColumns, which removes
                        ' columns.
                        If IsMeasureGroupInRow(.CubeDef) Then
                            For J = .Grid.Rows.Count - 1 To 0 Step -1
                                If CType(.Grid.Rows(J), FieldLayoutRow).FieldLayout IsNot Nothing Then .Grid.Rows.Remove(.Grid.Rows(J))
                            Next
                        Else
                            For J = 0 To .FieldLayouts.Count - 1
                                RemoveField(.FieldLayouts(J))
                            Next
                        End If
                        .DestroyAggregates()


                    Case PivotShowMode.ShowRowsOnRow

                        If IsMeasureGroupInRow(.CubeDef) Then
                            For J = .Grid.Rows.Count - 1 To 0 Step -1
                                If CType(.Grid.Rows(J), FieldLayoutRow).FieldLayout IsNot Nothing Then .Grid.Rows.Remove(.Grid.Rows(J))

                            Next
                        Else
                            For J = 0 To .FieldLayouts.Count - 1
                                RemoveField(.FieldLayouts(J))
                            Next
                        End If
                        .DestroyAggregates()

                    Case PivotShowMode.ShowRowsOnColumns
                        If IsMeasureGroupInRow(.CubeDef) Then
                            For J = .Grid.Cols.Count - 1 To 0 Step -1
                                .Grid.Cols(J).TextAlign = Win.TextAlign.LeftCenter
                                .Grid.Cols(J).AllowMerging = True
                                If CType(.Grid.Cols(J), FieldLayoutColumn).FieldLayout IsNot Nothing Then .Grid.Cols.Remove(.Grid.Cols(J))
                            Next
                        Else
                            For J = 0 To .FieldLayouts.Count - 1
                                RemoveField(.FieldLayouts(J))
                            Next
                        End If
                        .DestroyAggregates()

                    Case PivotShowMode.ShowRowsOnLayout
                        If IsMeasureGroupInRow(.CubeDef) Then
                            For J = .Grid.Rows.Count - 1 To 0 Step -1
                                If CType(.Grid.Rows(J), FieldLayoutRow).FieldLayout IsNot Nothing Then .Grid.Rows.Remove(.Grid.Rows(J))

                            Next
                        Else
                            For J = 0 To .FieldLayouts.Count - 1
                                RemoveField(.FieldLayouts(J))
                            Next
                        End If
                        .DestroyAggregates()

                    Case PivotShowMode.ShowValuesOnRows

                    Case PivotShowMode.ShowValuesOnColums

                        ' Nothing is removed for this mode. Only the fixed-cell alignment of the
                        ' column at VisibleDaMemberStartColumn is centred again.
                        .Grid.Cols(.VisibleDaMemberStartColumn).TextAlignFixed = Win.TextAlignFixed.CenterCenter

                    Case PivotShowMode.ShowValuesonLayout

                    ' The four multi-measure modes remove every column from
                    ' VisibleDaMemberStartColumn to the end. For example, with 10 columns and a
                    ' start of 4, RemoveRange(4, 6) drops columns 4 to 9; a start equal to the
                    ' count removes 0 columns.
                    Case PivotShowMode.ShowOnPage
                        'REMOVE MULTI MEASURE
                        .Grid.Cols.RemoveRange(.VisibleDaMemberStartColumn, .Grid.Cols.Count - .VisibleDaMemberStartColumn)


                    Case PivotShowMode.ShowOnRow
                        'REMOVE MULTI MEASURE
                        .Grid.Cols.RemoveRange(.VisibleDaMemberStartColumn, .Grid.Cols.Count - .VisibleDaMemberStartColumn)

                    Case PivotShowMode.ShowOnColumns ' MULTI MEASURE
                        'REMOVE MULTI MEASURE
                        .Grid.Cols.RemoveRange(.VisibleDaMemberStartColumn, .Grid.Cols.Count - .VisibleDaMemberStartColumn)

                    Case PivotShowMode.ShowOnLayout ' MULTI MEASURE
                        'REMOVE MULTI MEASURE
                        .Grid.Cols.RemoveRange(.VisibleDaMemberStartColumn, .Grid.Cols.Count - .VisibleDaMemberStartColumn)

                    Case PivotShowMode.ShowAsRows
                        ' Delegates to ShowAsRows with the same mode. ShowAsColumn,
                        ' ShowPercentShowAsRows, ShowValuesOnRows and ShowValuesonLayout change
                        ' nothing here.
                        ShowAsRows(.CubeDef, PivotShowMode.ShowAsRows)


                    Case PivotShowMode.ShowAsColumn

                    Case PivotShowMode.ShowPercentShowAsRows

                End Select
                ' Same as in OnShowAs: when the grid had no columns, each remaining field is
                ' collapsed and then expanded.
                If NeedToUpdateLayout Then
                    For K = 0 To .FieldLayouts.Count - 1
                        With .FieldLayouts.Item(K)

                            .Collapse()
                            .Expand()
                        End With
                    Next
                End If
            End With
        Next
    End Sub

End Class
