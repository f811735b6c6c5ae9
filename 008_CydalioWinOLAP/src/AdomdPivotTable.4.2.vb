' Reverses segmentation on one measure. Cells of that measure still styled "SegmentStyle" get back
' their own measure style or the shared data style. The segmentation's cell list is refilled with
' each such cell's current value and display text, and the measure is then detached from it.
' Events are raised before the grid is touched and again after detaching.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "---------------- Segmentation Analysis --------------------------------"

    ''' <summary>
    ''' Removes Segmentation analysis elemnts
    ''' </summary>
    Private Sub RemoveSegmentationAnalysis(ByVal MyObject As Object)
        Dim MyMeasure As PivotMeasure
        If MyObject Is Nothing Then Exit Sub
        ' Exact type match, so an object of a class derived from PivotMeasure is ignored too.
        If MyObject.GetType Is GetType(PivotMeasure) Then
            MyMeasure = CType(MyObject, PivotMeasure)
        Else
            Exit Sub
        End If
        If IsSegmentedMeasure(MyMeasure) = False Then Exit Sub
        Dim MySegmentation As Segmentation = MyMeasure.ChartSegmentation
        Dim MyStartCol As Integer = Me.TotalC2
        Dim MyStartRow As Integer = Me.TotalR2
        Dim MySegmentationStyle As C1.Win.C1FlexGrid.CellStyle = Nothing
        ' Without a "DataStyle" entry the fallback stays Nothing.
        If Not Me.Styles("DataStyle") Is Nothing Then MySegmentationStyle = Me.Styles("DataStyle")
        Me.OnPropertyChanged(Me, PivotTableEvents.SegmentStyleChanged, Nothing)
        Me.BeginUpdate()
        Dim MyTempCell As AdomdSegmentationCell
        Try
            ' Cleared first so the list ends up holding only cells found in this pass.
            MySegmentation.SegmentationCells.Clear()
            For MyCol As Integer = MyStartCol To Me.Cols.Count - 1
                For MyRow As Integer = MyStartRow To Me.Rows.Count - 1
                    Dim MyCorrespondingMeasure As PivotMeasure = Me.RowMeasures(MyRow, MyCol)
                    If MyCorrespondingMeasure Is Nothing Then Continue For
                    If MyCorrespondingMeasure.Name <> MyMeasure.Name Then Continue For

                    If Not Me.GetCellStyle(MyRow, MyCol) Is Nothing AndAlso Me.GetCellStyle(MyRow, MyCol).Name = "SegmentStyle" Then
                        ' A measure with no format string, or with no style named after it, falls
                        ' back to the data style.
                        If String.IsNullOrEmpty(MyCorrespondingMeasure.FormatString) OrElse Me.Styles(MyCorrespondingMeasure.Name) Is Nothing Then
                            Me.SetCellStyle(MyRow, MyCol, MySegmentationStyle)
                        Else
                            Me.SetCellStyle(MyRow, MyCol, Me.Styles(MyCorrespondingMeasure.Name))
                        End If
                    End If
                    MyTempCell = New AdomdSegmentationCell(MySegmentation, MyRow, MyCol)
                    MyTempCell.Value = Me.GetData(MyRow, MyCol)
                    MyTempCell.Text = Me.GetDataDisplay(MyRow, MyCol)
                    MySegmentation.SegmentationCells.Add(MyTempCell)
                Next
            Next
        Finally
            ' Runs in Finally, so redrawing resumes even if the loop throws.
            Me.EndUpdate()
        End Try
        ' The segmentation keeps its refilled cell list; only the measure's link to it is cleared.
        MyMeasure.ChartSegmentation = Nothing
        Me.OnPropertyChanged(Me, PivotTableEvents.MeasureSegmentationReset, Nothing)
    End Sub
#End Region

End Class
