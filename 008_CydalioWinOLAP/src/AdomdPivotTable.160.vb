' Applies, clears or reapplies a number format for one pivot measure. DoFormatOperation first
' confirms the argument is exactly a PivotMeasure, then branches on the operation. CellFormat asks
' the user for a format through a dialog and stores it on the measure. ClearFormat resets static
' cells and refreshes the table. Any other operation scans the grid for cells tied to the measure
' and pushes its format through UpdateCellFormatValue. ClearFormat and the default branch both
' walk PivotCellSet, indexed (column, row), and set ManulCellFormat before refreshing.
Imports Cydalio.Win.Controls
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Solutions
Imports Cydalio.OlapServer.Data.Adomd
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub DoFormatOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)

        Dim m_ValidVariables As Boolean
        Dim m_PivotMeasure As PivotMeasure
        Try
            If MyObject Is Nothing Then Exit Sub
            ' The exact type comparison rejects subclasses of PivotMeasure as well as other types,
            ' and the method returns without reporting anything.
            If MyObject.GetType IsNot GetType(Cydalio.Olap.Data.PivotMeasure) Then Exit Sub
            m_PivotMeasure = DirectCast(MyObject, Cydalio.Olap.Data.PivotMeasure)
            ' The Select below runs only when this flag is set, which happens only after the cast
            ' succeeds.
            m_ValidVariables = True
        Catch ex As Exception
            HandleError(True, Me.ToString, "DoFormatOperation", ex)
            Exit Sub
        End Try

        If m_ValidVariables Then

            Select Case MyOperation
                Case PivotTableOperations.CellFormat
                    Dim myFormat As String = String.Empty
                    Dim m_Frm As FormFormat
                    Dim m_FoundFormat As Boolean = False

                    Try
                        ' The current cell is inspected only in Formatting mode. In any other mode
                        ' m_FoundFormat stays False, so the dialog opens.
                        If MyBase.Display = QueryUsageMode.Formatting Then

                            If (TypeOf MyBase.PivotCellSet(ColIndex, RowIndex) Is Cell) Then
                                m_FoundFormat = True
                            Else
                                m_FoundFormat = False
                            End If

                        End If

                        ' When the selected cell is a Cell, the method returns without a dialog.
                        ' Finally still runs, but m_Frm is Nothing then.
                        If Not m_FoundFormat Then
                            m_Frm = New FormFormat(m_PivotMeasure, MyBase.InstanceGuid)
                            ShowChildForm(m_Frm)
                            If m_Frm.OK Then
                                ' FP1 is read only when the user confirms. Cancelling leaves
                                ' myFormat empty, so the measure keeps its old format.
                                myFormat = CStr(m_Frm.FP1)
                            End If
                        Else
                            Exit Sub
                        End If

                        If myFormat.Equals(String.Empty) = False Then

                            m_PivotMeasure.FormatedValue = myFormat

                        End If
                    Finally
                        ' This branch has no Catch, so a failure in the dialog propagates to the
                        ' caller after the form is disposed here.
                        If Not m_Frm Is Nothing Then
                            m_Frm.Dispose()
                        End If
                    End Try
                    Exit Sub
                Case PivotTableOperations.ClearFormat

                    Dim m_FoundCellFormat = False
                    Dim m_StaticCell As StaticCell
                    Dim mycell As Cell

                    ' Rows form the outer loop and columns the inner one, while PivotCellSet takes
                    ' the column first. With zero rows or columns nothing is scanned.
                    For r As Integer = 0 To MyBase.RowsCount - 1
                        For c As Integer = 0 To MyBase.ColumnsCount - 1

                            If (TypeOf MyBase.PivotCellSet(c, r) Is Cell) Then

                                mycell = DirectCast(MyBase.PivotCellSet(c, r), Cell)


                                'find out if this cell is the same as formatted measure
                                If Not mycell Is Nothing Then
                                    'is it the same cell as the format cell ?
                                    m_FoundCellFormat = True


                                End If

                            ElseIf MyBase.PivotCellSet(c, r).GetType = GetType(StaticCell) Then


                                m_StaticCell = DirectCast(MyBase.PivotCellSet(c, r), StaticCell)

                                ' When there are no fields, static cells are left untouched.
                                If (MyBase.PivotFieldSet Is Nothing OrElse MyBase.PivotFieldSet.PivotFieldTable.DgbPivotFields.Count = 0) Then

                                    'No Fields

                                ElseIf MyBase.PivotFieldSet.PivotFieldDefaults.PivotMeasuresInColumns Then

                                    'Loop through the Rows

                                    If m_StaticCell.CV IsNot Nothing Then
                                        ' A static cell's CV is restored to its FV only when CV is
                                        ' already set. Unset cells stay unset.
                                        m_StaticCell.CV = m_StaticCell.FV
                                    End If

                                ElseIf MyBase.PivotFieldSet.GetDefaultAxisForMeasures = AxisENum.Column Then

                                    If m_StaticCell.CV IsNot Nothing Then
                                        m_StaticCell.CV = m_StaticCell.FV

                                    End If


                                End If


                            End If


                        Next
                    Next


                    ' The flag turns True for any non-Nothing Cell anywhere in the grid, not for
                    ' one particular cell. UpdateCellFormatValue then receives the original object
                    ' and an empty format.
                    If m_FoundCellFormat Then
                        UpdateCellFormatValue(MyObject, MyOperation, String.Empty)
                    End If

                    ' This branch refreshes every time, while the default branch refreshes only in
                    ' Formatting mode.
                    Me.ManulCellFormat = True
                    MyBase.RefreshPivotTable()
                    Exit Sub
                Case Else


                    Dim m_FoundCellFormat = False

                    Try

                        'Loop through the X and Y values
                        Dim m_ValueX As Integer = 0
                        Dim m_ValueY As Integer = 0
                        ' With RowsCount = 0 the bound is -1, so the loops below do not run and
                        ' the flag stays False.
                        Dim m_MaxRowIndex As Integer = MyBase.RowsCount - 1
                        Dim m_MaxColIndex As Integer = MyBase.ColumnsCount - 1

                        Dim mycell As Cell
                        Dim mymeasure As PivotMeasure
                        Dim m_StaticCell As StaticCell

                        For m_ValueY = 0 To m_MaxRowIndex

                            For m_ValueX = 0 To m_MaxColIndex


                                If (TypeOf MyBase.PivotCellSet(m_ValueX, m_ValueY) Is Cell) Then
                                    mycell = DirectCast(MyBase.PivotCellSet(m_ValueX, m_ValueY), Cell)

                                    ' Both sides are converted to Double. For example, "12.5" and
                                    ' "12.50" both become 12.5 and match. A non-numeric value
                                    ' throws InvalidCastException, which the Catch below reports.
                                    If (mycell.Value IsNot Nothing AndAlso CType(mycell.Value.ToString, Double).Equals(CType(m_PivotMeasure.FormatedValue, Double))) Then


                                        'We found a match here
                                        mymeasure = DirectCast(MeasureTable.MeasureTable(m_ValueX, m_ValueY), PivotMeasure)

                                        ' With no measure recorded at this grid position, the cell
                                        ' counts as a match.
                                        If (mymeasure Is Nothing) Then
                                            m_FoundCellFormat = True
                                        End If

                                        If Not m_FoundCellFormat Then
                                            ' The flag is set when the measure at this position
                                            ' sits at different CellX/CellY coordinates than
                                            ' m_PivotMeasure. For example, (2,3) against (2,4)
                                            ' gives True. Once True, the flag stays True for the
                                            ' rest of the scan.
                                            m_FoundCellFormat = Not ((mymeasure.CellY = m_PivotMeasure.CellY AndAlso mymeasure.CellX = m_PivotMeasure.CellX))
                                        End If

                                    End If

                                ElseIf MyBase.PivotCellSet(m_ValueX, m_ValueY).GetType = GetType(StaticCell) Then


                                    m_StaticCell = DirectCast(MyBase.PivotCellSet(m_ValueX, m_ValueY), StaticCell)


                                    If (MyBase.PivotFieldSet Is Nothing OrElse MyBase.PivotFieldSet.PivotFieldTable.DgbPivotFields.Count = 0) Then
                                        If m_StaticCell.CV Is Nothing AndAlso m_StaticCell.FV Is Nothing Then
                                            ' With no fields, each static cell that has neither CV
                                            ' nor FV writes its RV into FormatedValue. A later
                                            ' cell overwrites an earlier one.
                                            m_PivotMeasure.FormatedValue = m_StaticCell.RV
                                        End If

                                    ElseIf MyBase.PivotFieldSet.PivotFieldDefaults.PivotMeasuresInColumns Then

                                        'Found it
                                        mymeasure = DirectCast(MeasureTable.MeasureTable(m_ValueX, m_ValueY), PivotMeasure)

                                        ' When measures are in columns, every static cell is
                                        ' checked against the measure table without comparing
                                        ' values first.
                                        If mymeasure Is Nothing Then
                                            m_FoundCellFormat = True
                                        End If

                                        If Not m_FoundCellFormat Then
                                            m_FoundCellFormat = Not ((mymeasure.CellY = m_PivotMeasure.CellY AndAlso mymeasure.CellX = m_PivotMeasure.CellX))
                                        End If


                                    End If


                                End If
                            Next
                        Next


                        If m_FoundCellFormat Then

                            ' The measure's current FormatedValue, which the static-cell loop
                            ' above may have replaced, is passed as the format string.
                            UpdateCellFormatValue(m_PivotMeasure, MyOperation, CStr(m_PivotMeasure.FormatedValue))

                        End If

                        Me.ManulCellFormat = True

                        If MyBase.Display = QueryUsageMode.Formatting Then
                            ' IsFinished is reset before the refresh so the table is rebuilt, but
                            ' only in Formatting mode.
                            MyBase.IsFinished = False
                            Me.RefreshPivotTable()
                        End If

                        Exit Sub
                    Catch ex As Exception
                        ' Any conversion or lookup failure during the scan is reported here, and
                        ' the table is not refreshed.
                        HandleError(True, Me.ToString, "DoFormatOperation", ex)
                        Exit Sub
                    End Try
            End Select
        End If


    End Sub

End Class
