Imports C1.Win.C1FlexGrid

Partial Public Class SegmentationTableSource

    ''' <summary>
    ''' Sets up the grid's display for the constructor: the row and column number header styles that
    ''' DisplayGridNumbers reads by name, on the grid's fixed-cell style.
    ''' </summary>
    Private Sub InitialiseDisplay()
        For Each MyName As String In New String() {"FixedRowHeaderStyleLine", "FixedColumnHeaderStyleLine"}
            If Not Me.Styles.Contains(MyName) Then Me.Styles.Add(MyName, Me.Styles.Fixed)
        Next
    End Sub
End Class

Partial Public Class SegmentationTableSource

    ''' <summary>
    ''' Shows a run segmentation as the table's type segments it (the first commit's Initialise, left out in .Other, reads
    ''' headings and data tables of another segmentation model): a row for each member, greatest value first, with its
    ''' segment, caption, value and share of the total.
    ''' </summary>
    Public Sub Initialise(ByVal MySegmentation As Cydalio.Olap.Data.Segmentation)
        Me.Rows.Count = 1
        Me.Cols.Count = 5
        Me.Rows.Fixed = 1
        Me.Cols.Fixed = 0
        Me(0, FIELD_SUBTOTAL) = "#"
        Me(0, FIELD_SEGMENT) = "Segment"
        Me(0, FIELD_NAME) = "Member"
        Me(0, FIELD_VALUE) = "Value"
        Me(0, FIELD_PERCENTAGE) = "%"
        If MySegmentation Is Nothing Then Exit Sub
        Dim MyCells As List(Of Cydalio.Olap.Data.ISegmentationCell) = MySegmentation.SegmentationCells.Cast(Of Cydalio.Olap.Data.ISegmentationCell)().ToList()
        Dim MyTotal As Double = MyCells.Sum(Function(c) c.Value)
        For Each MyCell As Cydalio.Olap.Data.ISegmentationCell In MyCells
            Dim MyRow As Integer = Me.Rows.Add().Index
            Me(MyRow, FIELD_SUBTOTAL) = MyRow
            Me(MyRow, FIELD_SEGMENT) = Cydalio.BIAnalysis.Segmentation.SegmentationControl.SegmentOf(MyCell, mvarSegmentationType)
            Me(MyRow, FIELD_NAME) = MyCell.Caption
            Me(MyRow, FIELD_VALUE) = MyCell.Value
            Me(MyRow, FIELD_PERCENTAGE) = If(MyTotal = 0, 0, Math.Round(100 * MyCell.Value / MyTotal, 2))
        Next
    End Sub

End Class
