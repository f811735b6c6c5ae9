' Removes all icon sets from a measure by blanking the image of each cell each icon set recorded,
' then re-rendering and emptying the measure's icon sets and formatting thresholds.
#If Not SILVERLIGHT Then

Imports Cydalio.Olap.Data
Imports Cydalio.Olap
Imports Cydalio.OlapServer

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Icon Sets "
    Private Sub RemoveIconSet(ByRef MySourceMeasure As PivotMeasure)
        If MySourceMeasure Is Nothing Then
            Return
        End If
        ' Measures that cannot apply icon sets return before rendering is suspended.
        If Not MySourceMeasure.CanApplyIconSets Then
            Return
        End If
        Me.SuspendRender()
        Try
            ' Column-oriented modes pass the cell's column index first to SetCellImage, while
            ' RowWise passes the icon set index first; other modes blank no images.
            Select Case Me.RenderMode
                Case HtmlRenderMode.TextualView, HtmlRenderMode.CompactView, HtmlRenderMode.ColumnWise
                    For Each IconSet As IconSet In MySourceMeasure.IconSets
                        If IconSet.IconBarCells IsNot Nothing AndAlso IconSet.IconBarCells.Count > 0 Then
                            For Each IconBarCell As IconSetCell In IconSet.IconBarCells
                                Me.SetCellImage(IconBarCell.ColumnIndex, CType(IconBarCell.IconSet, IconSet).Index, Nothing)
                            Next
                        End If
                    Next
                Case HtmlRenderMode.RowWise
                    For Each IconSet As IconSet In MySourceMeasure.IconSets
                        If IconSet.IconBarCells IsNot Nothing AndAlso IconSet.IconBarCells.Count > 0 Then
                            For Each IconBarCell As IconSetCell In IconSet.IconBarCells
                                Me.SetCellImage(CType(IconBarCell.IconSet, IconSet).Index, IconBarCell.ColumnIndex, Nothing)
                            Next
                        End If
                    Next
            End Select
        Catch ex As Exception
        End Try
        ' Runs even if blanking threw, because the exception is caught.
        Me.Render()
        ' Cleared only after the loops above, which read these lists to find the cells to blank.
        MySourceMeasure.IconSets.Clear()
        MySourceMeasure.Formatting.Thresholds.Clear()
    End Sub
#End Region


End Class
#End If
