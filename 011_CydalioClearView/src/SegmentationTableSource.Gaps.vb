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
    ''' The segment letter of a cell under a segmentation type: its found or expected segment (A to J), or for the default
    ''' segmentation its default class read as A, B and C (the simulation page's "Default (A=30,B=50,C=20)").
    ''' </summary>
    Friend Shared Function SegmentOf(ByVal MyCell As Cydalio.Olap.Data.ISegmentationCell, ByVal MyType As Cydalio.Common.Analysis.SegmentationEnum) As String
        Select Case MyType
            Case Cydalio.Common.Analysis.SegmentationEnum.Expected
                Return MyCell.ExpectedType.ToString()
            Case Cydalio.Common.Analysis.SegmentationEnum.Found
                ' The found segments are numbered (Segment1 to Segment10): read as A to J.
                Dim MyNumber As Integer
                If Integer.TryParse(MyCell.FoundType.ToString().Replace("Segment", ""), MyNumber) Then Return ChrW(AscW("A"c) + MyNumber - 1)
                Return MyCell.FoundType.ToString()
        End Select
        Select Case MyCell.DefaultType
            Case Cydalio.Common.Analysis.SegementationCellEnum.Failure
                Return "A"
            Case Cydalio.Common.Analysis.SegementationCellEnum.Warning
                Return "B"
            Case Else
                Return "C"
        End Select
    End Function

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
            Me(MyRow, FIELD_SEGMENT) = SegmentOf(MyCell, mvarSegmentationType)
            Me(MyRow, FIELD_NAME) = MyCell.Caption
            Me(MyRow, FIELD_VALUE) = MyCell.Value
            Me(MyRow, FIELD_PERCENTAGE) = If(MyTotal = 0, 0, Math.Round(100 * MyCell.Value / MyTotal, 2))
        Next
    End Sub

End Class
