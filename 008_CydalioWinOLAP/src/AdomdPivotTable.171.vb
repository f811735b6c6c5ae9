Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports System.Runtime.InteropServices.Marshal
Imports Cydalio.OlapServer.Adomd
Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Calculations"
#Region "Descriptive statistics"
    'just needs to loop through cells for now
    Public Overrides Sub PrepareDescriptiveStatistics(ByRef MySourceMeasure As PivotMeasure)
        Dim StDev As PivotMeasure
        Dim Avg As PivotMeasure
        Try
            Select Case _PivotView.GetViewType

                Case PivotView.TableDefinition.Standard
                Case PivotView.TableDefinition.Cube
                Case PivotView.TableDefinition.Tabular
                Case PivotView.TableDefinition.Relational
                    ' VB Case blocks do not fall through, so the empty Standard, Cube and Tabular
                    ' cases do nothing and only a Relational view exits when TabularData is
                    ' Nothing.
                    If TabularData Is Nothing Then Exit Sub

            End Select

            'first, loop through and find avg
            Dim j As Integer
            Dim Count As Integer
            Select Case _PivotView.GetViewType
                Case PivotView.TableDefinition.Standard
                    Dim i As Integer
                    For i = ColumnHeadingOffset To CInt(_PivotView.ColumnHeaderIndex) - 1 'we can find out the unique tuples by finding data offset.
                        If _PivotView.ColumnHeaderValue(i)(_PivotView.ColumnHeaderIndex - 1).IsMeasure Then

                            'we can find the last level and obtain the fields...
                            Dim BehindMeasuresKey As Integer = 0
                            For BehindMeasuresKey = DataRowOffset To CType(_PivotView.RowHeaderValue.Length, Integer) - 1
                                If _PivotView.RowHeaderValue(BehindMeasuresKey)(_PivotView.ColumnHeaderValue(i).Length - 1).IsMeasure = True Then Exit For
                            Next
                            ' Count is the number of data rows before the first measure row; with
                            ' DataRowOffset 2 and a measure at row 5, Count is 3. With no measure
                            ' row, the loop ends at Length and all data rows are counted.
                            Count = BehindMeasuresKey - DataRowOffset
                            Exit For
                        End If
                    Next
            End Select

            ' If Count stays 0, the bounds are (1, -1) and the second dimension is empty.
            Dim ArrOfAvg(1, Count - 1) As Object
            j = 0
            Dim i2 As Integer
            For i2 = ColumnHeadingOffset To CInt(_PivotView.ColumnHeaderIndex) - 1 'we can find out the unique tuples by finding data offset.
                If _PivotView.ColumnHeaderValue(i2)(_PivotView.ColumnHeaderIndex - 1).IsMeasure Then 'we do tuples until such time as we find no more measures?
                    For i As Integer = DataRowOffset To DataRowOffset + Count - 1

                        Avg = CType(Me.Value(i, i2), PivotMeasure)

                        ArrOfAvg(0, j) = Avg.Value
                        j = j + 1

                    Next 'do i on column

                    ' Only the first measure column is read.
                    Exit For 'break after first unique tuple has been counted.
                End If
            Next

            Dim z As Integer
            'loop through again and Find last occurence of standard deviation here
            Dim LastCoord As Integer

            LastCoord = DataRowOffset
            Dim SpreadColumn As Integer = 0
            Dim k As Integer
            Select Case _PivotView.GetViewType
                Case PivotView.TableDefinition.Standard
                    For k = DataRowOffset To CInt(_PivotView.RowHeaderValue.Length) - 1
                        ' LastCoord keeps the last measure row found and stays at DataRowOffset
                        ' when there is none.
                        If _PivotView.RowHeaderValue(k)(_PivotView.ColumnHeaderValue(ColumnHeadingOffset).Length - 1).IsMeasure Then
                            LastCoord = k
                        End If
                    Next
            End Select
            StDev = CType(Me.Value(LastCoord, SpreadColumn), PivotMeasure)

            'we know now how many times to iterate
            For z = 0 To Count - 1

                If StDev.Value <> 1.7976931348623157E+308 And StDev.Value > 100 Then
                    ZeroTheSourceMeasure(Me, CInt(StDev.Value), SourceMeasure, SpreadColumn, j)
                Else
                    ZeroTheSourceMeasure(Me, 1.7976931348623157E+308, SourceMeasure, SpreadColumn, j)
                End If
                Dim TheArray As Array
                TheArray = SourceMeasure.GetArray
            Next
        Catch ex As Exception
            ' Errors are passed to HandleError and not rethrown, so the caller returns normally.
            HandleError(ex)
        End Try
    End Sub

#End Region
#End Region
End Class
