' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Common
Imports Cydalio.Solutions
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

Namespace Win.OLAP
Partial Public MustInherit Class PivotTable

' Moved out of PivotTable.15.vb: the GetMergedRange override serves header spans from a DataBank and a LabelsBank
' (with LabelsTopCount/LabelsLeftCount) that exist nowhere in this program; without it the grid merges cells itself.

    Public Overrides Function GetMergedRange(ByVal MyRow As Integer, ByVal MyCol As Integer, ByVal clip As Boolean) As CellRange

        Dim rg As CellRange

        Dim prg As PivotRange

        Dim c2 As Boolean

        Dim rg1 As CellRange
        Dim prg1 As PivotRange


        ' Column headers (top label rows, right of the row labels) take their span, caption,
        ' colour and image from DataBank, not from the grid's own merging.
        c2 = DataBank.Count > 0 AndAlso MyRow < Me.LabelsTopCount AndAlso MyCol >= Me.LabelsLeftCount

        If c2 Then

            prg = DataBank.Item(MyRow, MyCol)

            c2 = Not prg Is Nothing

            If c2 Then

                rg = Me.GetCellRange(MyRow, MyCol)

                rg.r1 = prg.RowFrom
                rg.r2 = prg.RowTo
                rg.c1 = prg.ColumnFrom
                rg.c2 = prg.ColumnTo

                rg.Data = prg.Caption

                ' The colour travels in UserData as a string, so anything reading it must convert
                ' it back the same way.
                rg.UserData = XMLConverter.ConvertToString(prg.Color)

                c2 = Not prg.Image Is Nothing

                ' With no image set here, the range carries no image.
                If c2 Then rg.Image = prg.Image

                Return rg

            End If

        End If


        ' Row headers (left label columns, below the column labels) are served the same way from
        ' LabelsBank.
        c2 = LabelsBank.Count > 0 AndAlso MyCol < Me.LabelsLeftCount AndAlso MyRow >= Me.LabelsTopCount

        If c2 Then

            prg1 = LabelsBank.Item(MyRow, MyCol)

            c2 = Not prg1 Is Nothing

            If c2 Then

                rg1 = Me.GetCellRange(MyRow, MyCol)

                rg1.r1 = prg1.RowFrom
                rg1.r2 = prg1.RowTo
                rg1.c1 = prg1.ColumnFrom
                rg1.c2 = prg1.ColumnTo

                rg1.Data = prg1.Caption

                rg1.UserData = XMLConverter.ConvertToString(prg1.Color)

                c2 = Not prg1.Image Is Nothing

                If c2 Then rg1.Image = prg1.Image

                Return rg1

            End If

        End If


        ' Cells with no stored range fall back to the grid's own merging.
        Return MyBase.GetMergedRange(MyRow, MyCol, clip)

    End Function
End Class
End Namespace
