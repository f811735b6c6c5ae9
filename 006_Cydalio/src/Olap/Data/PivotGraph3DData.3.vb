Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.DBServer

Imports C1.Win.C1Chart3D

Imports System
Imports System.Drawing
Imports HT = C1.Win.C1Chart.HeaderFooterTextType
Imports SR = Cydalio.Olap.OlapMsgs
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Namespace Olap.Data
Partial Public Class PivotGraph3DData

#Region " Data Methods "

    ''' <summary>
    ''' Fills the 3D chart with the pivot values. When the chart has no
    ''' data set yet, a small data set with random values is created first.
    ''' </summary>
    ''' <param name="MyPivotGraph3D"></param>
    ''' <remarks></remarks>
    Public Sub SetDataFor3DGraph(ByVal MyPivotGraph3D As PivotGraph3D)
        Try
            With MyPivotGraph3D
                Dim data As Chart3DDataSetGrid = _
                    .Chart3D.ChartArea.DataSeries.GetDataSet()
                Dim i, j As Integer
                Dim series As Integer
                Dim sinY As Boolean
                Dim random As System.Random
                Dim d(,) As Double

                If data Is Nothing Then
                    random = New System.Random()
                    ReDim d(1, 1)

                    For j = 0 To 1

                        For i = 0 To 1

                            ' With j of 0 both terms are zero, so the first column of the sample
                            ' surface is always 0.
                            sinY = (j Mod 2 = 0)

                            If sinY Then
                                d(i, j) = j * 5 * random.NextDouble() + Math.Sin(2 * j * j * i)
                            Else
                                d(i, j) = j * -5 * random.NextDouble() + Math.Sin(2 * j * i)
                            End If
                        Next
                    Next

                    data = New Chart3DDataSetGrid(0, 0, 1, 1, d)
                    .Chart3D.ChartArea.DataSeries.SetDataSet(data)
                End If

                ' Read back from the chart rather than keeping the local set, so the grid sized
                ' and filled below is the one the chart holds.
                data = .Chart3D.ChartArea.DataSeries.GetDataSet()

                If Not data Is Nothing Then
                    ' Counts include both bounds, so bounds 1 to 4 give 4 columns. Rows follow the
                    ' first dimension of Me.Data and columns the second.
                    data.ColumnCount = Me.Data.GetUpperBound(1) - Me.Data.GetLowerBound(1) + 1
                    data.RowCount = Me.Data.GetUpperBound(0) - Me.Data.GetLowerBound(0) + 1
                    data.RowOrigin = 0
                    data.ColumnOrigin = 0
                    data.RowDelta = 1
                    data.ColumnDelta = 1

                    For series = _
                        Me.Data.GetLowerBound(0) To _
                        Me.Data.GetUpperBound(0)

                        For i = Me.Data.GetLowerBound(1) To Me.Data.GetUpperBound(1)
                            ' Me.Data is read as 1-based, so Me.Data(1, 1) lands in grid cell (0,
                            ' 0); a lower bound of 0 would pass -1 as a grid index.
                            data.SetValue(series - 1, i - 1, _
                                CDbl(Me.Data(series, i)))
                        Next
                    Next
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

End Class
End Namespace
