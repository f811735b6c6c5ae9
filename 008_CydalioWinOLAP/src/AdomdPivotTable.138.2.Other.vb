' Lays out the grid, sets default header colours, builds the MDX query and reads the result with
' the row and column pivot members applied, and loops over a level's member properties. The layout
' and result steps rely on call order: fixed counts and pivot members are set before the query,
' and the grid is reset and drawn before it is sized.
Imports Cydalio.Olap.Data, Cydalio.Connectors.Olap
Imports C1.Win.C1FlexGrid
Partial Public Class AdomdPivotTable

    ''' <summary>
    ''' Formatting is reset and the static grid drawn before the counts are set. The row and column
    ''' pivots, exceptions and member properties are then laid over the sized grid.
    ''' </summary>
    Protected Sub PrepareGridLayout(ByVal rowCount As Integer, ByVal colCount As Integer)
        Me.ResetGridFormatting(rowCount, colCount)
        Me.DrawStaticGrid()
        ' Counts include the fixed header rows and columns. For example, colCount 5 with 1 fixed
        ' column gives 6 columns.
        Me.Grid.Cols.Count = colCount + Me.Grid.Cols.Fixed
        Me.Grid.Rows.Count = rowCount + Me.Grid.Rows.Fixed
        ' With one fixed row and rowCount 0, the grid is emptied completely, headers included.
        If (Me.Grid.Rows.Fixed = 1) And (Me.Grid.Rows.Count = 1) Then
            Me.Grid.Rows.Fixed = 0
            Me.Grid.Rows.Count = 0
            Me.Grid.Cols.Fixed = 0
            Me.Grid.Cols.Count = 0
        End If
        Me.PrepareRowPivot()
        Me.PrepareColPivot()
        Me.DisplayExceptions()
        Me.DisplayMemberProperties()
    End Sub
    Protected Sub PrepareTableStyleDefaults()
        Me.TableStyleNameHeader.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TableStyleNameHeader.WordWrap = False
        Me.TableStyleNameColHeader.BackColor = System.Drawing.Color.DarkGray
        Me.TableStyleNameRowHeader.BackColor = System.Drawing.Color.DarkGray
    End Sub
    Private Sub SetQueryAndGetResult()
        ' Fixed counts are refreshed before the pivot members are set and the query is built.
        Me.FixedColCount = Me.GetFixedColumnCount(True)
        Me.FixedRowCount = Me.GetFixedRowCount(True)
        If Me.IsRowPivotEnabled Then
            Dim pl As PivotLevel = Me.GetRowPivotLevel(Me.RowTokenId)
            ' Both pivots take the caption of Pivot.TopCount.Member, so when both are enabled the
            ' row and column pivot members get the same name.
            Me.RowPivotMemberName = Me.Pivot.TopCount.Member.Caption
            Me.Pivot.SetRowPivotMember(Me.RowPivotMemberName, pl.PivotHierarchy.Hierarchy.UniqueName, pl.PivotHierarchy.SelectedLevel.UniqueName)
        End If
        If Me.IsColumnPivotEnabled Then
            Dim pl As PivotLevel = Me.GetColumnPivotLevel(Me.ColTokenId)
            Me.ColPivotMemberName = Me.Pivot.TopCount.Member.Caption
            Me.Pivot.SetColPivotMember(Me.ColPivotMemberName, pl.PivotHierarchy.Hierarchy.UniqueName, pl.PivotHierarchy.SelectedLevel.UniqueName)
        End If
        Me.SetQuery()
        ' Axes(0) is the column axis and Axes(1) the row axis of the cellset. All four name lists
        ' are rebuilt from their positions.
        Me.Result = Me.AdomdMDXResult.GetResult(Me.Pivot.Query)
        Me.AllColNames = Cydalio.Connectors.Olap.Helpers.GetColNamesFromColsPosition(Me.Result.Axes(0).Positions)
        Me.AllRowNames = Cydalio.Connectors.Olap.Helpers.GetRowNamesFromRowsPosition(Me.Result.Axes(1).Positions)
        Me.ColNames = Cydalio.Connectors.Olap.Helpers.GetColNamesFromCols(Me.Result.Axes(0).Positions)
        Me.RowNames = Cydalio.Connectors.Olap.Helpers.GetRowNamesFromRows(Me.Result.Axes(1).Positions)
    End Sub
    Private Sub DisplayRowMemberProperties()
        Dim MyIndex As Integer = 1 ' Start from 2nd property.
        While MyIndex < Me.Lev.Properties.Count
            ' An exception from GetTokenSpace ends the whole loop rather than skipping only that
            ' property.
            Try
                Dim MyTokenSpace As String = Me.Lev.GetTokenSpace(Me.Lev.Properties(MyIndex))


                MyIndex += 1
            Catch ex As Exception

                Exit Sub

            End Try
        End While
    End Sub

End Class
