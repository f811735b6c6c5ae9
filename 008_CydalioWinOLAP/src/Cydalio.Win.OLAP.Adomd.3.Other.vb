' Shows and collects snapshot indicators for the data area of the pivot grid. DisplaySnapshotImage
' visits each data cell that holds a StaticCell. It reads the indicator that SnapshotView selects,
' maps it through GetSnapshotImageIndex to an image in SnapshotImageList, and replaces the cell's
' text with that centred image. GetSnapshotCells visits the same cells and reads them through the
' same SnapshotView mapping. It keeps only cells of one measure whose indicator matches a colour
' (1 green, -1 red, 0 yellow), and returns them with their display captions. Both methods stop
' quietly at the first exception.
Imports Cydalio.Common
Imports Cydalio.Olap.Common
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Core
Imports C1.Win.C1FlexGrid


Partial Public Class AdomdPivotTable

    ''' <summary>
    ''' Walks the data area, swapping each StaticCell's text for its indicator image, then makes
    ''' every data row at least 42 high.
    ''' </summary>
    Public Overrides Sub DisplaySnapshotImage()
        Try

            Dim StartCol As Integer = FirstDataCol
            Dim StartRow As Integer = FirstDataRow

            Dim MyCell As Object
            Dim MyStaticCell As StaticCell
            Dim MyCellStyle As CellStyle
            Dim IndicatorValue As Integer
            Dim ImageIndex As Integer

            ' Columns are the outer loop and rows the inner one. Header rows and columns before
            ' FirstDataRow and FirstDataCol are never visited.
            For Col As Integer = StartCol To Cols.Count - 1
                For Row As Integer = StartRow To Rows.Count - 1

                    MyCell = GetData(Row, Col)
                    If MyCell Is Nothing Then Continue For
                    ' The type check is exact, so only cells whose runtime type is StaticCell
                    ' itself go on. Plain values and derived types are skipped.
                    If Not MyCell.GetType Is GetType(StaticCell) Then Continue For

                    MyStaticCell = CType(MyCell, StaticCell)

                    ' Reset for each cell, so a SnapshotView with no case here gives 0. Trend and
                    ' TrendArrow both read the same Trend value.
                    IndicatorValue = 0
                    Select Case SnapshotView
                        Case SnapshotViews.Status
                            IndicatorValue = MyStaticCell.Status
                        Case SnapshotViews.Trend
                            IndicatorValue = MyStaticCell.Trend
                        Case SnapshotViews.TrendArrow
                            IndicatorValue = MyStaticCell.Trend
                        Case SnapshotViews.Gauge
                            IndicatorValue = MyStaticCell.GaugeStatus
                        Case SnapshotViews.Thermometer
                            IndicatorValue = MyStaticCell.ThermometerStatus
                        Case SnapshotViews.Cylinder
                            IndicatorValue = MyStaticCell.CylinderStatus
                    End Select

                    ' If the mapped index falls outside SnapshotImageList, the exception ends the
                    ' whole pass in the empty Catch. Cells after that point keep their text.
                    ImageIndex = GetSnapshotImageIndex(IndicatorValue)

                    MyCellStyle = GetCellStyle(Row, Col)
                    ' The text is cleared first so that only the image shows in the cell.
                    SetData(Row, Col, "")
                    SetCellImage(Row, Col, SnapshotImageList.Images(ImageIndex))
                    MyCellStyle.ImageAlign = ImageAlignEnum.CenterCenter

                Next
            Next

            ' Only rows shorter than 42 change: a row 30 high becomes 42, and a row 50 high stays
            ' 50.
            For Row As Integer = FirstDataRow To Rows.Count - 1
                If Rows(Row).Height <= 42 Then
                    Rows(Row).Height = 42
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns the StaticCells of one measure whose indicator in the current SnapshotView matches
    ''' the requested colour. The result is empty when nothing matches, and partly filled if an
    ''' exception stops the walk.
    ''' </summary>
    Public Overrides Function GetSnapshotCells(ByVal MyPivotMeasure As PivotMeasure, ByVal MySnapshotSimpleColors As SnapshotSimpleColors) As SnapshotCells

        Dim MySnapshotCells As New SnapshotCells
        Try

            Dim StartCol As Integer = FirstDataCol
            Dim StartRow As Integer = FirstDataRow

            Dim MyCell As Object
            Dim MyStaticCell As StaticCell
            Dim MyCellMeasure As PivotMeasure
            Dim IndicatorValue As Integer
            Dim MySnapshotCellGreen As SnapshotCell
            Dim MySnapshotCellRed As SnapshotCell
            Dim MySnapshotCellYellow As SnapshotCell

            For Col As Integer = StartCol To Cols.Count - 1
                For Row As Integer = StartRow To Rows.Count - 1

                    MyCell = GetData(Row, Col)
                    If MyCell Is Nothing Then Continue For
                    If Not MyCell.GetType Is GetType(StaticCell) Then Continue For

                    MyStaticCell = CType(MyCell, StaticCell)
                    MyCellMeasure = GetPivotMeasure(Row, Col)

                    ' Measures are matched by an ordinal, case-sensitive compare of their names.
                    ' Cells with no measure are skipped.
                    If MyCellMeasure IsNot Nothing AndAlso String.Equals(MyCellMeasure.Name, MyPivotMeasure.Name) Then

                        IndicatorValue = 0
                        Select Case SnapshotView
                            Case SnapshotViews.Status
                                IndicatorValue = MyStaticCell.Status
                            Case SnapshotViews.Trend
                                IndicatorValue = MyStaticCell.Trend
                            Case SnapshotViews.TrendArrow
                                IndicatorValue = MyStaticCell.Trend
                            Case SnapshotViews.Gauge
                                IndicatorValue = MyStaticCell.GaugeStatus
                            Case SnapshotViews.Thermometer
                                IndicatorValue = MyStaticCell.ThermometerStatus
                            Case SnapshotViews.Cylinder
                                IndicatorValue = MyStaticCell.CylinderStatus
                        End Select

                        ' Green takes an indicator of 1, Red takes -1 and Yellow takes 0. A value
                        ' such as 2 matches no colour. An unhandled SnapshotView leaves 0, so
                        ' those cells count as yellow.
                        Select Case MySnapshotSimpleColors
                            Case SnapshotSimpleColors.Green
                                If IndicatorValue = 1 Then
                                    MySnapshotCellGreen = New SnapshotCell
                                    ' The caption is the grid's formatted display text for the
                                    ' cell, not the StaticCell object.
                                    MySnapshotCellGreen.Caption = GetDataDisplay(Row, Col)
                                    MySnapshotCellGreen.StaticCell = MyStaticCell
                                    MySnapshotCells.Add(MySnapshotCellGreen)
                                End If
                            Case SnapshotSimpleColors.Red
                                If IndicatorValue = -1 Then
                                    MySnapshotCellRed = New SnapshotCell
                                    MySnapshotCellRed.Caption = GetDataDisplay(Row, Col)
                                    MySnapshotCellRed.StaticCell = MyStaticCell
                                    MySnapshotCells.Add(MySnapshotCellRed)
                                End If
                            Case SnapshotSimpleColors.Yellow
                                If IndicatorValue = 0 Then
                                    MySnapshotCellYellow = New SnapshotCell
                                    MySnapshotCellYellow.Caption = GetDataDisplay(Row, Col)
                                    MySnapshotCellYellow.StaticCell = MyStaticCell
                                    MySnapshotCells.Add(MySnapshotCellYellow)
                                End If
                        End Select

                    End If

                Next
            Next

        Catch ex As Exception

        End Try
        ' This is set after the Try, so whatever was gathered before an exception is still
        ' returned.
        GetSnapshotCells = MySnapshotCells
    End Function

End Class
