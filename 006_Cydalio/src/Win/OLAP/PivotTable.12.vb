' Chooses how query results are drawn into the grid and keeps hierarchy display modes in step with
' the chosen layout. DisplayResults sends the work to the simple, table or pivot renderer
' according to DisplayMode, and holds mvarIsDrawn at False while that renderer runs.
' SetHierarchyDisplayMode first updates the row and column parser hierarchies. It then updates the
' PivotData axis hierarchies only if at least one parser hierarchy changed.
Imports Cydalio.Common
Imports Cydalio.DBServer
Imports Cydalio.DBServer.ExportObject
Imports Cydalio.OlapParser
Imports Cydalio.Win.Controls
Imports Cydalio.Common.Modules
Imports Cydalio.Win.Controls.PrintContainer
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Data.Managers

Namespace Win.OLAP
Partial Public MustInherit Class PivotTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements Cydalio.Olap.Data.IPivotStyle, Cydalio.Olap.Data.IPivotProperty, Cydalio.Olap.Data.IOlapInfo, Cydalio.Common.ILocalization, Cydalio.Solutions.IQueryHistory, Cydalio.Solutions.IQuery, Cydalio.Common.IColorSchema, Cydalio.Solutions.IQueryPivot, IPivotTableStyle, ISparklineInfo, Cydalio.Common.ILicense, INewWindow, Cydalio.Common.ISuperToolTip, IPivotTable, Cydalio.Common.IImageList, Cydalio.Solutions.IQueryStatistics


    ''' <summary>
    ''' fill the data in grid ,after drawing grid and change top row
    ''' </summary>
    ''' <param name="IsInternalQuery"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub DisplayResults(Optional ByVal IsInternalQuery As Boolean = False)
        ' The Finally block sets mvarIsDrawn back to True even when a renderer throws or a branch
        ' returns early. The flag is therefore False only while a renderer is running.
        Try
            'set to false because some grid update not repaint completly when change value so
            'value repaint when scrolling,thus causing to display culmns subtotals
            mvarIsDrawn = False
            ' Simple and Table each have their own renderer. Any other DisplayMode value falls
            ' through to the pivot renderer.
            If Me.DisplayMode = Cydalio.Olap.Data.PivotDisplayMode.Simple Then
                DisplayResultsSimple(IsInternalQuery)


                Return
            ElseIf Me.DisplayMode = Cydalio.Olap.Data.PivotDisplayMode.Table Then
                DisplayResultsTable(IsInternalQuery)
                Return
            Else
                DisplayResultsPivot(IsInternalQuery)
            End If

        Finally
            mvarIsDrawn = True
        End Try
    End Sub


    ''' <summary>
    ''' The body is empty at this level, so MyData keeps whatever value the caller passed in unless
    ''' an override assigns it.
    ''' </summary>
    Public Overridable Sub DoDimensionSourceRequest(ByVal MyProperty As CubeObjectsSourceEnum, ByRef MyData As Object)


    End Sub


    ''' <summary>
    ''' OnShowAs and OnRemoveAs do nothing here, so calling them has no effect unless they are
    ''' overridden.
    ''' </summary>
    Protected Overridable Sub OnShowAs(ByVal MyMode As PivotShowMode)


    End Sub

    Protected Overridable Sub OnRemoveAs(ByVal MyMode As PivotShowMode)


    End Sub


    Private Sub SetHierarchyDisplayMode(ByVal MyMode As PivotDisplayMode)
        ' Becomes True once any row or column parser hierarchy had a different mode and was
        ' changed. It stays False when every parser hierarchy already matches MyMode.
        Dim _DimensionHasTotal As Boolean = False
        Try
            For Each hierarchy As ParserHierarchy In mvarParserBuilder.RowParser.ParserHierarchies
                If hierarchy.DisplayMode <> MyMode Then
                    hierarchy.DisplayMode = MyMode
                    _DimensionHasTotal = True
                End If
            Next
            For Each hierarchy As ParserHierarchy In mvarParserBuilder.ColumnParser.ParserHierarchies

                If hierarchy.DisplayMode <> MyMode Then
                    hierarchy.DisplayMode = MyMode
                    _DimensionHasTotal = True
                End If
            Next
        Catch ex As Exception
        End Try

        ' When no parser hierarchy changed, the PivotData axes are left as they are.
        If _DimensionHasTotal = False Then Exit Sub

        Try
            ' The column axis is updated without any check on the axis count. Hierarchies already
            ' in MyMode are skipped.
            For Each mHierarchy As PivotHierarchy In Me.PivotData.PivotAxes(Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn).PivotHierarchies
                If mHierarchy.DisplayMode = MyMode Then Continue For
                mHierarchy.DisplayMode = MyMode
            Next
            ' AndAlso stops the check early, so the row axis is read only when more than one axis
            ' exists. Its hierarchies are then walked only if there are any.
            If Me.PivotData.PivotAxes.Count > 1 AndAlso _
               Me.PivotData.PivotAxes(Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow).PivotHierarchies.Count > 0 Then
                For Each mHierarchy As PivotHierarchy In Me.PivotData.PivotAxes(Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow).PivotHierarchies
                    If mHierarchy.DisplayMode = MyMode Then Continue For
                    mHierarchy.DisplayMode = MyMode
                Next
            End If
        Catch ex As Exception
        End Try

    End Sub


End Class
End Namespace
