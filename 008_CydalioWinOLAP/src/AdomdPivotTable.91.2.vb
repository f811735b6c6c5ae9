' Removes the calculated rows or columns added for one split mode, along with their split entries
' in the fixed pivot ranges, and then drops that mode's calculated definitions. Row modes scan
' Rows from FirstRowID, and column modes scan Cols from FirstColID. Both collect the indices whose
' UserData is a CalculatedRowCol with a matching DependsSplit. Any other mode, or a scan with no
' matches, leaves the table untouched.
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Win.Common

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' MyMode picks both the axis and the entries that match, so SplitRowsTotals removes only rows
    ''' whose DependsSplit is SplitRowsTotals.
    ''' </summary>
    Private Sub OnRemoveOccurences(ByVal MyMode As PivotShowMode)

        Dim i As Integer

        Dim FirstCal As Integer

        Dim RcList As List(Of Integer)

        Dim z As Integer

        Dim FirstR As Integer

        Dim RowSetList As List(Of Integer)

        Dim f As Integer

        Dim RIdx As Integer

        Dim x As Integer

        Dim y As Integer

        ' Rows and columns before these first IDs are never scanned or removed.
        FirstCal = Me.FirstColID
        FirstR = Me.FirstRowID

        Select Case MyMode
            Case PivotShowMode.SplitRowsData, PivotShowMode.SplitRowsTotals

                If Me.Rows.Count > FirstR Then

                    RowSetList = New List(Of Integer)

                    For i = FirstR To Me.Rows.Count - 1

                        If Me.Rows(i).UserData IsNot Nothing Then

                            ' This exact-type test skips any other UserData, including types
                            ' derived from CalculatedRowCol.
                            If Me.Rows(i).UserData.GetType Is GetType(CalculatedRowCol) Then

                                If CType(Me.Rows(i).UserData, CalculatedRowCol).DependsSplit = MyMode Then

                                    RowSetList.Add(i)

                                End If

                            End If

                        End If

                    Next

                    If RowSetList.Count = 1 Then

                        For Each RIdx In RowSetList

                            If Me.FixedRowPivotRanges.Count > 0 Then

                                ' The split entry is deleted while the index still refers to this
                                ' row, before Rows.Remove changes positions.
                                mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.DeleteSpliter(RIdx, MyMode, True)

                            End If

                            Me.Rows.Remove(RIdx)

                        Next

                        ' Fixed rows are refreshed once, after all removals, and only then are
                        ' MyMode's definitions dropped.
                        Me.UpdateFixedRows()

                        mvarCalculatedRowCols = mvarCalculatedRowCols.DeleteCalculedRowCol(MyMode)

                    ElseIf RowSetList.Count > 1 Then

                        ' Indices were collected in ascending order, so walking them backward
                        ' keeps each lower index valid; for matches at 4 and 7, row 7 goes first
                        ' and row 4 stays where it was.
                        For y = RowSetList.Count - 1 To 0 Step (-1)

                            If Me.FixedRowPivotRanges.Count > 0 Then

                                mvarFixedRowPivotRanges = mvarFixedRowPivotRanges.DeleteSpliter(RowSetList(y), MyMode, True)

                            End If

                            Me.Rows.Remove(RowSetList(y))

                        Next

                        Me.UpdateFixedRows()

                        mvarCalculatedRowCols = mvarCalculatedRowCols.DeleteCalculedRowCol(MyMode)

                    End If

                End If

            Case PivotShowMode.SplitColsData, PivotShowMode.SplitColsTotals

                ' The same steps as the row branch, applied to columns, fixed column ranges and
                ' UpdateFixedCols.
                If Me.Cols.Count > FirstCal Then

                    RcList = New List(Of Integer)

                    For z = FirstCal To Me.Cols.Count - 1

                        If Me.Cols(z).UserData IsNot Nothing Then

                            If Me.Cols(z).UserData.GetType Is GetType(CalculatedRowCol) Then

                                If CType(Me.Cols(z).UserData, CalculatedRowCol).DependsSplit = MyMode Then

                                    RcList.Add(z)

                                End If

                            End If

                        End If

                    Next

                    If RcList.Count = 1 Then

                        For Each f In RcList

                            If Me.FixedColPivotRanges.Count > 0 Then

                                mvarFixedColPivotRanges = mvarFixedColPivotRanges.DeleteSpliter(f, MyMode, True)

                            End If

                            Me.Cols.Remove(f)

                        Next

                        Me.UpdateFixedCols()

                        mvarCalculatedRowCols = mvarCalculatedRowCols.DeleteCalculedRowCol(MyMode)

                    ElseIf RcList.Count > 1 Then

                        For x = RcList.Count - 1 To 0 Step (-1)

                            If Me.FixedColPivotRanges.Count > 0 Then

                                mvarFixedColPivotRanges = mvarFixedColPivotRanges.DeleteSpliter(RcList(x), MyMode, True)

                            End If

                            Me.Cols.Remove(RcList(x))

                        Next

                        Me.UpdateFixedCols()

                        mvarCalculatedRowCols = mvarCalculatedRowCols.DeleteCalculedRowCol(MyMode)

                    End If

                End If

        End Select

    End Sub

End Class
