' Removes a segmentation analysis from a pivot measure and returns the grid cells that show that
' measure to their normal style. The method raises LayoutChanging and suspends redraw with
' BeginUpdate. It then scans the data area for cells of that measure, records each one into the
' segmentation's cell list, and finally resumes redraw, detaches the analysis and raises
' LayoutChanged. The replacement style is the measure's own style from CustomProperties, keyed by
' measure name, or the stored DataStyle if there is none.
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub RemoveSegmentationAnalysis(ByVal MyObject As Object)
        If MyObject Is Nothing Then
            Exit Sub
        End If
        ' The type test is exact, so an object of a class derived from PivotMeasure is ignored as
        ' well.
        If Not MyObject.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure) Then
            Exit Sub
        End If
        Dim Measure As Cydalio.Olap.Data.PivotMeasure = CType(MyObject, Cydalio.Olap.Data.PivotMeasure)
        If Not Measure.HasAnalysis Then
            Exit Sub
        End If
        Dim Segmentation As Cydalio.Olap.Data.Segmentation = CType(Measure.Analysis, Cydalio.Olap.Data.Segmentation)
        Dim LayoutColumn As Integer = Me.LayoutColumns
        Dim LayoutRow As Integer = Me.LayoutRows
        Dim DataStyle As C1.Win.C1FlexGrid.CellStyle = Nothing
        If Me.CustomProperties("DataStyle") IsNot Nothing Then
            DataStyle = CType(Me.CustomProperties("DataStyle"), C1.Win.C1FlexGrid.CellStyle)
        End If
        Me.OnPropertyChanged(Me, PivotTableEvents.LayoutChanging, Nothing)
        Me.BeginUpdate()
        Try
            ' The cell list is rebuilt from scratch, so each matching cell appears once and holds
            ' its current value and display text.
            Segmentation.Cells.Clear()
            Dim M As Cydalio.Olap.Data.PivotMeasure
            Dim SegmentationCell As AdomdSegmentationCell
            ' Scanning starts at LayoutColumns and LayoutRows, which skips the header rows and
            ' columns, and matches cells by measure name.
            For C As Integer = LayoutColumn To Me.Cols.Count - 1
                For R As Integer = LayoutRow To Me.Rows.Count - 1
                    M = CType(Me.GetUserData(R, C), Cydalio.Olap.Data.PivotMeasure)
                    If M IsNot Nothing AndAlso String.Equals(M.Name, Measure.Name) Then
                        ' Only cells that still carry SegmentStyle are restyled; all other cells
                        ' keep their current style.
                        If Me.GetCellStyle(R, C) IsNot Nothing AndAlso String.Equals(Me.GetCellStyle(R, C).Name, "SegmentStyle") Then
                            If Not String.IsNullOrEmpty(M.Name) AndAlso Me.CustomProperties(M.Name) IsNot Nothing Then
                                Me.SetCellStyle(R, C, Me.CustomProperties(M.Name))
                            Else
                                Me.SetCellStyle(R, C, DataStyle)
                            End If
                        End If
                        SegmentationCell = New AdomdSegmentationCell(Segmentation, R, C)
                        SegmentationCell.Value = Me.GetData(R, C)
                        SegmentationCell.Text = Me.GetDataDisplay(R, C)
                        Segmentation.Cells.Add(SegmentationCell)
                    End If
                Next R
            Next C
        Catch ex As Exception
        End Try
        ' The Catch swallows any exception, so EndUpdate still runs after a failure inside the
        ' loop.
        Me.EndUpdate()
        Measure.Analysis = Nothing
        Me.OnPropertyChanged(Me, PivotTableEvents.LayoutChanged, Nothing)
    End Sub
End Class
