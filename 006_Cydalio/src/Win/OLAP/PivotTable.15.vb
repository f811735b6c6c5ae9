Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Common
Imports Cydalio.Solutions

Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data


Namespace Win.OLAP
Partial Public MustInherit Class PivotTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid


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
    Public Function CountSameRows(ByVal MyRow As Integer, ByVal MyCol As Integer) As Integer


        Dim sc As Integer
        Dim i As Integer

        Dim c As Boolean
        Dim r As Boolean

        ' The starting cell counts itself, so the result is at least 1; on the last row it is
        ' exactly 1.
        sc = 1
        r = ((MyRow + 1) > (Me.Rows.Count - 1))

        If Not r Then

            For i = MyRow + 1 To Me.Rows.Count - 1

                c = GetData(MyRow, MyCol) = GetData(i, MyCol)

                If c Then
                    sc += 1
                Else
                    ' Counting stops at the first row that differs: rows 3 to 5 equal and row 6
                    ' different gives 3 from row 3.
                    Exit For
                End If

            Next


        End If


        Return sc

    End Function
    Public Function CountSameCols(ByVal MyRow As Integer, ByVal MyCol As Integer) As Integer


        Dim sc As Integer
        Dim i As Integer

        Dim c As Boolean
        Dim r As Boolean


        sc = 1
        r = ((MyCol + 1) > Me.Cols.Count - 1)


        If Not r Then

            For i = MyCol + 1 To Me.Cols.Count - 1

                c = GetData(MyRow, MyCol) = GetData(MyRow, i)


                If c Then
                    sc += 1
                Else
                    Exit For
                End If
            Next

        End If

        Return sc
    End Function
    Private Function CountSameCols(ByVal MyCaption As String, _
                                      ByVal MyRow As Integer, _
                                      ByVal MyCol As Integer) As Integer


        Dim sc As Integer
        Dim i As Integer

        Dim c As Boolean
        Dim r As Boolean


        sc = 1
        r = ((MyCol + 1) >= Me.Cols.Count - 1)


        If Not r Then

            For i = MyCol + 1 To Me.Cols.Count - 1

                c = GetData(MyRow, MyCol) = GetData(MyRow, i)


                If c Then
                    sc += 1
                Else
                    Exit For
                End If
            Next

        End If

        Return sc

    End Function




    ''' <summary>
    ''' Hook for subclasses; the base returns an empty string.
    ''' </summary>
    Public Overridable Function GetFormatString(ByVal MyRow As Integer, ByVal MyCol As Integer) As String



        Return String.Empty

    End Function

    ''' <summary>
    ''' Hook for subclasses; the base returns Nothing.
    ''' </summary>
    Public Overridable Function GetCellValue(ByVal MyRow As Integer, ByVal MyCol As Integer) As Object


        Return Nothing


    End Function


End Class
End Namespace
