' Removes the rows or columns that a max or min calculation added to the pivot grid. It also keeps
' the fixed pivot ranges and the list of calculated rows and columns in step with the grid.
' OnRemoveMax picks the row or column axis from the show mode and collects the matching calculated
' entries. It deletes them, resets that axis's layout, and then drops the show mode from
' mvarCalculatedRowCols.
Imports C1.Win.C1Chart
Imports System.Math
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Session
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP.ExportAdditionalInfo
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Constructors"

#End Region

#Region "Functions"

#End Region

#Region "Single Criteria Calculated Functions"

#Region "Remove Max Function"

    ''' <summary>
    ''' Any mode other than RowMax, RowMin, ColMax or ColMin matches no Case and changes nothing.
    ''' </summary>
    Private Sub OnRemoveMax(ByVal MyMode As Cydalio.Olap.Data.PivotShowMode)

        Dim intFirstRow As Integer
        Dim intFirstCol As Integer
        Dim arrColsToRemove As List(Of Integer)
        Dim intCol As Integer
        Dim intColKey As Integer
        Dim intColIndex As Integer
        Dim arrRowsToRemove As List(Of Integer)
        Dim intRow As Integer
        Dim intRowKey As Integer
        Dim intRowIndex As Integer

        ' Scanning starts at the first value row or column, so header rows and columns are never
        ' candidates.
        intFirstCol = Me.FirstValueCol
        intFirstRow = Me.FirstValueRow

        Select Case MyMode

            Case Cydalio.Olap.Data.PivotShowMode.RowMax, Cydalio.Olap.Data.PivotShowMode.RowMin

                '#########
                ' ROWS
                '#########

                If Me.Rows.Count > intFirstRow Then

                    arrRowsToRemove = New List(Of Integer)

                    For intRow = intFirstRow To Me.Rows.Count - 1

                        ' A row counts only when its UserData is exactly a CalculatedRowCol with
                        ' the requested show mode, so RowMax rows survive a RowMin removal.
                        If Me.Rows(intRow).UserData IsNot Nothing AndAlso Me.Rows(intRow).UserData.GetType Is GetType(CalculatedRowCol) Then

                            If CType(Me.Rows(intRow).UserData, CalculatedRowCol).PivotShowMode = MyMode Then
                                arrRowsToRemove.Add(intRow)
                            End If

                        End If

                    Next

                    ' With no matches neither branch runs, so the grid, the ranges and
                    ' mvarCalculatedRowCols all stay as they were.
                    If arrRowsToRemove.Count = 1 Then

                        For Each intRowKey In arrRowsToRemove

                            ' Fixed row ranges are adjusted only when row fields exist, and the
                            ' result of RemoveIndex replaces the stored ranges.
                            If Me.RowFields.Count > 0 Then
                                mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.RemoveIndex(intRowKey, MyMode, True)
                            End If

                            Me.Rows.Remove(intRowKey)

                        Next

                        ' The layout is reset once, after every matching row is gone.
                        Me.ResetRowLayout()

                        ' The show mode leaves the calculated list only after its grid rows have
                        ' been removed.
                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveShowMode(MyMode)

                    ElseIf arrRowsToRemove.Count >= 1 Then

                        'delete beginning at back
                        For intRowIndex = arrRowsToRemove.Count - 1 To 0 Step -1

                            ' Walking the list backwards keeps the remaining indices valid: with
                            ' matches at 5 and 8, removing 8 first leaves 5 in place, while
                            ' removing 5 first would shift 8 to 7.
                            If Me.RowFields.Count > 0 Then
                                mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.RemoveIndex(arrRowsToRemove(intRowIndex), MyMode, True)
                            End If

                            Me.Rows.Remove(arrRowsToRemove(intRowIndex))

                        Next

                        Me.ResetRowLayout()

                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveShowMode(MyMode)

                    End If

                End If

            Case Cydalio.Olap.Data.PivotShowMode.ColMax, Cydalio.Olap.Data.PivotShowMode.ColMin

                '#########
                ' COLUMNS
                '#########

                If Me.Cols.Count > intFirstCol Then

                    arrColsToRemove = New List(Of Integer)

                    ' Columns follow the same steps as rows, using ColumnFields,
                    ' mvarFixedColPivotRanges and ResetColumnLayout.
                    For intCol = intFirstCol To Me.Cols.Count - 1

                        If Me.Cols(intCol).UserData IsNot Nothing AndAlso Me.Cols(intCol).UserData.GetType Is GetType(CalculatedRowCol) Then

                            If CType(Me.Cols(intCol).UserData, CalculatedRowCol).PivotShowMode = MyMode Then
                                arrColsToRemove.Add(intCol)
                            End If

                        End If

                    Next

                    If arrColsToRemove.Count = 1 Then

                        For Each intColKey In arrColsToRemove

                            If Me.ColumnFields.Count > 0 Then
                                mvarFixedColPivotRanges = mvarFixedColPivotRanges.RemoveIndex(intColKey, MyMode, True)
                            End If

                            Me.Cols.Remove(intColKey)

                        Next

                        Me.ResetColumnLayout()

                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveShowMode(MyMode)

                    ElseIf arrColsToRemove.Count > 1 Then

                        'delete beginning at back
                        For intColIndex = arrColsToRemove.Count - 1 To 0 Step -1

                            ' Removing from the back keeps the earlier collected column indices
                            ' pointing at the right columns.
                            If Me.ColumnFields.Count > 0 Then
                                mvarFixedColPivotRanges = mvarFixedColPivotRanges.RemoveIndex(arrColsToRemove(intColIndex), MyMode, True)
                            End If

                            Me.Cols.Remove(arrColsToRemove(intColIndex))

                        Next

                        Me.ResetColumnLayout()

                        ' Row and column calculations share the single mvarCalculatedRowCols list,
                        ' and it is filtered by show mode.
                        mvarCalculatedRowCols = mvarCalculatedRowCols.RemoveShowMode(MyMode)

                    End If

                End If

        End Select

    End Sub

#End Region

#End Region

End Class
