' Shows one pivot-table column, picked by index, as a six-column list: a running number, the
' column-member caption, the row-member caption, the value, its share of the column total, and a
' running total. PrepareRowAxis clears the grid and rebuilds it between BeginUpdate and EndUpdate.
' It asks the pivot table to fill a PivotSelectedCellInfo, sums all cell values in one pass, then
' writes one row per cell in a second pass. GetCellValue turns Cell and StaticCell objects into
' values. Rows are filled only in Raw query usage mode.
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Utility
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Solutions
Public Class AdomdPivotTableSelectedCell
	Inherits OLAP.PivotTableSelectedCell


    ''' <summary>
    ''' Being private, the constructor leaves CreateInstance as the only way to obtain an instance
    ''' from outside the class.
    ''' </summary>
    Private Sub New()
    End Sub
    Public Shared Function CreateInstance() As OLAP.PivotTableSelectedCell
        Dim PTS As New AdomdPivotTableSelectedCell
        Return PTS
    End Function

    Public Overrides Sub PrepareRowAxis(ByVal MyPivotTable As OLAP.PivotTable, ByVal MyIndex As Integer)

        Dim CumulatedValue As Double
        Dim MeasureValue As Object, TotalCell As Object
        Dim I As PivotCellInfo, J As PivotCellInfo
        Dim AdomdRowMembers As AdomdMembers, AdomdColumnMembers As AdomdMembers
        Dim MyCount As Integer, TotalValue As Double, ShouldDisplayMember As Boolean, RowMember As String
        Dim ColIndex As Integer

        ' The base preparation runs first, before this grid is emptied and rebuilt.
        MyBase.PrepareRowAxis(MyPivotTable, MyIndex)

        ' Paired with the EndUpdate in the Finally block, so the grid does not redraw while it is
        ' half built.
        BeginUpdate()

        Try

            'Reset rows
            Me.Rows.Count = 0
            Me.Rows.Fixed = 0

            'Reset columns
            Me.Cols.Count = 0
            Me.Cols.Fixed = 0

            'Clear Grid
            Me.Clear()

            'Set empty area color
            Me.Styles.Clear()
            ' This call sits after Styles.Clear so its work is not wiped out. The named styles
            ' looked up below must exist by then.
            PrepareTableStyles(MyPivotTable)
            Me.Styles.EmptyArea.BackColor = SkinColorConstants.TableEmptyAreaBackColor(Me.ColorSchema)

            'Re-set Grid Options
            Me.Rows.Count = 1
            ' Six columns match the header labels at indexes 0 to 5. The fixed row holds the
            ' header, and the fixed column holds the running number.
            Me.Cols.Count = 6
            Me.Rows.Fixed = 1
            Me.Cols.Fixed = 1

            'Set Width
            Me.Cols(0).Width = 30
            Me.Cols(1).Width = 130
            Me.Cols(2).Width = 120
            Me.Cols(3).Width = 130
            Me.Cols(4).Width = 130
            Me.Cols(5).Width = 130

            'Set Grid style
            Me.Rows(0).Style = Me.Styles("FixedRowHeaderStyle")
            Me.Cols(0).Style = Me.Styles("FixedColumnHeaderStyle")
            Me.SetCellStyle(0, 0, Me.Styles("FixedColumnHeaderStyle"))
            Me.Cols(1).Style = Me.Styles("FixedRowHeaderStyle")
            Me.Cols(2).Style = Me.Styles("FixedRowHeaderStyle")
            Me.Cols(3).Style = Me.Styles("DataStyle")
            Me.Cols(4).Style = Me.Styles("DataStylePercentageCol")
            Me.Cols(5).Style = Me.Styles("DataStyleCumulativeCol")

            'Add Header
            Me(0, 0) = "No"
            Me(0, 1) = "X-Axis"
            Me(0, 2) = "Y-Axis"
            Me(0, 3) = "Value"
            Me(0, 4) = "Relative Percentage"
            Me(0, 5) = "Cumulative"

            'Set to allow merging
            Me.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free

            With MyPivotTable
                Select Case .QueryUsageMode
                    Case QueryUsageMode.Raw
                        Dim PivotSelectedCellInfo As New PivotSelectedCellInfo
                        .SetPivotCellInfosColumn(MyIndex, PivotSelectedCellInfo)
                        ' With no row members or no cells, the grid keeps only its header row.
                        If PivotSelectedCellInfo.RowMembers Is Nothing OrElse PivotSelectedCellInfo.ColumnCells Is Nothing OrElse PivotSelectedCellInfo.ColumnCells.Count <= 0 Then Exit Select
                        RowMember = String.Empty
                        ' This is an exact type match. For any other type, the caption stays
                        ' empty, and that caption fills column 2 on every row.
                        If PivotSelectedCellInfo.RowMembers.GetType = GetType(AdomdMembers) Then
                            AdomdRowMembers = CType(PivotSelectedCellInfo.RowMembers, AdomdMembers)
                            RowMember = AdomdRowMembers.GetCaption(False)
                        End If
                        MyCount = 0
                        'Calculate total
                        TotalValue = 0
                        ' In the first pass, cells whose value is Nothing add nothing. For
                        ' example, values 10, Nothing and 30 give a total of 40.
                        For Each I In PivotSelectedCellInfo.ColumnCells
                            TotalCell = GetCellValue(I.Cell)
                            If TotalCell IsNot Nothing Then TotalValue += CType(TotalCell, Double)
                        Next
                        'Put it into the grid
                        CumulatedValue = 0
                        For Each J In PivotSelectedCellInfo.ColumnCells
                            'Add row
                            Rows.Count = Rows.Count + 1
                            MyCount += 1
                            Me(Me.Rows.Count - 1, 0) = MyCount
                            Me(Me.Rows.Count - 1, 2) = RowMember
                            If J.Members IsNot Nothing Then
                                If J.Members.GetType = GetType(AdomdMembers) Then
                                    AdomdColumnMembers = CType(J.Members, AdomdMembers)
                                    Me(Me.Rows.Count - 1, 1) = AdomdColumnMembers.GetCaption(False)
                                End If
                            End If
                            'Filled in from here
                            Me(Me.Rows.Count - 1, 3) = GetCellValue(J.Cell)
                            MeasureValue = GetCellValue(J.Cell)
                            ' This guard keeps the division away from a zero total. Missing or
                            ' zero values show "0.0%". For example, 10 out of 40 shows "25.00%".
                            ShouldDisplayMember = MeasureValue IsNot Nothing AndAlso TotalValue <> 0 AndAlso CType(MeasureValue, Double) <> 0
                            If ShouldDisplayMember Then
                                Me(Me.Rows.Count - 1, 4) = FormatNumber(100 * (CType(MeasureValue, Double) / TotalValue), 2, TriState.True, TriState.False, TriState.True) & "%"
                            Else
                                Me(Me.Rows.Count - 1, 4) = "0.0%"
                            End If
                            ' The running sum skips Nothing values. With 10, Nothing and 30,
                            ' column 5 reads 10.00, 10.00 and 40.00.
                            If MeasureValue IsNot Nothing Then CumulatedValue += CType(MeasureValue, Double)
                            Me(Me.Rows.Count - 1, 5) = FormatNumber(CumulatedValue, 2, TriState.True, TriState.False, TriState.True)
                        Next
                        ' Under free merging, adjacent identical row captions in column 2 can
                        ' merge into one cell.
                        Me.Cols(2).AllowMerging = True
                        ' Auto-sizing replaces the fixed widths set earlier, but only when Raw
                        ' mode reaches this point.
                        For ColIndex = 0 To Me.Cols.Count - 1
                            Me.AutoSizeCol(ColIndex)
                        Next ColIndex
                    Case QueryUsageMode.Standard
                        'Do nothing
                End Select
            End With

        Finally
            ' Still reached after an exception, before it passes to the caller.
            EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the raw value of a Cell, or the VA of a StaticCell when IsNumeric accepts it.
    ''' Anything else gives Nothing, which callers treat as a missing value.
    ''' </summary>
    Private Function GetCellValue(ByVal MyValue As Object) As Object
        Dim _Value As Object
        If MyValue Is Nothing Then Return Nothing
        If MyValue.GetType = GetType(Cell) Then
            _Value = CType(MyValue, Cell).Value
        ElseIf MyValue.GetType = GetType(StaticCell) Then
            If IsNumeric(CType(MyValue, StaticCell).VA) Then
                _Value = CType(MyValue, StaticCell).VA
            Else
                _Value = Nothing
            End If
        Else
            _Value = Nothing
        End If
        Return _Value
    End Function

    ''' <summary>
    ''' Uses the same type dispatch as GetCellValue but returns display text: FormattedValue for a
    ''' Cell and FV for a numeric StaticCell. Every other case gives an empty string rather than
    ''' Nothing.
    ''' </summary>
    Private Function GetFormattedCellValue(ByVal MyValue As Object) As String
        Dim _Value As String
        If MyValue Is Nothing Then
            _Value = String.Empty
        ElseIf MyValue.GetType = GetType(Cell) Then
            _Value = CType(MyValue, Cell).FormattedValue
        ElseIf MyValue.GetType = GetType(StaticCell) Then
            If IsNumeric(CType(MyValue, StaticCell).VA) Then
                _Value = CType(MyValue, StaticCell).FV
            Else
                _Value = String.Empty
            End If
        Else
            _Value = String.Empty
        End If
        Return _Value
    End Function

End Class
