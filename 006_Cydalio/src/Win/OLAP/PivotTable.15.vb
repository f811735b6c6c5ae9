' Counts how many consecutive cells repeat a starting cell's value, either down a column or across
' a row of the grid, using GetData for each comparison. It also declares two overridable per-cell
' hooks whose base versions return empty results.
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Common
Imports Cydalio.Solutions

Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data


Namespace Win.OLAP
Partial Public MustInherit Class PivotTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid


    ''' <summary>
    ''' Returns 1 for the start cell plus each following row whose value in MyCol equals the start
    ''' value, stopping at the first mismatch; e.g. column values A, A, B from MyRow give 2.
    ''' </summary>
    Public Function CountSameRows(ByVal MyRow As Integer, ByVal MyCol As Integer) As Integer


        Dim sc As Integer
        Dim i As Integer

        Dim c As Boolean
        Dim r As Boolean

        sc = 1
        ' When MyRow is the last row, the scan is skipped and the result stays 1.
        r = ((MyRow + 1) > (Me.Rows.Count - 1))

        If Not r Then

            For i = MyRow + 1 To Me.Rows.Count - 1

                c = GetData(MyRow, MyCol) = GetData(i, MyCol)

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
    ''' Same run count as CountSameRows but scanning rightward along MyRow; e.g. row values X, X, X,
    ''' Y from MyCol give 3.
    ''' </summary>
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
    ''' <summary>
    ''' Uses the same rightward counting rule as the public overload, giving 1 when MyCol is the
    ''' last column.
    ''' </summary>
    Private Function CountSameCols(ByVal MyCaption As String, _
                                      ByVal MyRow As Integer, _
                                      ByVal MyCol As Integer) As Integer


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




    ''' <summary>
    ''' The base implementation supplies String.Empty for every cell; derived classes can override
    ''' it.
    ''' </summary>
    Public Overridable Function GetFormatString(ByVal MyRow As Integer, ByVal MyCol As Integer) As String



        Return String.Empty

    End Function

    ''' <summary>
    ''' The base implementation returns Nothing for every cell.
    ''' </summary>
    Public Overridable Function GetCellValue(ByVal MyRow As Integer, ByVal MyCol As Integer) As Object


        Return Nothing


    End Function


End Class
End Namespace
