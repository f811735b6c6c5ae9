' Looks up a pivot level by its unique name on the column axis, PivotAxes(0), or the row axis,
' PivotAxes(1), and can create it from the cube's level definition when it is not found. The
' search walks each hierarchy's level collection on the chosen axis. The add path resolves the
' level through mvarCube, reuses or creates the owning pivot hierarchy on that axis, appends the
' level, and lets the hierarchy reorder its levels.
Imports Cydalio.Connectors.Olap

Namespace Olap.Data

Partial Public Class PivotData
    Implements IPivotData

    ''' <summary>
    ''' The axis decides where to search and where a new level goes, and AxisIndexUndefined tries
    ''' columns and then rows. With MyAddLevel False the method only searches.
    ''' </summary>
    Public Function GetPivotLevel(ByVal MyUniqueName As String, _
                                  Optional ByVal MyPivotAxis As PivotAxisIndex = PivotAxisIndex.AxisIndexUndefined, _
                                  Optional ByVal MyAddLevel As Boolean = True) As PivotLevel
        Dim wColumn As PivotHierarchy
        Dim wColumnLevel As PivotLevel
        Dim wCubeColumnLevel As Level
        Dim wRow As PivotHierarchy
        Dim wRowLevel As PivotLevel
        Dim wCubeRowLevel As Level
        Dim wNewColumn As PivotHierarchy
        Dim wNewColumnLevel As PivotLevel
        Dim wCubeNewColumnLevel As Level
        Dim wNewRow As PivotHierarchy
        Dim wNewRowLevel As PivotLevel
        Dim wCubeNewRowLevel As Level
        Dim wHierarchy As Hierarchy

        ' Without a cube no level can be resolved, so every axis returns Nothing.
        If mvarCube Is Nothing Then Return Nothing

        If MyPivotAxis = PivotAxisIndex.AxisIndexColumn Then
            ' An axis that exists but holds no hierarchies is skipped, so no level is ever added
            ' to an empty axis.
            If PivotAxes.Count > 0 AndAlso PivotAxes(0).PivotHierarchies.Count > 0 Then
                wColumnLevel = Nothing
                wColumn = Nothing
                For Each wColumn In PivotAxes(0).PivotHierarchies
                    If wColumn.PivotLevels.Count > 0 Then
                        ' A hierarchy with no levels is not queried. The variable keeps Nothing
                        ' from earlier hierarchies, because any hit returns at once.
                        wColumnLevel = wColumn.PivotLevels.Item(MyUniqueName)
                    End If
                    If wColumnLevel IsNot Nothing Then Return wColumnLevel
                Next

                ' After the loop the level is always Nothing here, so only MyAddLevel decides
                ' whether to add.
                If wColumnLevel Is Nothing AndAlso MyAddLevel Then
                    ' If the cube does not know the name, nothing is added and this branch ends
                    ' without a result.
                    wCubeColumnLevel = mvarCube.LevelFromUniqueName(MyUniqueName)
                    If wCubeColumnLevel IsNot Nothing Then
                        ' The owning hierarchy is matched by its unique name, so a second level of
                        ' the same hierarchy joins the existing entry instead of creating a
                        ' duplicate.
                        wColumn = PivotAxes(0).PivotHierarchies.Item(wCubeColumnLevel.Hierarchy.UniqueName)
                        If wColumn Is Nothing Then
                            wHierarchy = wCubeColumnLevel.Hierarchy
                            wColumn = New PivotHierarchy(wHierarchy, MyPivotAxis)
                            PivotAxes(0).PivotHierarchies.Add(wColumn)
                        End If
                        wColumnLevel = New PivotLevel(wCubeColumnLevel)
                        wColumn.PivotLevels.Add(wColumnLevel)
                        ' One level needs no ordering. With two or more, ArrangeLevels runs after
                        ' the append.
                        If wColumn.PivotLevels.Count > 1 Then wColumn.ArrangeLevels()
                        Return wColumnLevel
                    End If
                End If
            End If
        End If

        ' This is the column logic applied to PivotAxes(1), which requires at least two axes.
        If MyPivotAxis = PivotAxisIndex.AxisIndexRow Then
            If PivotAxes.Count > 1 AndAlso PivotAxes(1).PivotHierarchies.Count > 0 Then
                wRowLevel = Nothing
                wRow = Nothing
                For Each wRow In PivotAxes(1).PivotHierarchies
                    If wRow.PivotLevels.Count > 0 Then
                        wRowLevel = wRow.PivotLevels.Item(MyUniqueName)
                    End If
                    If wRowLevel IsNot Nothing Then Return wRowLevel
                Next

                If wRowLevel Is Nothing AndAlso MyAddLevel Then
                    wCubeRowLevel = mvarCube.LevelFromUniqueName(MyUniqueName)
                    If wCubeRowLevel IsNot Nothing Then
                        wRow = PivotAxes(1).PivotHierarchies.Item(wCubeRowLevel.Hierarchy.UniqueName)
                        If wRow Is Nothing Then
                            wHierarchy = wCubeRowLevel.Hierarchy
                            wRow = New PivotHierarchy(wHierarchy, MyPivotAxis)
                            PivotAxes(1).PivotHierarchies.Add(wRow)
                        End If
                        wRowLevel = New PivotLevel(wCubeRowLevel)
                        wRow.PivotLevels.Add(wRowLevel)
                        If wRow.PivotLevels.Count > 1 Then wRow.ArrangeLevels()
                        Return wRowLevel
                    End If
                End If
            End If
        End If

        ' Rows are reached only if the column axis is missing or empty, the cube lacks the name,
        ' or MyAddLevel is False. For example, with hierarchies on columns and adding allowed, a
        ' level already on rows is not found, and a new one is created on columns.
        If MyPivotAxis = PivotAxisIndex.AxisIndexUndefined Then
            If PivotAxes.Count > 0 AndAlso PivotAxes(0).PivotHierarchies.Count > 0 Then
                wNewColumnLevel = Nothing
                wNewColumn = Nothing
                For Each wNewColumn In PivotAxes(0).PivotHierarchies
                    If wNewColumn.PivotLevels.Count > 0 Then
                        wNewColumnLevel = wNewColumn.PivotLevels.Item(MyUniqueName)
                    End If
                    If wNewColumnLevel IsNot Nothing Then Return wNewColumnLevel
                Next

                If wNewColumnLevel Is Nothing AndAlso MyAddLevel Then
                    wCubeNewColumnLevel = mvarCube.LevelFromUniqueName(MyUniqueName)
                    If wCubeNewColumnLevel IsNot Nothing Then
                        wNewColumn = PivotAxes(0).PivotHierarchies.Item(wCubeNewColumnLevel.Hierarchy.UniqueName)
                        If wNewColumn Is Nothing Then
                            wHierarchy = wCubeNewColumnLevel.Hierarchy
                            ' The axis is set explicitly because MyPivotAxis holds Undefined in
                            ' this branch.
                            wNewColumn = New PivotHierarchy(wHierarchy, PivotAxisIndex.AxisIndexColumn)
                            PivotAxes(0).PivotHierarchies.Add(wNewColumn)
                        End If
                        wNewColumnLevel = New PivotLevel(wCubeNewColumnLevel)
                        wNewColumn.PivotLevels.Add(wNewColumnLevel)
                        If wNewColumn.PivotLevels.Count > 1 Then wNewColumn.ArrangeLevels()
                        Return wNewColumnLevel
                    End If
                End If
            End If

            If PivotAxes.Count > 1 AndAlso PivotAxes(1).PivotHierarchies.Count > 0 Then
                wNewRowLevel = Nothing
                wNewRow = Nothing
                For Each wNewRow In PivotAxes(1).PivotHierarchies
                    If wNewRow.PivotLevels.Count > 0 Then
                        wNewRowLevel = wNewRow.PivotLevels.Item(MyUniqueName)
                    End If
                    If wNewRowLevel IsNot Nothing Then Return wNewRowLevel
                Next

                If wNewRowLevel Is Nothing AndAlso MyAddLevel Then
                    wCubeNewRowLevel = mvarCube.LevelFromUniqueName(MyUniqueName)
                    If wCubeNewRowLevel IsNot Nothing Then
                        wNewRow = PivotAxes(1).PivotHierarchies.Item(wCubeNewRowLevel.Hierarchy.UniqueName)
                        If wNewRow Is Nothing Then
                            wHierarchy = wCubeNewRowLevel.Hierarchy
                            wNewRow = New PivotHierarchy(wHierarchy, PivotAxisIndex.AxisIndexRow)
                            PivotAxes(1).PivotHierarchies.Add(wNewRow)
                        End If
                        wNewRowLevel = New PivotLevel(wCubeNewRowLevel)
                        wNewRow.PivotLevels.Add(wNewRowLevel)
                        If wNewRow.PivotLevels.Count > 1 Then wNewRow.ArrangeLevels()
                        Return wNewRowLevel
                    End If
                End If
            End If
        End If

        ' Reached when MyPivotAxis matches none of the handled values, the target axis is missing
        ' or empty, the name is unknown to the cube, or adding is off and nothing matched.
        Return Nothing
    End Function

End Class

End Namespace
