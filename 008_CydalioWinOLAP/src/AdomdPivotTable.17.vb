' Turns the AdomdClient cell set held in mvarCellSet into a pivot layout for the FlexGrid.
' DisplayResultsTable pairs each tuple on the first two axes, builds one RangeRow per pair from
' that pair's non-measure members, and stores the cell value under the PivotMeasure found for the
' pair. The first RangeRow then acts as a template: panel column 0 receives level, hierarchy and
' measure captions, and each RangeRow gets its own column from 1 onward through ApplyStyle and
' PivotPanel.AddRange. The grid is then reset to one row and one column before AddPivotTable runs.
' An empty result or any caught exception leaves bRet False, which shows framework text 1.
Imports System.Data.OleDb
Imports Microsoft.AnalysisServices
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Properties & Variables "

#End Region


#Region " Functions & Methods "

    ''' <summary>
    ''' Displays results table
    ''' </summary>
    ''' <param name="IsInternalQuery"></param>
    ''' <remarks></remarks>
    Protected NotOverridable Overrides Sub DisplayResultsTable(Optional ByVal IsInternalQuery As Boolean = False)

        ' bRet becomes True only after every range has been written, so an early Exit Try or a
        ' caught exception reaches the message at the end of the Sub.
        Dim bRet As Boolean

        Try

            bRet = False

            ' These two exits leave the Sub directly, so unlike the other failures they skip the
            ' message shown when bRet is False.
            If mvarCellSet Is Nothing Then Exit Sub

            If mvarCellSet.Axes.Count <= 0 Then Exit Sub

            ' A cell set with exactly one axis skips this whole block, leaving bRet False and so
            ' showing framework text 1.
            If mvarCellSet.Axes.Count > 1 Then

                ' Axis 0 holds the column tuples and axis 1 the row tuples; the two branches below
                ' walk them in opposite orders depending on AxisIndex.
                Dim oCols As Axis : oCols = CType(mvarCellSet.Axes(0), Axis)
                Dim oTupleCols As TupleCollection : oTupleCols = CType(oCols.Set.Tuples, TupleCollection)

                Dim oRows As Axis : oRows = CType(mvarCellSet.Axes(1), Axis)
                Dim oTupleRows As TupleCollection : oTupleRows = CType(oRows.Set.Tuples, TupleCollection)

                Dim lRow As Integer : lRow = 0
                Dim lCol As Integer

                Dim lCount As Integer : lCount = -1

                ' oMeasures is shared by every RangeRow built below, so each range carries one
                ' slot per configured PivotMeasure, in PivotMeasures order.
                Dim oMeasures As New RangeMeasures()
                Dim oRangeRows As New RangeRows()


                For Each oPivotMeasure As Cydalio.Olap.Data.PivotMeasure In Me.PivotMeasures
                    oMeasures.Add(New RangeMeasure(oPivotMeasure))
                Next

                ' In Row mode the outer loop runs over row tuples and the inner loop over column
                ' tuples; with 3 row tuples and 2 column tuples it visits 6 pairs, and the pair
                ' (row 2, column 1) reads Cells(1, 2).
                If Me.AxisIndex = Cydalio.Olap.Data.PivotAxisIndex.Row Then

                    For lRow = 0 To oTupleRows.Count - 1

                        Dim oTupleRow As Tuple = oTupleRows.Item(lRow)

                        For lCol = 0 To oTupleCols.Count - 1

                            Dim oTupleCol As Tuple = oTupleCols.Item(lCol)

                            Dim oPivotMeasureCombo As Cydalio.Olap.Data.PivotMeasure : oPivotMeasureCombo = Nothing

                            ' With several measures, the measure comes from the row tuple's member
                            ' at level [Measures].[MeasuresLevel] and is looked up by name; if the
                            ' tuple has no such member, the pair is skipped because the measure
                            ' stays Nothing.
                            If Me.PivotMeasures.Count > 1 Then

                                For Each oMember As Member In oTupleRow.Members
                                    If oMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                        oPivotMeasureCombo = Me.PivotMeasures.Item(oMember.Name)
                                    End If
                                Next

                            Else

                                ' With a single configured measure, every cell is filed under it
                                ' without inspecting the tuple.
                                oPivotMeasureCombo = Me.PivotMeasures.Item(0) 'One Measure only ... Should not have time go here (Abnormal)

                            End If

                            If Not oPivotMeasureCombo Is Nothing Then

                                ' A fresh RangeRow is built for each tuple pair. Row members are
                                ' tagged Row, but the measure-level member is left out so it never
                                ' becomes a header. Column members are tagged Column.
                                Dim oRowRange As New RangeRow(oMeasures)

                                For Each oRowMember As Member In oTupleRow.Members
                                    If oRowMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                                        oRowRange.Add(New RangeRowMember(oRowMember, Cydalio.Olap.Data.PivotAxisIndex.Row))
                                    End If
                                Next

                                For Each oColMember As Member In oTupleCol.Members
                                    oRowRange.Add(New RangeRowMember(oColMember, Cydalio.Olap.Data.PivotAxisIndex.Column))
                                Next

                                ' oRowRange is replaced by the instance that Add returns, so the
                                ' value below is stored in that instance; a range with no members
                                ' is not added but still receives the value.
                                If oRowRange.Count > 0 Then
                                    oRowRange = CType(oRangeRows.Add(oRowRange, True), RangeRow)
                                End If


                                'Add Data
                                Dim oCell As Cell
                                ' Cells takes the column-axis position first, so lCol comes before
                                ' lRow here.
                                oCell = mvarCellSet.Cells(lCol, lRow)
                                If Not oCell Is Nothing AndAlso Not oCell.Value Is Nothing Then
                                    ' A cell that is Nothing, or whose value is Nothing, leaves
                                    ' the measure's entry untouched.
                                    oRowRange.Item(oPivotMeasureCombo).SetEntry(oCell)
                                End If

                            End If

                        Next

                    Next

                Else 'Pivot Table

                    ' In pivot mode the names are swapped: oTupleCol iterates the row axis (axis
                    ' 1) and oTupleRow iterates the column axis (axis 0), so the measure member is
                    ' found on the column axis.
                    For lCol = 0 To oTupleRows.Count - 1

                        Dim oTupleCol As Tuple = oTupleRows.Item(lCol)

                        For lRow = 0 To oTupleCols.Count - 1

                            Dim oTupleRow As Tuple = oTupleCols.Item(lRow)

                            Dim oPivotMeasureCombo As Cydalio.Olap.Data.PivotMeasure : oPivotMeasureCombo = Nothing

                            If Me.PivotMeasures.Count > 1 Then

                                For Each oMember As Member In oTupleRow.Members
                                    If oMember.LevelName = "[Measures].[MeasuresLevel]" Then
                                        oPivotMeasureCombo = Me.PivotMeasures.Item(oMember.Name)
                                    End If
                                Next
                            Else

                                oPivotMeasureCombo = Me.PivotMeasures.Item(0) 'One Measure only ... Should not have time go here (Abnormal)

                            End If

                            If Not oPivotMeasureCombo Is Nothing Then

                                Dim oRowRange As New RangeRow(oMeasures)

                                ' Every row-axis member is tagged Row here, while column-axis
                                ' members other than the measure level are tagged Column. This
                                ' mirrors the Row branch with the two axes exchanged.
                                For Each oColMember As Member In oTupleCol.Members
                                    oRowRange.Add(New RangeRowMember(oColMember, Cydalio.Olap.Data.PivotAxisIndex.Row))
                                Next

                                For Each oRowMember As Member In oTupleRow.Members
                                    If oRowMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                                        oRowRange.Add(New RangeRowMember(oRowMember, Cydalio.Olap.Data.PivotAxisIndex.Column))
                                    End If
                                Next

                                If oRowRange.Count > 0 Then
                                    oRowRange = CType(oRangeRows.Add(oRowRange, True), RangeRow)
                                End If

                                'Add Data
                                Dim oCell As Cell
                                ' Here lRow indexes the column axis and lCol the row axis, so the
                                ' argument order again puts the column-axis position first.
                                oCell = mvarCellSet.Cells(lRow, lCol)
                                If Not oCell Is Nothing AndAlso Not oCell.Value Is Nothing Then
                                    oRowRange.Item(oPivotMeasureCombo).SetEntry(oCell)
                                End If

                            End If
                        Next
                    Next

                End If

                ' No ranges means nothing to display; leaving the Try with bRet still False shows
                ' framework text 1.
                If oRangeRows.Count = 0 Then Exit Try

                'Create the style Elements 

                Dim oFixedRowHeaderStyle As CellStyle
                ' Each named style is created and configured only the first time. Later calls
                ' reuse the existing FlexGrid style, so changing these settings does not affect a
                ' grid that already has the style.
                If Not Me.FlexGrid.Styles("FixedRowHeaderStyle") Is Nothing Then
                    oFixedRowHeaderStyle = Me.FlexGrid.Styles("FixedRowHeaderStyle")
                Else
                    oFixedRowHeaderStyle = Me.FlexGrid.Styles.Add("FixedRowHeaderStyle")
                    oFixedRowHeaderStyle.Font = New Font(Me.Font, FontStyle.Regular)
                    oFixedRowHeaderStyle.BackColor = CYDALIO_GROUPCOLOR
                    oFixedRowHeaderStyle.ForeColor = CYDALIO_GROUPFORECOLOR
                    oFixedRowHeaderStyle.TextAlign = TextAlignEnum.CenterCenter
                    oFixedRowHeaderStyle.WordWrap = True
                    oFixedRowHeaderStyle.Border.Color = CYDALIO_COLUMNGROUPFORECOLOR
                    oFixedRowHeaderStyle.Border.Direction = BorderDirEnum.Both
                    oFixedRowHeaderStyle.Border.Style = BorderStyleEnum.Flat
                    oFixedRowHeaderStyle.Border.Width = 1
                End If

                Dim oFixedColumnHeaderStyle As CellStyle
                If Not Me.FlexGrid.Styles("FixedColumnHeaderStyle") Is Nothing Then
                    oFixedColumnHeaderStyle = Me.FlexGrid.Styles("FixedColumnHeaderStyle")
                Else
                    oFixedColumnHeaderStyle = Me.FlexGrid.Styles.Add("FixedColumnHeaderStyle")
                    oFixedColumnHeaderStyle.Font = New Font(Me.Font, FontStyle.Regular)
                    oFixedColumnHeaderStyle.BackColor = CYDALIO_GROUPCOLOR
                    oFixedColumnHeaderStyle.ForeColor = CYDALIO_GROUPFORECOLOR
                    oFixedColumnHeaderStyle.TextAlign = TextAlignEnum.LeftCenter
                    oFixedColumnHeaderStyle.WordWrap = True
                    oFixedColumnHeaderStyle.Border.Color = CYDALIO_COLUMNGROUPFORECOLOR
                    oFixedColumnHeaderStyle.Border.Direction = BorderDirEnum.Both
                    oFixedColumnHeaderStyle.Border.Style = BorderStyleEnum.Flat
                    oFixedColumnHeaderStyle.Border.Width = 1
                End If

                Dim oDataStyle As CellStyle

                If Not Me.FlexGrid.Styles("DataStyle") Is Nothing Then
                    oDataStyle = Me.FlexGrid.Styles("DataStyle")
                Else
                    oDataStyle = Me.FlexGrid.Styles.Add("DataStyle")
                    oDataStyle.Font = New Font(Me.Font, FontStyle.Regular)
                    oDataStyle.BackColor = CYDALIO_COLUMNFIXEDBKCOLOR
                    oDataStyle.ForeColor = CYDALIO_GROUPFORECOLOR
                    oDataStyle.TextAlign = TextAlignEnum.RightCenter
                    oDataStyle.Border.Color = CYDALIO_COLUMNFIXEDDATABACKCOLOR
                    oDataStyle.Border.Direction = BorderDirEnum.Both
                    oDataStyle.Border.Style = BorderStyleEnum.Flat
                    oDataStyle.Border.Width = 1
                End If

                ' All sizes come from the first range. For example, with 4 ranges the panel gets 5
                ' columns (header column 0 plus one per range) and txtColumn allows up to 5.
                Me.FlexGrid.Cols.Fixed = oRangeRows(0).Count + oRangeRows(0).MemberCount
                Me.txtColumn.NumericMaximum = oRangeRows.Count + 1

                Me.FlexGrid.Rows.Fixed = 1
                Me.txtRow.NumericMaximum = oRangeRows(0).Count

                Me.PivotPanel.RowCount = 1
                Me.PivotPanel.ColCount = oRangeRows.Count + 1

                Me.PivotPanel.RowHeight(0) = oRangeRows(0).Count
                Me.PivotPanel.ColWidth(0) = oRangeRows(0).Count + oRangeRows(0).MemberCount

                'Loop through the rows to write the header
                lCol = 0
                lCount = -1
                ' Header pass over the first range's members. Only members not on the Row axis get
                ' a header position, numbered from 0 in lCount, all within panel column 0.
                For Each oCol As RangeRowMember In oRangeRows(0)

                    Dim oHirarchy As Cydalio.Connectors.Olap.Hierarchy = Nothing

                    ' The exact runtime types are compared, so a subclass of Member falls into
                    ' Case Else.
                    Select Case oCol.Member.GetType()

                        Case GetType(Member)

                            If oCol.AxisIndex <> Cydalio.Olap.Data.PivotAxisIndex.Row Then

                                lCount += 1

                                ' The level name is written first, and the ShowHeaderAs case below
                                ' then writes to the same position; if ShowHeaderAs matches none
                                ' of the four cases, only the level name is written.
                                Me.ApplyStyle(lCol, lCount, oCol.Member.LevelName)

                                Dim oCube As Cydalio.Connectors.Olap.Cube = CType(Me.ActiveCube, Cydalio.Connectors.Olap.Cube)

                                Dim oMember As Member = CType(oCol.Member, Member)

                                oHirarchy = AdomdHelper.GetParentHeirarchy(oCube, oMember)

                                Select Case Me.PivotTableConfiguration.ShowHeaderAs
                                    Case Cydalio.Olap.Data.PivotTableHeaderType.Key

                                        ' Key is read by reflection as a public instance property
                                        ' of the member's runtime type.
                                        Me.ApplyStyle(lCol, lCount,
                                            oMember.GetType().InvokeMember("Key", Reflection.BindingFlags.Instance _
                                            Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.GetProperty,
                                            Nothing, oCol.Member, Nothing))

                                    Case Cydalio.Olap.Data.PivotTableHeaderType.Name


                                        Me.ApplyStyle(lCol, lCount, " " & oHirarchy.Name & " ")


                                    Case Cydalio.Olap.Data.PivotTableHeaderType.NameAndKey

                                        Me.ApplyStyle(lCol, lCount, MsgBox.GetFrameWorkText(64))

                                    Case Cydalio.Olap.Data.PivotTableHeaderType.KeyAndName

                                        Me.ApplyStyle(lCol, lCount, MsgBox.GetFrameWorkText(63))

                                End Select

                            End If

                        ' Any member whose type is not exactly Member writes framework text 56 at
                        ' the current position and stops the header pass.
                        Case Else

                            Me.ApplyStyle(lCol, lCount, MsgBox.GetFrameWorkText(56))

                            Exit For

                    End Select

                    ' A member on the row axis never sets oHirarchy and is skipped. Any other member
                    ' without a hierarchy ends the loop after writing text 55.
                    If oHirarchy Is Nothing AndAlso oCol.AxisIndex <> Cydalio.Olap.Data.PivotAxisIndex.Row Then
                        Me.ApplyStyle(lCol, lCount, MsgBox.GetFrameWorkText(55))
                        Exit For
                    End If

                Next

                ' Measure captions restart at position 0 of header column 0.
                lCount = -1

                'Loop throug the measures to generate the headers

                For Each oMeasure As RangeRowMeasure In oRangeRows(0).Measures

                    lCount += 1

                    Me.ApplyStyle(lCol, lCount, oMeasure.Caption)

                Next

                ' Framework text 77 goes to the position of the last measure caption, or to -1
                ' when the first range has no measures.
                Me.ApplyStyle(lCol, lCount, MsgBox.GetFrameWorkText(77))

                ' Data ranges occupy panel columns 1 to oRangeRows.Count, matching the ColCount
                ' set above.
                lCol = 1

                'Loop through the rows 

                For Each oRowRange As RangeRow In oRangeRows

                    lCount = -1

                    Me.PivotPanel.AddRange(lCol, oRowRange)

                    'Loop through the headers for the rows

                    Dim lMember As Integer = -1

                    ' The first range's members decide the positions. lMember counts every member,
                    ' but lCount advances only for members not on the Row axis, so this range's
                    ' member at the same index supplies the level name. For example, axes [Row,
                    ' Column, Column] fill positions 0 and 1 from member indexes 1 and 2.
                    For Each oRow As RangeRowMember In oRangeRows(0)

                        lMember += 1

                        If oRow.AxisIndex <> Cydalio.Olap.Data.PivotAxisIndex.Row Then

                            lCount += 1

                            Me.ApplyStyle(lCol, lCount, oRowRange.Item(lMember).LevelName)

                        End If

                    Next

                    ' Measure captions continue after the member positions within the same column.
                    For Each oMeasureRange As RangeRowMeasure In oRowRange.Measures

                        lCount += 1

                        Me.ApplyStyle(lCol, lCount, oMeasureRange.Caption)

                    Next

                    lCol += 1

                Next


                ' bRet becomes True before the grid reset and AddPivotTable, so an exception
                ' raised in those steps is swallowed without showing the message.
                bRet = True
                ' Setting the counts to 0 and then to 1 discards the previous grid contents and
                ' leaves a single 1x1 grid before AddPivotTable runs.
                Me.FlexGrid.Rows.Count = 0
                Me.FlexGrid.Cols.Count = 0

                Me.FlexGrid.Rows.Count = 1
                Me.FlexGrid.Cols.Count = 1

                Me.AddPivotTable()

            End If


        Catch ex As Exception

        End Try

        ' Reached both after the normal path and after any swallowed exception.
        If Not bRet Then

            Me.ShowMessage(MsgBox.GetFrameWorkText(1))

        End If

    End Sub

#End Region


End Class
