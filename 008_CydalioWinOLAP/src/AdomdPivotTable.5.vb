' Adds two private routines to the pivot table that reconcile cell styling with segmentation and
' exception state, plus a small style-name test. DisplaySegmentation re-runs the analysis for
' every segmented measure whose segmentation has no cells, and wraps that work in show and hide
' segment-flag notifications. RemoveException walks the data cells below and right of the fixed
' rows and columns. It restores either the segmentation style or a fallback style wherever an
' exception's style or parent style is found. It then deletes both exception styles and empties
' the exception's cells.
Imports Cydalio.Olap.Data

''' -----------------------------------------------------------------------------
''' <summary>
''' Represents a PivotTable Control that integrates ADOMD client components with 
''' Cydalio.Win.Olap PivotTable component.
''' </summary>
''' -----------------------------------------------------------------------------
Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Protected Methods "

    ''' <summary>
    ''' Does nothing unless axis info exists, its top-left area and measures are both non-empty, and
    ''' segmentation buttons are enabled.
    ''' </summary>
    Private Sub DisplaySegmentation()
        ' rem : exit if is not a cube based pivot table
        If Me.AxisInfo Is Nothing Then Exit Sub

        If Me.AxisInfo.TopLeft Is Nothing Then Exit Sub

        If Me.AxisInfo.TopLeft.Count <= 0 Then Exit Sub

        If Me.AxisInfo.Measures.Count <= 0 Then Exit Sub

        If Not Me.ShowButtonsInSegmentation Then Exit Sub

        ' Show and hide notifications bracket the loop, so listeners see the flags only while
        ' analyses may be running.
        Me.OnPropertyChanged(Me, PivotTableEvents.ShowSegmentFlags, Nothing)

        ' The cast requires the Measures collection to be a List(Of PivotMeasure) at run time; any
        ' other collection type throws here.
        For Each topleftmeasure As PivotMeasure In CType(Me.AxisInfo.Measures, List(Of PivotMeasure))
            If topleftmeasure.IsSegmentation Then
                ' rem : get segmentation object for measures that have segmentation objects
                Dim seg As Segmentation = CType(topleftmeasure.Segmentation, Segmentation)
                ' Only empty segmentations are recomputed; ones that already hold cells keep their
                ' results.
                If seg.Cells.Count = 0 Then
                    ' rem : re-run segmentation 
                    Me.RunSegmentationAnalysis(seg, False)
                End If
            End If
        Next

        ' rem : Notify about static segmentation cubes
        Me.OnPropertyChanged(Me, PivotTableEvents.HideSegmentFlags, Nothing)
    End Sub

    ''' <summary>
    ''' Undoes one exception's formatting on the grid, then discards its styles and cells.
    ''' </summary>
    Private Sub RemoveException(ByVal MyException As PivotException)

        If Me.Measures Is Nothing Then Exit Sub

        If Me.Measures.Count <= 0 Then Exit Sub

        ' rem : Get Measure 
        Dim topleftmeasure As PivotMeasure = CType(Me.Measures(MyException.Measure), PivotMeasure)

        ' The measure is looked up by the exception's Measure key; an absent measure ends the call
        ' without touching the grid.
        If topleftmeasure Is Nothing Then Exit Sub

        Try
            ' Fixed rows and columns hold headers, so the scans begin at the first data cell.
            Dim firstCol As Integer = Me.FixedCols
            Dim firstRow As Integer = Me.FixedRows

            ' Fallback style: the measure's format style wins over DataStyle when both exist, and
            ' if neither exists the fallback is Nothing.
            Dim oldstyle As C1.Win.C1FlexGrid.CellStyle = Nothing
            If Me.Styles("DataStyle") IsNot Nothing Then
                oldstyle = CType(Me.Styles("DataStyle"), C1.Win.C1FlexGrid.CellStyle)
            End If
            If Me.Styles(topleftmeasure.Format) IsNot Nothing Then
                oldstyle = CType(Me.Styles(topleftmeasure.Format), C1.Win.C1FlexGrid.CellStyle)
            End If

            Dim s As Segmentation
            Dim cell As ISegmentationCell
            Dim cl, rw As Integer
            Dim i, j As Integer
            Dim k, l As Integer

            ' The segmented-with-cells branch is the only one that can restore a segmentation
            ' colour; the other two branches restore the fallback only.
            If topleftmeasure.IsSegmentation Then
                s = CType(topleftmeasure.Segmentation, Segmentation)

                If s IsNot Nothing AndAlso s.Cells.Count > 0 Then
                    ' rem : apply segmentation styles
                    For cl = firstCol To Me.Cols.Count - 1
                        For rw = firstRow To Me.Rows.Count - 1
                            ' A cell carrying the exception style gets the style named by the
                            ' segmentation cell at the same row and column, if that style exists.
                            ' Otherwise it gets the fallback. Parent-style cells always get the
                            ' fallback.
                            If Me.CellHasStyle(rw, cl, MyException.StyleName) Then
                                cell = CType(s.Cells(rw, cl), ISegmentationCell)
                                If cell IsNot Nothing AndAlso Not String.IsNullOrEmpty(cell.StyleName) Then
                                    If Me.Styles(cell.StyleName) IsNot Nothing Then
                                        Me.SetCellStyle(rw, cl, Me.Styles(cell.StyleName))
                                    Else
                                        ' rem : apply old style
                                        Me.SetCellStyle(rw, cl, oldstyle)
                                    End If
                                Else
                                    ' rem : apply old style
                                    Me.SetCellStyle(rw, cl, oldstyle)
                                End If
                            ElseIf Me.CellHasStyle(rw, cl, MyException.ParentStyleName) Then
                                ' rem : apply old style
                                Me.SetCellStyle(rw, cl, oldstyle)
                            End If
                        Next rw
                        ' Each column is resized after its cells are restyled, because a new style
                        ' can change the text width.
                        Me.AutoSizeCol(cl)
                    Next cl
                Else
                    ' A segmentation with no cells is treated like an unsegmented measure.
                    For i = firstCol To Me.Cols.Count - 1
                        For j = firstRow To Me.Rows.Count - 1
                            If Me.CellHasStyle(j, i, MyException.StyleName) Then
                                ' rem : apply old style
                                Me.SetCellStyle(j, i, oldstyle)
                            ElseIf Me.CellHasStyle(j, i, MyException.ParentStyleName) Then
                                ' rem : apply old style
                                Me.SetCellStyle(j, i, oldstyle)
                            End If
                        Next j
                        Me.AutoSizeCol(i)
                    Next i
                End If
            Else
                For k = firstCol To Me.Cols.Count - 1
                    For l = firstRow To Me.Rows.Count - 1
                        If Me.CellHasStyle(l, k, MyException.StyleName) Then
                            ' rem : apply old style
                            Me.SetCellStyle(l, k, oldstyle)
                        ElseIf Me.CellHasStyle(l, k, MyException.ParentStyleName) Then
                            ' rem : apply old style
                            Me.SetCellStyle(l, k, oldstyle)
                        End If
                    Next l
                    Me.AutoSizeCol(k)
                Next k
            End If

            ' rem : remove the exception styles
            If Me.Styles(MyException.StyleName) IsNot Nothing Then
                ' The styles are dropped only after the scans above have reassigned every cell
                ' that matched them.
                Me.Styles.Remove(MyException.StyleName)
            End If
            If Me.Styles(MyException.ParentStyleName) IsNot Nothing Then
                Me.Styles.Remove(MyException.ParentStyleName)
            End If

            ' Clearing the cells leaves the exception empty but still usable.
            If MyException.Cells.Count > 0 Then
                MyException.Cells.Clear()
            End If
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Compares only the cell's own style, by exact ordinal name. A cell without its own style
    ''' returns False, and "Exc1" does not match "exc1".
    ''' </summary>
    Private Function CellHasStyle(ByVal row As Integer, ByVal col As Integer, ByVal styleName As String) As Boolean
        Dim cs As C1.Win.C1FlexGrid.CellStyle = Me.GetCellStyle(row, col)
        Return cs IsNot Nothing AndAlso String.Equals(cs.Name, styleName)
    End Function

#End Region

End Class
