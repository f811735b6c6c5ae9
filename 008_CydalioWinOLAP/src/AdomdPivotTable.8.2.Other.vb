' Left out: the other model's DisplayExceptions (WorkspaceState/WorkspaceGrid styles, a MatchList, Top10/Bottom10 connectors no PivotException holds); written over the kept cell set in AdomdPivotTable.Exceptions.Gaps.vb.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports System.Drawing

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Displays the exception inside the grid
    ''' </summary>
    Private Sub DisplayExceptions(ByRef MyPivotMeasure As PivotMeasure, ByRef MyException As PivotException)
        ' Any exception ends the method silently, keeping the cells and widths changed so far;
        ' both parameters are ByRef, and the exception's style strings, ConnectorValue1 and
        ' MatchList are changed in place.
        Try
            ' In every grid scan, the outer variable ExcRow runs from ExceptionCellColumnStart up
            ' to NumberOfColumns - 1 and the inner ExcColumn from ExceptionCellRowStart up to
            ' NumberOfRows - 1. The grid indexers are always called with ExcColumn first.
            Dim ExcColumnStart As Integer = ExceptionCellColumnStart
            Dim ExcRowStart As Integer = ExceptionCellRowStart
            Dim oValue As Object = Nothing
            Dim es As CellStyle = Nothing

            ' es is the base from which both exception styles are copied; if DataStyle is missing,
            ' es stays Nothing, the BuildString call below throws, and the outer Catch ends the
            ' method before any cell is styled.
            If WorkspaceState.Styles("DataStyle") IsNot Nothing Then
                es = CType(WorkspaceState.Styles("DataStyle"), CellStyle)
            End If

            ' Styles named by the exception's current high and low strings are removed so that the
            ' two Add calls below create them afresh.
            If WorkspaceState.Styles(MyException.ExceptionCssStyleHigh) IsNot Nothing Then WorkspaceState.Styles.Remove(MyException.ExceptionCssStyleHigh)
            If WorkspaceState.Styles(MyException.ExceptionCssStyleLow) IsNot Nothing Then WorkspaceState.Styles.Remove(MyException.ExceptionCssStyleLow)

            ' The high style starts as a copy of DataStyle through ParseString(BuildString()) and
            ' then takes the exception's high font and colours; a colour property that is Nothing
            ' becomes the default Color value, because If with Nothing and a Color has type Color.
            Dim Cse As CellStyle = CType(WorkspaceState.Styles.Add(MyException.ExceptionCssStyleHigh), CellStyle)
            Cse.ParseString(es.BuildString())
            Cse.Font = CType(MyException.ExceptionFontHigh, Font)
            Cse.ForeColor = If(MyException.ExceptionForeColorHigh Is Nothing, Nothing, CType(MyException.ExceptionForeColorHigh, Color))
            Cse.BackColor = If(MyException.ExceptionBackColorHigh Is Nothing, Nothing, CType(MyException.ExceptionBackColorHigh, Color))

            Dim Csw As CellStyle
            ' The low style is built the same way from the exception's low font and colours; of
            ' the connectors here, only LessThanOrEqual applies it.
            Csw = CType(WorkspaceState.Styles.Add(MyException.ExceptionCssStyleLow), CellStyle)
            Csw.ParseString(es.BuildString())
            Csw.Font = CType(MyException.ExceptionFontLow, Font)
            Csw.ForeColor = If(MyException.ExceptionForeColorLow Is Nothing, Nothing, CType(MyException.ExceptionForeColorLow, Color))
            Csw.BackColor = If(MyException.ExceptionBackColorLow Is Nothing, Nothing, CType(MyException.ExceptionBackColorLow, Color))

            'Sync datstyle customization
            MyException.ExceptionCssStyleHigh = Cse.BuildString()
            ' From here on, both properties hold the BuildString text of the two styles, and these
            ' values are what the closing scan compares cell style names against and what the next
            ' call uses in its Remove and Add lookups.
            MyException.ExceptionCssStyleLow = Csw.BuildString()

            Dim ExcColumn As Integer
            Dim ExcRow As Integer
            Dim pm As PivotMeasure

            ' Each comparison connector scans the whole grid range; the Top/Bottom and average
            ' connectors work from MatchList after PrepareExceptionCells. None returns at once,
            ' before the MatchList rebuild at the end.
            Select Case MyException.ExceptionConnector
                Case PivotExceptionConnector.None
                    Exit Sub
                ' In every scan case, a cell is considered only when the measure at that position
                ' has the same name as MyPivotMeasure (String.CompareTo, case-sensitive) and the
                ' grid holds a value; each value and connector value is converted with CType to
                ' Double.
                Case PivotExceptionConnector.LessThan
                    'Display dynamic exceptions
                    For ExcRow = ExcColumnStart To NumberOfColumns - 1
                        For ExcColumn = ExcRowStart To NumberOfRows - 1
                            pm = WorkspacePivotGrid.Measures(ExcColumn, ExcRow)
                            oValue = Nothing
                            If pm Is Nothing Then Continue For
                            If pm.Name.CompareTo(MyPivotMeasure.Name) <> 0 Then Continue For
                            oValue = WorkspaceGrid(ExcColumn, ExcRow)
                            If oValue Is Nothing Then Continue For
                            ' LessThan styles values inside the closed range from ConnectorValue1
                            ' to ConnectorValue2. With 10 and 20, the value 15 is styled, and the
                            ' values 9 and 25 are not.
                            If CType(oValue, Double) >= CType(MyException.ConnectorValue1, Double) AndAlso CType(oValue, Double) <= CType(MyException.ConnectorValue2, Double) Then
                                StyleDataCell(ExcColumn, ExcRow, Cse)
                                'Update Flex width
                                If ColWidth(ColVisMap(ExcColumn)) < GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X")) Then
                                    'ColWidth was updated, so add a space
                                    'before the next column.
                                    ColWidth(ColVisMap(ExcColumn)) = CInt(GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X"))) + 2
                                End If
                            End If
                        Next ExcColumn
                        ' InitializeLandscapeFlexGrids is called once per outer index after its
                        ' inner scan, whether or not any cell matched.
                        InitializeLandscapeFlexGrids(ExcRow)
                    Next ExcRow

                ' LessThanOrEqual marks two bands: values at or below ConnectorValue1 get the high
                ' style, and values at or above ConnectorValue2 get the low style. With 10 and 20,
                ' the value 5 is high, 25 is low and 15 is untouched; if the bands overlap, the
                ' high test wins because it is checked first.
                Case PivotExceptionConnector.LessThanOrEqual
                    For ExcRow = ExcColumnStart To NumberOfColumns - 1
                        For ExcColumn = ExcRowStart To NumberOfRows - 1
                            pm = WorkspacePivotGrid.Measures(ExcColumn, ExcRow)
                            oValue = Nothing
                            If pm Is Nothing Then Continue For
                            If pm.Name.CompareTo(MyPivotMeasure.Name) <> 0 Then Continue For
                            oValue = WorkspaceGrid(ExcColumn, ExcRow)
                            If oValue Is Nothing Then
                            Else
                                If CType(oValue, Double) <= CType(MyException.ConnectorValue1, Double) Then
                                    StyleDataCell(ExcColumn, ExcRow, Cse)
                                    'Update Flex width
                                    If ColWidth(ColVisMap(ExcColumn)) < GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X")) Then
                                        'ColWidth was updated, so add a space
                                        'before the next column.
                                        ColWidth(ColVisMap(ExcColumn)) = CInt(GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X"))) + 2
                                    End If
                                ElseIf CType(oValue, Double) >= CType(MyException.ConnectorValue2, Double) Then
                                    StyleDataCell(ExcColumn, ExcRow, Csw)
                                    'Update Flex width
                                    If ColWidth(ColVisMap(ExcColumn)) < GetTextSize(Csw.Font, StrDup(Csw.CalcImprovedTextSize(), "X")) Then
                                        'ColWidth was updated, so add a space
                                        'before the next column.
                                        ColWidth(ColVisMap(ExcColumn)) = CInt(GetTextSize(Csw.Font, StrDup(Csw.CalcImprovedTextSize(), "X"))) + 2
                                    End If
                                End If
                            End If
                        Next ExcColumn
                        InitializeLandscapeFlexGrids(ExcRow)
                    Next ExcRow
                ' NotEqual styles every value that differs from ConnectorValue1; ConnectorValue2
                ' is not used.
                Case PivotExceptionConnector.NotEqual
                    'Display dynamic exceptions
                    For ExcRow = ExcColumnStart To NumberOfColumns - 1
                        For ExcColumn = ExcRowStart To NumberOfRows - 1
                            pm = WorkspacePivotGrid.Measures(ExcColumn, ExcRow)
                            oValue = Nothing
                            If pm Is Nothing Then Continue For
                            If pm.Name.CompareTo(MyPivotMeasure.Name) <> 0 Then Continue For
                            oValue = WorkspaceGrid(ExcColumn, ExcRow)
                            If oValue Is Nothing Then
                            Else
                                If CType(oValue, Double) <> CType(MyException.ConnectorValue1, Double) Then
                                    StyleDataCell(ExcColumn, ExcRow, Cse)
                                    'Update Flex width
                                    If ColWidth(ColVisMap(ExcColumn)) < GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X")) Then
                                        'ColWidth was updated, so add a space
                                        'before the next column.
                                        ColWidth(ColVisMap(ExcColumn)) = CInt(GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X"))) + 2
                                    End If
                                End If
                            End If
                        Next ExcColumn
                        InitializeLandscapeFlexGrids(ExcRow)
                    Next ExcRow
                ' Equal uses an exact Double comparison, so a value such as 0.1 + 0.2 does not
                ' match a ConnectorValue1 of 0.3.
                Case PivotExceptionConnector.Equal
                    'Display dynamic exceptions
                    For ExcRow = ExcColumnStart To NumberOfColumns - 1
                        For ExcColumn = ExcRowStart To NumberOfRows - 1
                            pm = WorkspacePivotGrid.Measures(ExcColumn, ExcRow)
                            oValue = Nothing
                            If pm Is Nothing Then Continue For
                            If pm.Name.CompareTo(MyPivotMeasure.Name) <> 0 Then Continue For
                            oValue = WorkspaceGrid(ExcColumn, ExcRow)
                            If oValue Is Nothing Then
                            Else
                                If CType(oValue, Double) = CType(MyException.ConnectorValue1, Double) Then
                                    StyleDataCell(ExcColumn, ExcRow, Cse)
                                    'Update Flex width
                                    If ColWidth(ColVisMap(ExcColumn)) < GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X")) Then
                                        'ColWidth was updated, so add a space
                                        'before the next column.
                                        ColWidth(ColVisMap(ExcColumn)) = CInt(GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X"))) + 2
                                    End If
                                End If
                            End If
                        Next ExcColumn
                        InitializeLandscapeFlexGrids(ExcRow)
                    Next ExcRow
                ' Smaller and SmallerOrEqual differ only at the boundary: with a ConnectorValue1
                ' of 10, a value of 10 is styled only by SmallerOrEqual.
                Case PivotExceptionConnector.Smaller
                    'Display dynamic exceptions
                    For ExcRow = ExcColumnStart To NumberOfColumns - 1
                        For ExcColumn = ExcRowStart To NumberOfRows - 1
                            pm = WorkspacePivotGrid.Measures(ExcColumn, ExcRow)
                            oValue = Nothing
                            If pm Is Nothing Then Continue For
                            If pm.Name.CompareTo(MyPivotMeasure.Name) <> 0 Then Continue For
                            oValue = WorkspaceGrid(ExcColumn, ExcRow)
                            If oValue Is Nothing Then
                            Else
                                If CType(oValue, Double) < CType(MyException.ConnectorValue1, Double) Then
                                    StyleDataCell(ExcColumn, ExcRow, Cse)
                                    'Update Flex width
                                    If ColWidth(ColVisMap(ExcColumn)) < GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X")) Then
                                        'ColWidth was updated, so add a space
                                        'before the next column.
                                        ColWidth(ColVisMap(ExcColumn)) = CInt(GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X"))) + 2
                                    End If
                                End If
                            End If
                        Next ExcColumn
                        InitializeLandscapeFlexGrids(ExcRow)
                    Next ExcRow
                Case PivotExceptionConnector.SmallerOrEqual
                    'Display dynamic exceptions
                    For ExcRow = ExcColumnStart To NumberOfColumns - 1
                        For ExcColumn = ExcRowStart To NumberOfRows - 1
                            pm = WorkspacePivotGrid.Measures(ExcColumn, ExcRow)
                            oValue = Nothing
                            If pm Is Nothing Then Continue For
                            If pm.Name.CompareTo(MyPivotMeasure.Name) <> 0 Then Continue For
                            oValue = WorkspaceGrid(ExcColumn, ExcRow)
                            If oValue Is Nothing Then
                            Else
                                If CType(oValue, Double) <= CType(MyException.ConnectorValue1, Double) Then
                                    StyleDataCell(ExcColumn, ExcRow, Cse)
                                    'Update Flex width
                                    If ColWidth(ColVisMap(ExcColumn)) < GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X")) Then
                                        'ColWidth was updated, so add a space
                                        'before the next column.
                                        ColWidth(ColVisMap(ExcColumn)) = CInt(GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X"))) + 2
                                    End If
                                End If
                            End If
                        Next ExcColumn
                        InitializeLandscapeFlexGrids(ExcRow)
                    Next ExcRow

                ' Greater and GreaterOrEqual likewise differ only for values equal to
                ' ConnectorValue1.
                Case PivotExceptionConnector.Greater

                    For ExcRow = ExcColumnStart To NumberOfColumns - 1
                        For ExcColumn = ExcRowStart To NumberOfRows - 1
                            pm = WorkspacePivotGrid.Measures(ExcColumn, ExcRow)
                            oValue = Nothing
                            If pm Is Nothing Then Continue For
                            If pm.Name.CompareTo(MyPivotMeasure.Name) <> 0 Then Continue For
                            oValue = WorkspaceGrid(ExcColumn, ExcRow)
                            If oValue Is Nothing Then
                            Else
                                If CType(oValue, Double) > CType(MyException.ConnectorValue1, Double) Then
                                    StyleDataCell(ExcColumn, ExcRow, Cse)
                                    'Update Flex width
                                    If ColWidth(ColVisMap(ExcColumn)) < GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X")) Then
                                        'ColWidth was updated, so add a space
                                        'before the next column.
                                        ColWidth(ColVisMap(ExcColumn)) = CInt(GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X"))) + 2
                                    End If
                                End If
                            End If
                        Next ExcColumn
                        InitializeLandscapeFlexGrids(ExcRow)
                    Next ExcRow
                Case PivotExceptionConnector.GreaterOrEqual
                    For ExcRow = ExcColumnStart To NumberOfColumns - 1
                        For ExcColumn = ExcRowStart To NumberOfRows - 1
                            pm = WorkspacePivotGrid.Measures(ExcColumn, ExcRow)
                            oValue = Nothing
                            If pm Is Nothing Then Continue For
                            If pm.Name.CompareTo(MyPivotMeasure.Name) <> 0 Then Continue For
                            oValue = WorkspaceGrid(ExcColumn, ExcRow)
                            If oValue Is Nothing Then
                            Else
                                If CType(oValue, Double) >= CType(MyException.ConnectorValue1, Double) Then
                                    StyleDataCell(ExcColumn, ExcRow, Cse)
                                    'Update Flex width
                                    If ColWidth(ColVisMap(ExcColumn)) < GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X")) Then
                                        'ColWidth was updated, so add a space
                                        'before the next column.
                                        ColWidth(ColVisMap(ExcColumn)) = CInt(GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X"))) + 2
                                    End If
                                End If
                            End If
                        Next ExcColumn
                        InitializeLandscapeFlexGrids(ExcRow)
                    Next ExcRow
                Case PivotExceptionConnector.Top10
                    ' PrepareExceptionCells supplies the candidate cells in MatchList; an empty
                    ' list or a count of zero or less ends the method, which skips the MatchList
                    ' rebuild at the end.
                    PrepareExceptionCells(MyPivotMeasure, MyException)
                    If MyException.MatchList.Count() <= 0 Then
                        Exit Sub
                    End If
                    If CInt(MyException.ConnectorValue1) <= 0 Then
                        Exit Sub
                    End If
                    Dim iNum As Integer = 1
                    ' Cells are styled from the front of MatchList, and the counter test after
                    ' each StyleDataCell ends the loop once the counter passes ConnectorValue1.
                    ' These cases change no column widths.
                    For Each xp As IExceptionCell In MyException.MatchList
                        StyleDataCell(xp.DataCellColumn, xp.DataCellRow, Cse)
                        If iNum > CInt(MyException.ConnectorValue1) Then Exit For
                        iNum += 1
                    Next
                Case PivotExceptionConnector.Top10Percent

                    PrepareExceptionCells(MyPivotMeasure, MyException)
                    If MyException.MatchList.Count() <= 0 Then
                        Exit Sub
                    End If
                    ' The percentage count is MatchList size times ConnectorValue1 times 0.01:
                    ' with 25 cells and 20, that gives 5.0, and with 30 it gives 7.5, which CInt
                    ' rounds to 8 in the loop test.
                    Dim iTop10 As Object = CInt(MyException.MatchList.Count() * 0.1)
                    If CInt(MyException.ConnectorValue1) <> 0 Then
                        iTop10 = (MyException.MatchList.Count() * CInt(MyException.ConnectorValue1)) * 0.01
                    End If

                    If CInt(MyException.ConnectorValue1) <= 0 Then
                        Exit Sub
                    End If
                    Dim iNum As Integer = 1
                    For Each xp As IExceptionCell In MyException.MatchList
                        StyleDataCell(xp.DataCellColumn, xp.DataCellRow, Cse)
                        If iNum > CInt(iTop10) Then Exit For
                        iNum += 1
                    Next

                Case PivotExceptionConnector.Bottom10
                    PrepareExceptionCells(MyPivotMeasure, MyException)
                    If MyException.MatchList.Count() <= 0 Then
                        Exit Sub
                    End If
                    If CInt(MyException.ConnectorValue1) <= 0 Then
                        Exit Sub
                    End If
                    Dim iNum As Integer = 1
                    ' Bottom10 walks MatchList from its last entry backward, with the same counter
                    ' test as Top10.
                    For i As Integer = MyException.MatchList.Count() - 1 To 0 Step -1
                        StyleDataCell(MyException.MatchList(i).DataCellColumn, MyException.MatchList(i).DataCellRow, Cse)
                        If iNum > CInt(MyException.ConnectorValue1) Then Exit For
                        iNum += 1
                    Next
                Case PivotExceptionConnector.Bottom10Percent
                    PrepareExceptionCells(MyPivotMeasure, MyException)
                    If MyException.MatchList.Count() <= 0 Then
                        Exit Sub
                    End If
                    ' This uses the same percentage arithmetic as Top10Percent, applied from the
                    ' end of MatchList.
                    Dim iBot10 As Object = CInt(MyException.MatchList.Count() * 0.1)
                    If CInt(MyException.ConnectorValue1) <> 0 Then
                        iBot10 = (MyException.MatchList.Count() * CInt(MyException.ConnectorValue1)) * 0.01
                    End If
                    If CInt(MyException.ConnectorValue1) <= 0 Then
                        Exit Sub
                    End If
                    Dim iNum As Integer = 1
                    For i As Integer = MyException.MatchList.Count() - 1 To 0 Step -1
                        StyleDataCell(MyException.MatchList(i).DataCellColumn, MyException.MatchList(i).DataCellRow, Cse)
                        If iNum > CInt(iBot10) Then Exit For
                        iNum += 1
                    Next
                Case PivotExceptionConnector.AboveAverage
                    PrepareExceptionCells(MyPivotMeasure, MyException)
                    If MyException.MatchList.Count() <= 0 Then
                        Exit Sub
                    End If
                    ' ConnectorValue1 is overwritten with the measure's Average and stays on the
                    ' exception after the call, replacing any value set earlier.
                    MyException.ConnectorValue1 = CType(MyPivotMeasure.Average, Double)
                    For Each xp As IExceptionCell In MyException.MatchList
                        ' Only values strictly above the average are styled, so a cell equal to
                        ' the average is left unchanged here and in BelowAverage.
                        If xp.DataCellValue > CType(MyException.ConnectorValue1, Double) Then
                            StyleDataCell(xp.DataCellColumn, xp.DataCellRow, Cse)
                            'Update Flex width
                            If ColWidth(ColVisMap(xp.DataCellColumn)) < GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X")) Then
                                ColWidth(ColVisMap(xp.DataCellColumn)) = CInt(GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X"))) + 2
                            End If
                        End If
                    Next
                Case PivotExceptionConnector.BelowAverage
                    PrepareExceptionCells(MyPivotMeasure, MyException)
                    If MyException.MatchList.Count() <= 0 Then
                        Exit Sub
                    End If
                    MyException.ConnectorValue1 = CType(MyPivotMeasure.Average, Double)
                    For Each xp As IExceptionCell In MyException.MatchList
                        If xp.DataCellValue < CType(MyException.ConnectorValue1, Double) Then
                            StyleDataCell(xp.DataCellColumn, xp.DataCellRow, Cse)
                            'Update Flex width
                            If ColWidth(ColVisMap(xp.DataCellColumn)) < GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X")) Then
                                ColWidth(ColVisMap(xp.DataCellColumn)) = CInt(GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X"))) + 2
                            End If
                        End If
                    Next
                ' Any other connector value is handled like Greater against ConnectorValue1.
                Case Else
                    'Display dynamic exceptions
                    For ExcRow = ExcColumnStart To NumberOfColumns - 1
                        For ExcColumn = ExcRowStart To NumberOfRows - 1
                            pm = WorkspacePivotGrid.Measures(ExcColumn, ExcRow)
                            oValue = Nothing
                            If pm Is Nothing Then Continue For
                            If pm.Name.CompareTo(MyPivotMeasure.Name) <> 0 Then Continue For
                            oValue = WorkspaceGrid(ExcColumn, ExcRow)
                            If oValue Is Nothing Then
                            Else
                                If CType(oValue, Double) > CType(MyException.ConnectorValue1, Double) Then
                                    StyleDataCell(ExcColumn, ExcRow, Cse)
                                    'Update Flex width
                                    If ColWidth(ColVisMap(ExcColumn)) < GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X")) Then
                                        'ColWidth was updated, so add a space
                                        'before the next column.
                                        ColWidth(ColVisMap(ExcColumn)) = CInt(GetTextSize(Cse.Font, StrDup(Cse.CalcImprovedTextSize(), "X"))) + 2
                                    End If
                                End If
                            End If
                        Next ExcColumn
                        InitializeLandscapeFlexGrids(ExcRow)
                    Next ExcRow
            End Select
            ' MatchList is emptied and rebuilt from the grid itself, so after the call it lists
            ' the cells actually carrying the exception styles, not the candidates from
            ' PrepareExceptionCells.
            If MyException.MatchList.Count() > 0 Then
                MyException.MatchList.Clear()
            End If
            For ExcRow = ExcColumnStart To NumberOfColumns - 1
                For ExcColumn = ExcRowStart To NumberOfRows - 1
                    es = CType(WorkspaceGrid.GetCellStyle(ExcColumn, ExcRow), CellStyle)
                    If es Is Nothing Then Continue For
                    ' A cell counts as matched when its style name equals either of the
                    ' exception's style strings and the grid holds a value for it.
                    If es.Name.CompareTo(MyException.ExceptionCssStyleHigh) = 0 OrElse es.Name.CompareTo(MyException.ExceptionCssStyleLow) = 0 Then
                        oValue = WorkspaceGrid(ExcColumn, ExcRow)
                        If oValue IsNot Nothing Then
                            ' Each match records its grid position together with the value and
                            ' text read through GetDataCellValue and GetDataCellText.
                            Dim excpCell As AdomdExceptionCell = New AdomdExceptionCell(ExcColumn, ExcRow)
                            excpCell.DataCellValue = GetDataCellValue(ExcColumn, ExcRow)
                            excpCell.DataCellText = GetDataCellText(ExcColumn, ExcRow)
                            MyException.MatchList.Add(excpCell)
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
