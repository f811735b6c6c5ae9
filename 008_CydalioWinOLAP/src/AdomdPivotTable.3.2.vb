' Restyles the pivot grid for one segmentation: the cells showing the segmentation's measure first
' get their plain style back, then each cell listed in the segmentation gets a segment style
' chosen by its cell type. The work runs between a SegmentationChanging and a SegmentationChanged
' notification, with grid redraws suspended by BeginUpdate/EndUpdate in between. The
' segmentation's own UpdatePresentation(True) is the last step before redraws resume.
Imports System.Runtime.InteropServices.Marshal
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.Analysis
Imports Cydalio.Common.UI
Imports Cydalio.Data
Imports Cydalio.Data.Sql
Imports Cydalio.Data.Styling
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Metadata
Imports Cydalio.SolutionCenter
Imports Cydalio.Win.Local
Imports System.ComponentModel.TypeDescriptor
Imports Cydalio.Solutions


Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' Takes an untyped object so any caller can pass one; only a non-empty Segmentation does
    ''' anything, and every other input returns before any event is raised or any style changes.
    ''' </summary>
    Private Sub ResetSegmentation(ByVal MyObject As Object)

        Dim ColIdx, RowIdx As Integer
        Dim aMeasure As PivotMeasure
        Dim aSegmentation As Segmentation
        Dim aCellStyle As CellStyle
        Dim c As Integer
        Dim aCellMeasure As PivotMeasure
        Dim r As Integer


        If MyObject Is Nothing Then Exit Sub

        ' This is an exact type check, so an object whose runtime type derives from Segmentation
        ' is rejected here too.
        If MyObject.GetType() IsNot GetType(Segmentation) Then Exit Sub

        aSegmentation = CType(MyObject, Segmentation)

        ' With no segment cells there is nothing to restyle, so the grid keeps whatever styles it
        ' already has.
        If aSegmentation.Segmentations.Count = 0 Then Exit Sub

        aMeasure = CType(aSegmentation.Measure, PivotMeasure)

        ColIdx = Me.FirstDataColumn

        RowIdx = Me.FirstDataRow

        ' Stays Nothing when the grid has no "DataStyle" entry, and the reset loop then passes
        ' Nothing for cells that fall back to it.
        aCellStyle = Nothing

        If Styles("DataStyle") IsNot Nothing Then
            aCellStyle = CType(Styles("DataStyle"), CellStyle)
        End If

        ' Listeners hear SegmentationChanging before redraws are suspended, and they hear
        ' SegmentationChanged only after EndUpdate, so that event sees the finished styles.
        Call OnPropertyChanged(Me, PivotTableEvents.SegmentationChanging, Nothing)

        Call BeginUpdate()


        ' Only the data area is scanned, with header rows and columns skipped; with FirstDataRow =
        ' 2 and Rows.Count = 10, rows 2 through 9 are visited in each column.
        For c = ColIdx To Cols.Count - 1

            For r = RowIdx To Rows.Count - 1

                aCellMeasure = CType(Me.GetCellMeasure(r, c), PivotMeasure)

                ' Names are compared with the ordinal, case-sensitive String.Equals, so "Sales"
                ' and "sales" count as different measures and the second keeps its current style.
                If aCellMeasure IsNot Nothing AndAlso String.Equals(aCellMeasure.Name, aMeasure.Name) Then

                    ' A cell gets its measure's own named style only when the measure has a format
                    ' string and a style with the measure's name exists. For example, measure
                    ' "Sales" with FormatString "#,##0" and a "Sales" style uses that style, while
                    ' an empty FormatString falls back to DataStyle.
                    If String.IsNullOrEmpty(aCellMeasure.FormatString) OrElse Styles(aCellMeasure.Name) Is Nothing Then

                        SetCellStyle(r, c, aCellStyle)

                    Else

                        SetCellStyle(r, c, Styles(aCellMeasure.Name))

                    End If

                End If

            Next

        Next


        ' This must run after the reset, or segment styles from an earlier pass would stay on
        ' cells that are no longer segmented. All three formats map the cell types to the same
        ' styles, and a format not listed here applies no segment styles, so the grid shows only
        ' the reset.
        Select Case aSegmentation.SegmentationFormat


            Case SegmentationEnum.PreDefined

                ' Segment cells are placed by their own RowIndex/ColumnIndex, not limited to the
                ' cells matched in the reset loop.
                For Each segcell As ISegmentationCell In aSegmentation.Segmentations


                    ' Each of the ten cell types maps to one style, "SegmentStyleA" through
                    ' "SegmentStyleJ" in the order listed. A cell type not listed keeps the style
                    ' it got from the reset.
                    Select Case segcell.cellType

                        Case SegementationCellEnum.ContinousIncrement
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleA"))

                        Case SegementationCellEnum.ContinousIncrement2
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleB"))

                        Case SegementationCellEnum.PForMeasure
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleC"))

                        Case SegementationCellEnum.PForTotalBar
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleD"))

                        Case SegementationCellEnum.QForNumericMeasure
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleE"))

                        Case SegementationCellEnum.Q1ForMeasure
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleF"))

                        Case SegementationCellEnum.QForValueBar
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleG"))

                        Case SegementationCellEnum.RForMeasure
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleH"))

                        Case SegementationCellEnum.RForPercentageTotalBar
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleI"))

                        Case SegementationCellEnum.SForMeasure
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleJ"))

                    End Select


                Next

            Case SegmentationEnum.UserDefined

                ' This has the same type-to-style mapping as the PreDefined branch, so a change to
                ' one branch has to be made in all three.
                For Each segcell As ISegmentationCell In aSegmentation.Segmentations


                    Select Case segcell.cellType

                        Case SegementationCellEnum.ContinousIncrement
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleA"))

                        Case SegementationCellEnum.ContinousIncrement2
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleB"))

                        Case SegementationCellEnum.PForMeasure
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleC"))

                        Case SegementationCellEnum.PForTotalBar
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleD"))

                        Case SegementationCellEnum.QForNumericMeasure
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleE"))

                        Case SegementationCellEnum.Q1ForMeasure
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleF"))

                        Case SegementationCellEnum.QForValueBar
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleG"))

                        Case SegementationCellEnum.RForMeasure
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleH"))

                        Case SegementationCellEnum.RForPercentageTotalBar
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleI"))

                        Case SegementationCellEnum.SForMeasure
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleJ"))

                    End Select


                Next

            Case SegmentationEnum.Automatic

                ' This also has the same mapping as the PreDefined branch.
                For Each segcell As ISegmentationCell In aSegmentation.Segmentations


                    Select Case segcell.cellType

                        Case SegementationCellEnum.ContinousIncrement
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleA"))

                        Case SegementationCellEnum.ContinousIncrement2
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleB"))

                        Case SegementationCellEnum.PForMeasure
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleC"))

                        Case SegementationCellEnum.PForTotalBar
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleD"))

                        Case SegementationCellEnum.QForNumericMeasure
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleE"))

                        Case SegementationCellEnum.Q1ForMeasure
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleF"))

                        Case SegementationCellEnum.QForValueBar
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleG"))

                        Case SegementationCellEnum.RForMeasure
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleH"))

                        Case SegementationCellEnum.RForPercentageTotalBar
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleI"))

                        Case SegementationCellEnum.SForMeasure
                            SetCellStyle(segcell.RowIndex, segcell.ColumnIndex, Styles("SegmentStyleJ"))

                    End Select


                Next

        End Select


        ' Called while redraws are still suspended, so whatever it changes is shown together with
        ' the new cell styles when EndUpdate runs.
        Call aSegmentation.UpdatePresentation(True)

        Call EndUpdate()

        Call OnPropertyChanged(Me, PivotTableEvents.SegmentationChanged, Nothing)

    End Sub


End Class
