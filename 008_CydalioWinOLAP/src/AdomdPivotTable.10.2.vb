' Adds icon-set conditional formatting to the Adomd pivot table. DoIconSetsOperation takes a
' PivotMeasure, records which axis its icons apply to, and then either builds icons through
' DisplayIconSet or erases them through RemoveIconSet. It raises IconSetChanging before that work
' and IconSetChanged after it. DisplayIconSet walks each column (or each row, when measures sit on
' the row axis) whose measure matches the source ID, builds an IconSet from the ADOMD cell values
' and places one icon per recorded cell. RemoveIconSet reverses this from the IconBarCells that
' DisplayIconSet recorded, then empties the measure's lists.
Imports Cydalio.Olap.Data


#Region "Adomd Pivot Table"
''' <summary>
''' PivotTable technology based on Adomd (SSAS:SQL Server Analysis Service)
''' </summary>
Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' Remove IconSet From PivotMeasure
    ''' </summary>
    Private Sub RemoveIconSet(ByRef MySourceMeasure As PivotMeasure)
        ' Returning here, before BeginUpdate, keeps BeginUpdate and EndUpdate paired.
        If MySourceMeasure Is Nothing Then Exit Sub

        Dim firstRow = GetFirstVirtualRow
        Dim firstColumn = GetFirstVirtualColumn

        ' A measure that does not define cells returns before BeginUpdate, leaving its IconSets
        ' and formatting cells untouched.
        If Not MySourceMeasure.IsDefiningCells Then Exit Sub

        ' The Catch below absorbs every error, so EndUpdate always runs once BeginUpdate has.
        Me.BeginUpdate()

        Try
            ' SetCellImage takes (row, column). With measures across columns, a cell's Index is
            ' its row and the set's Index its column; for Rows the two swap, matching how
            ' DisplayIconSet assigned them.
            Select Case Me.DisplayAxis
                Case PivotAxisIndex.None, PivotAxisIndex.Filters, PivotAxisIndex.Columns
                    For Each anIconSet As IconSet In MySourceMeasure.IconSets
                        ' Sets with no recorded cells have nothing to erase.
                        If anIconSet.IconBarCells IsNot Nothing AndAlso anIconSet.IconBarCells.Count > 0 Then
                            For Each anIconBarCell As IconSetCell In anIconSet.IconBarCells
                                SetCellImage(anIconBarCell.Index, anIconBarCell.IconSet.Index, Nothing)
                            Next
                        End If
                    Next
                Case PivotAxisIndex.Rows
                    For Each anIconSet As IconSet In MySourceMeasure.IconSets
                        If anIconSet.IconBarCells IsNot Nothing AndAlso anIconSet.IconBarCells.Count > 0 Then
                            For Each anIconBarCell As IconSetCell In anIconSet.IconBarCells
                                ' For example, a set with Index 5 (row) and a cell with Index 8
                                ' (column) clears the image at row 5, column 8.
                                SetCellImage(anIconBarCell.IconSet.Index, anIconBarCell.Index, Nothing)
                            Next
                        End If
                    Next
            End Select
        Catch ex As Exception

        End Try

        Me.EndUpdate()

        ' The lists are cleared only after the images, because the loops above read them; a later
        ' DisplayIconSet then starts from empty lists.
        MySourceMeasure.IconSets.Clear()

        MySourceMeasure.ConditionalFormattings.Cells.Clear()

    End Sub

    ''' <summary>
    ''' Display Source Measure Icon Set
    ''' </summary>
    Private Sub DisplayIconSet(ByRef MySourceMeasure As PivotMeasure)
        If MySourceMeasure Is Nothing Then Exit Sub

        Dim firstRow = GetFirstVirtualRow
        Dim firstColumn = GetFirstVirtualColumn

        ' Earlier sets on the source measure are dropped before rebuilding; new sets go to the
        ' measure GetAsMeasure returns for each matching column.
        MySourceMeasure.IconSets.Clear()

        Try
            Select Case Me.DisplayAxis
                Case PivotAxisIndex.None, PivotAxisIndex.Filters, PivotAxisIndex.Columns
                    ' Columns carrying UserData are skipped, and so are columns with no measure in
                    ' row 0.
                    For ColumnIndex = firstColumn To Me.Cols.Count - 1
                        If Me.Cols(ColumnIndex).UserData IsNot Nothing Then Continue For

                        Dim AnyMeasure As PivotMeasure = GetAsMeasure(0, ColumnIndex)
                        If AnyMeasure Is Nothing Then Continue For

                        ' Only columns of the source measure's ID that define cells get a set, so
                        ' one measure can own several sets.
                        If Not AnyMeasure.ID = MySourceMeasure.ID Then Continue For
                        If Not AnyMeasure.IsDefiningCells Then Continue For

                        Dim anIconSet As New IconSet(AnyMeasure.ConditionalFormattings)

                        anIconSet.Index = ColumnIndex
                        anIconSet.AddCells(Me.VirtualRowCount, 1)

                        Dim anIconSetArray As Array = anIconSet.ToArray
                        AnyMeasure.IconSets.Add(anIconSet)

                        'Fill icon bar cells
                        Dim IconSetCellIndex As Integer = 0
                        For rowIndex = firstRow To Me.Rows.Count - 1
                            If Me.Rows(rowIndex).UserData IsNot Nothing Then Continue For
                            ' The counter advances only for rows without UserData and starts at 1.
                            ' If the rows are data, UserData, data, they get slots 1 and 2, while
                            ' each cell's Index keeps its real row number.
                            IconSetCellIndex += 1

                            Dim newIconBarCell = New IconSetCell(anIconSet)
                            Dim aCellValue = GetCellValue(rowIndex, ColumnIndex)

                            ' Only ADOMD Cell values fill the array; any other value still yields
                            ' a cell, added with its Index but without Cell or Percentage.
                            If aCellValue IsNot Nothing AndAlso aCellValue.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then
                                Dim myCell As Microsoft.AnalysisServices.AdomdClient.Cell = aCellValue
                                ' 0 is written first, so a Cell whose Value is Nothing keeps 0 in
                                ' its slot.
                                anIconSetArray.SetValue(0, IconSetCellIndex, 1)

                                If myCell IsNot Nothing AndAlso myCell.Value IsNot Nothing Then
                                    ' Values are clamped: below -1.0E+308, such as negative
                                    ' infinity, they store 0; above 1.0E+308 they store
                                    ' 1.0E+308; a value like 250 stays 250. A non-numeric
                                    ' Value makes CDbl throw, and the Catch then ends the
                                    ' whole pass and passes the error on to the caller.
                                    If CDbl(myCell.Value) < -1.0E+308 Then
                                        anIconSetArray.SetValue(0, IconSetCellIndex, 1)
                                    ElseIf CDbl(myCell.Value) > 1.0E+308 Then
                                        anIconSetArray.SetValue(1.0E+308, IconSetCellIndex, 1)
                                    Else
                                        anIconSetArray.SetValue(CDbl(myCell.Value), IconSetCellIndex, 1)
                                    End If
                                End If

                                newIconBarCell.Cell = GetCellReferencedValue(rowIndex, ColumnIndex)

                                ' Any single cell whose formatted text contains "%" marks the
                                ' whole set as a percentage set.
                                If myCell IsNot Nothing AndAlso myCell.FormattedValue IsNot Nothing AndAlso myCell.FormattedValue.Contains("%") Then
                                    anIconSet.IsPercentage = True
                                End If
                                ' Percentage is read back from the slot just written, so it holds
                                ' the clamped value or 0.
                                newIconBarCell.Percentage = anIconSetArray.GetValue(IconSetCellIndex, 1)
                            End If

                            newIconBarCell.Index = rowIndex
                            anIconSet.IconBarCells.Add(newIconBarCell)
                        Next

                        ' Format runs only when cells were added, and only after every slot is
                        ' filled; each cell's icon is then placed for the Columns axis.
                        If anIconSet.IconBarCells.Count > 0 Then
                            anIconSet.Format()
                            For Each anIconBarCell As IconSetCell In anIconSet.IconBarCells
                                SetDataBarIcon(anIconBarCell, PivotAxisIndex.Columns)
                            Next
                        End If
                    Next
                Case PivotAxisIndex.Rows
                    ' This branch mirrors the column branch with the roles swapped: the measure is
                    ' read from column 0 and array slots are addressed as (1, n).
                    For rowIndex = firstRow To Me.Rows.Count - 1
                        If Me.Rows(rowIndex).UserData IsNot Nothing Then Continue For

                        Dim AnyMeasure As PivotMeasure = GetAsMeasure(rowIndex, 0)
                        If AnyMeasure Is Nothing Then Continue For

                        If Not AnyMeasure.ID = MySourceMeasure.ID Then Continue For
                        If Not AnyMeasure.IsDefiningCells Then Continue For

                        Dim anIconSet As New IconSet(AnyMeasure.ConditionalFormattings)

                        anIconSet.Index = rowIndex
                        anIconSet.AddCells(1, Me.VirtualColumnCount)

                        Dim anIconSetArray As Array = anIconSet.ToArray
                        AnyMeasure.IconSets.Add(anIconSet)

                        'Fill icon bar cells
                        Dim IconSetCellIndex As Integer = 0
                        For ColumnsIndex = firstColumn To Me.Cols.Count - 1
                            If Me.Cols(ColumnsIndex).UserData IsNot Nothing Then Continue For
                            IconSetCellIndex += 1

                            Dim newIconBarCell = New IconSetCell(anIconSet)
                            Dim aCellValue = GetCellValue(rowIndex, ColumnsIndex)

                            If aCellValue IsNot Nothing AndAlso aCellValue.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then
                                Dim myCell As Microsoft.AnalysisServices.AdomdClient.Cell = aCellValue
                                anIconSetArray.SetValue(0, 1, IconSetCellIndex)

                                If myCell IsNot Nothing AndAlso myCell.Value IsNot Nothing Then
                                    ' The same clamping applies as in the column branch.
                                    If CDbl(myCell.Value) < -1.0E+308 Then
                                        anIconSetArray.SetValue(0, 1, IconSetCellIndex)
                                    ElseIf CDbl(myCell.Value) > 1.0E+308 Then
                                        anIconSetArray.SetValue(1.0E+308, 1, IconSetCellIndex)
                                    Else
                                        anIconSetArray.SetValue(CDbl(myCell.Value), 1, IconSetCellIndex)
                                    End If
                                End If
                                newIconBarCell.Cell = GetCellReferencedValue(rowIndex, ColumnsIndex)

                                If myCell IsNot Nothing AndAlso myCell.FormattedValue IsNot Nothing AndAlso myCell.FormattedValue.Contains("%") Then
                                    anIconSet.IsPercentage = True
                                End If
                                newIconBarCell.Percentage = anIconSetArray.GetValue(1, IconSetCellIndex)
                            End If

                            newIconBarCell.Index = ColumnsIndex
                            anIconSet.IconBarCells.Add(newIconBarCell)
                        Next

                        If anIconSet.IconBarCells.Count > 0 Then
                            anIconSet.Format()
                            For Each anIconBarCell As IconSetCell In anIconSet.IconBarCells
                                SetDataBarIcon(anIconBarCell, PivotAxisIndex.Rows)
                            Next
                        End If
                    Next
            End Select
        Catch ex As Exception
            ' Icons already placed and sets already added stay in place when the error reaches the
            ' caller.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Do an Icon Sets operation
    ''' </summary>
    Private Sub DoIconSetsOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)
        Dim anIconSet As PivotMeasure
        If MyObject Is Nothing Then Exit Sub

        ' An object that is not a PivotMeasure returns before any event is raised.
        anIconSet = TryCast(MyObject, PivotMeasure)
        If anIconSet Is Nothing Then Exit Sub

        ' IconSetChanging goes out before any change, so listeners can act on the measure's
        ' current state.
        Me.OnPropertyChanged(Me, PivotTableEvents.IconSetChanging, CObj(anIconSet))

        Select Case MyOperation
            ' Adding a measure and applying to columns take the same path.
            Case PivotTableOperations.IconSet_Add_Mesure, PivotTableOperations.IconSet_Column_Applies
                ' Exit Select still reaches IconSetChanged, so listeners get both events even when
                ' nothing is drawn.
                If anIconSet.IsDefiningCells = False Then Exit Select

                ' DisplayIconSet chooses its direction from DisplayAxis, not from this setting;
                ' the setting is only stored on the formatting.
                anIconSet.ConditionalFormattings.IconSetsAppliesTo = IconSetAppliesEnum.Columns

                DisplayIconSet(anIconSet)

            Case PivotTableOperations.IconSet_Row_Applies
                If anIconSet.IsDefiningCells = False Then Exit Select

                anIconSet.ConditionalFormattings.IconSetsAppliesTo = IconSetAppliesEnum.Rows

                DisplayIconSet(anIconSet)

            Case PivotTableOperations.IconSet_Remove
                ' Removal needs no applies-to setting; RemoveIconSet checks IsDefiningCells
                ' itself.
                RemoveIconSet(anIconSet)

        End Select

        ' This is not reached if DisplayIconSet throws, so a failed display raises IconSetChanging
        ' without IconSetChanged.
        Me.OnPropertyChanged(Me, PivotTableEvents.IconSetChanged, CObj(anIconSet))

    End Sub

End Class
#End Region
