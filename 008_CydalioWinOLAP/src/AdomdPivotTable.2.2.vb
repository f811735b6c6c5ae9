' Builds segmentation data for one pivot grid cell: a text made of header captions and a numeric
' value. The caption method scans row MyRow from FixedCols onward, then column MyColumn from
' FixedRows onward, reading cells through the grid's default indexer. It adds captions from
' Member, PivotMember and StaticMember entries, skipping measures headers. The value method reads
' a Cell or StaticCell at the same position and falls back to 0.0.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    Private Function GetSegmentationCaption(ByVal MyRow As Integer, ByVal MyColumn As Integer) As String

        Dim ReturnValue As New Cydalio.Common.Strings.CVStrings
        Dim RowCount As Integer = Me.Rows.Count
        Dim ColCount As Integer = Me.Cols.Count
        Dim Col As Integer
        Dim ColMember As Member
        Dim ColStatic As StaticMember
        Dim Row As Integer
        Dim RowMember As Member
        Dim RowStatic As StaticMember

        If ColCount > 0 Then

            ' The loop starts at FixedCols, so the fixed leading columns are never read; when
            ' ColCount is 0 the whole pass is skipped.
            For Col = Me.FixedCols To ColCount - 1

                ' Types are matched exactly with GetType Is, so an object of any other type,
                ' including a subclass of these three, adds nothing.
                If Me(MyRow, Col) IsNot Nothing AndAlso Me(MyRow, Col).GetType Is GetType(Member) Then

                    ColMember = CType(Me(MyRow, Col), Member)

                    ' Members on the measures level are left out, so only dimension captions reach
                    ' the result.
                    If Not ColMember.LevelName.Equals("[Measures].[MeasuresLevel]") Then

                        ReturnValue.Add(ColMember.Caption)

                    End If

                ElseIf Me(MyRow, Col) IsNot Nothing AndAlso Me(MyRow, Col).GetType Is GetType(PivotMember) Then

                    ReturnValue.Add(CType(Me(MyRow, Col), PivotMember).CP)

                ElseIf Me(MyRow, Col) IsNot Nothing AndAlso Me(MyRow, Col).GetType Is GetType(StaticMember) Then

                    ColStatic = CType(Me(MyRow, Col), StaticMember)

                    ' A StaticMember is skipped when UN is empty, null or exactly "[Measures]".
                    If Not String.IsNullOrEmpty(ColStatic.UN) AndAlso Not ColStatic.UN.Equals("[Measures]") Then

                        ReturnValue.Add(ColStatic.CP)

                    End If

                End If

            Next

        End If

        If RowCount > 0 Then

            ' Captions from this column pass are added after those from the row pass, so row-side
            ' captions come first.
            For Row = Me.FixedRows To RowCount - 1

                If Me(Row, MyColumn) IsNot Nothing AndAlso Me(Row, MyColumn).GetType Is GetType(Member) Then

                    RowMember = CType(Me(Row, MyColumn), Member)

                    If Not RowMember.LevelName.Equals("[Measures].[MeasuresLevel]") Then

                        ReturnValue.Add(RowMember.Caption)

                    End If

                ElseIf Me(Row, MyColumn) IsNot Nothing AndAlso Me(Row, MyColumn).GetType Is GetType(PivotMember) Then

                    ReturnValue.Add(CType(Me(Row, MyColumn), PivotMember).CP)

                ElseIf Me(Row, MyColumn) IsNot Nothing AndAlso Me(Row, MyColumn).GetType Is GetType(StaticMember) Then

                    RowStatic = CType(Me(Row, MyColumn), StaticMember)

                    If Not String.IsNullOrEmpty(RowStatic.UN) AndAlso Not RowStatic.UN.Equals("[Measures]") Then

                        ReturnValue.Add(RowStatic.CP)

                    End If

                End If

            Next

        End If

        Return ReturnValue

    End Function


    Private Function GetSegmentationCellValue(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Double

        Dim CellObject As Object = Nothing

        Dim MyCell As Cell

        CellObject = Me(MyRow, MyColumn)

        ' An empty grid position counts as zero rather than as missing.
        If CellObject Is Nothing Then

            Return 0.0

        Else

            If CellObject.GetType Is GetType(Cell) Then

                MyCell = CType(CellObject, Cell)

                If MyCell IsNot Nothing AndAlso MyCell.Value IsNot Nothing Then

                    Return CDbl(MyCell.Value)

                End If

            ElseIf CellObject.GetType Is GetType(StaticCell) Then

                ' IsNumeric guards the conversion: a VA of "12.5" returns 12.5, while "n/a" falls
                ' through to 0.0.
                If IsNumeric(CType(CellObject, StaticCell).VA) Then

                    Return CDbl(CType(CellObject, StaticCell).VA)

                End If

            End If

        End If

        ' This is reached by a Cell with no Value, a StaticCell with a non-numeric VA, or any
        ' other cell type.
        Return 0.0

    End Function


End Class
