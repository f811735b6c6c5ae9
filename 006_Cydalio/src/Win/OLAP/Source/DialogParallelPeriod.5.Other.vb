' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Common
Imports Cydalio.Win.Controls.Const
Imports Cydalio.Win.Data.Const

Namespace Win.OLAP.Source
    Partial Public Class DialogParallelPeriod

' Moved out of DialogParallelPeriod.5.vb: InitialiseControls and CheckValues as written for another designer (fgSpecial built by CreateFlexGrid
' in pnlGrid, btnAddRow/btnDeleteRow/btnClearRows/btnSubmit, tmrGenerateDialog) and parallel-period model (Option, AggregateName);
' DialogParallelPeriod.Gaps.vb writes both plainly over the grid of HostFlexGrid1. PrepareFilterExpression (empty) is called by nothing.

        Private Sub InitialiseControls(Optional ByRef MyCPParallelPeriods As Cydalio.Connectors.Olap.CVParallelPeriods = Nothing,
                                        Optional ByRef MyLevelNames As String = "")

            ' AggregateRowIndex ends as the row index of the last period loaded below. It is used
            ' only by the add-row limit check, which is reached only when at least one period was
            ' supplied.
            Dim AggregateRowIndex As Integer

            ' The grid is created and given its base look on the first call only. Later calls
            ' reuse it, and the steps below rebuild its layout each time.
            If Me.fgSpecial Is Nothing Then
                Me.fgSpecial = CreateFlexGrid(Me.pnlGrid)
                Me.fgSpecial.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
                Me.fgSpecial.Rows.Count = 0
                Me.fgSpecial.Rows.DefaultSize = 20
                Me.fgSpecial.Rows.Fixed = 0
                Me.fgSpecial.ColumnInfo = "0,0,0,0,0,100,Columns:"
                ApplyColorSchema(Me.fgSpecial, Me)
            End If

            ' Any exception raised from here on is caught and discarded, so the grid and buttons
            ' keep whatever state they had reached.
            Try
                ' The buttons start as for an empty grid, where only adding is possible. They
                ' change only if rows are loaded from MyCPParallelPeriods.
                Me.btnAddRow.Enabled = True
                Me.btnDeleteRow.Enabled = False
                Me.btnClearRows.Enabled = False

                '----Initialise Main Grid
                Dim fixedRowStyle As C1.Win.C1FlexGrid.CellStyle = Me.fgSpecial.Styles("FixedRow")
                ' The fixed header row and the fixed row-number column share the editable-output
                ' colours. Header text is centred and row numbers are left-aligned.
                fixedRowStyle.Font = New System.Drawing.Font(Me.fgSpecial.Font, System.Drawing.FontStyle.Regular)
                fixedRowStyle.ForeColor = editableOutputLocationForeColor()
                fixedRowStyle.BackColor = editableOutputLocationBackColor()
                fixedRowStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

                Dim fixedColStyle As C1.Win.C1FlexGrid.CellStyle = Me.fgSpecial.Styles("FixedCol")
                fixedColStyle.Font = New System.Drawing.Font(Me.fgSpecial.Font, System.Drawing.FontStyle.Regular)
                fixedColStyle.ForeColor = editableOutputLocationForeColor()
                fixedColStyle.BackColor = editableOutputLocationBackColor()
                fixedColStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

                With Me.fgSpecial
                    initialiseFlexColumns(Me.fgSpecial)

                    ' All counts are zeroed and Clear and ClearUnused are called before resizing,
                    ' so no cells or styles from an earlier call survive. The result is one fixed
                    ' header row by five columns, with column 0 as the fixed row-number column.
                    .Rows.Count = 0
                    .Rows.Fixed = 0
                    .Cols.Count = 0
                    .Cols.Fixed = 0
                    .Clear()
                    .Styles.ClearUnused()

                    .Rows.Count = 1
                    .Cols.Count = 5
                    .Rows.Fixed = 1
                    .Cols.Fixed = 1

                    .Cols(0).Width = 30
                    .Cols(1).Width = 150
                    .Cols(2).Width = 45
                    .Cols(3).Width = 100
                    .Cols(4).Width = 200

                    .Rows(0).Style = fixedRowStyle
                    .Cols(0).Style = fixedColStyle

                    .SetData(0, 0, "No.")
                    .SetData(0, 1, "Level")
                    .SetData(0, 2, "Lag")
                    .SetData(0, 3, "Option")
                    .SetData(0, 4, "Aggregate Name")


                    ' The level list is rebuilt from the hierarchy only when mvarLevel is set and
                    ' MyLevelNames is empty. When MyLevelNames is non-empty the build is skipped,
                    ' and mvarLevelNames is used as it already stands.
                    If mvarLevel Is Nothing OrElse MyLevelNames <> "" Then
                        '---Do nothing
                    Else
                        If mvarLevel.Hierarchy Is Nothing OrElse mvarLevel.Hierarchy.Levels Is Nothing OrElse mvarLevel.Hierarchy.Levels.Count <= 0 Then
                            '---do nothing
                        Else
                            For i As Integer = 0 To mvarLevel.Hierarchy.Levels.Count - 1
                                ' Names are joined with "|", the separator ComboList expects. The
                                ' check keeps a bar off the front, so levels Year, Quarter and
                                ' Month give "Year|Quarter|Month".
                                If Not String.IsNullOrEmpty(mvarLevelNames) Then mvarLevelNames = mvarLevelNames & "|"
                                mvarLevelNames = mvarLevelNames & mvarLevel.Hierarchy.Levels(i).Name
                            Next i
                        End If
                    End If
                    .Cols(1).ComboList = mvarLevelNames

                    ' The lag choices are rebuilt from empty on each call as "1|2|…|100", so a lag
                    ' can be picked only from 1 to 100.
                    mvarNumbers = ""
                    For i As Integer = 1 To 100
                        If mvarNumbers <> "" Then mvarNumbers = mvarNumbers & "|"
                        mvarNumbers = mvarNumbers & i.ToString
                    Next i
                    .Cols(2).ComboList = mvarNumbers

                    .Cols(3).ComboList = mvarOptions

                    .AutoSizeRows()
                End With

                ' With no periods supplied, the grid keeps just its header row, the buttons stay
                ' in their empty-grid state and CheckValues is not run.
                If MyCPParallelPeriods Is Nothing Then Exit Sub
                If MyCPParallelPeriods.Count <= 0 Then Exit Sub

                With Me.fgSpecial
                    initialiseFlexColumns(Me.fgSpecial)
                    For Each aCP As Cydalio.Connectors.Olap.CVParallelPeriod In MyCPParallelPeriods
                        ' Each period appends one row, and column 0 holds that row's index as its
                        ' number. The first period therefore lands in row 1, numbered 1.
                        .Rows.Count = .Rows.Count + 1
                        AggregateRowIndex = .Rows.Count - 1

                        .SetData(.Rows.Count - 1, 0, .Rows.Count - 1)
                        .SetData(.Rows.Count - 1, 1, aCP.Level.Name)
                        .SetData(.Rows.Count - 1, 2, aCP.Lag)
                        ' Each row defaults to Single with column 4 set to VALUE_NOT_APPLICABLE.
                        ' Both cells are overwritten only when the period's Option is Aggregate.
                        .SetData(.Rows.Count - 1, 3, "Single")
                        .SetData(.Rows.Count - 1, 4, VALUE_NOT_APPLICABLE)

                        If aCP.Option = Cydalio.Olap.Data.ParallelPeriodOption.Aggregate Then
                            .SetData(.Rows.Count - 1, 3, "Aggregate")
                            .SetData(.Rows.Count - 1, 4, aCP.AggregateName)
                        End If
                    Next aCP

                    .Refresh()
                    .AutoSizeRows()
                End With

                ' Three loaded periods leave AggregateRowIndex at 3, so adding stays enabled only
                ' while MAX_FILTER_CONDITIONS is greater than 3.
                Me.btnAddRow.Enabled = (AggregateRowIndex < MAX_FILTER_CONDITIONS)
                Me.btnDeleteRow.Enabled = True
                Me.btnClearRows.Enabled = True

                ' Validation runs last, once every row is filled, so btnSubmit reflects the loaded
                ' periods.
                CheckValues()
            Catch ex As Exception
            End Try

        End Sub
        ''' <summary>
        ''' btnSubmit is enabled only when every data row has Level, Lag and Option filled. An
        ''' Aggregate row also needs an Aggregate Name when mvarIsPTDDefined is True. With only the
        ''' header row, submit stays enabled.
        ''' </summary>
        Private Sub CheckValues()
            Dim mvarCanGenerate As Boolean
            Dim mvarRowIndex As Integer
            Dim mvarHasWeightColumns As Boolean
            Dim mvarIsAggregate As Boolean

            ' These indexes match the header columns laid out in InitialiseControls.
            Const Level As Integer = 1
            Const Lag As Integer = 2
            Const Option_ As Integer = 3
            Const AggregateName As Integer = 4

            mvarCanGenerate = True
            ' The timer is switched on first and switched off by any row that counts as aggregate.
            ' So a single such row anywhere leaves it disabled.
            tmrGenerateDialog.Enabled = True

            ' Row 0 is the fixed header, so a count above 1 means at least one data row. With
            ' none, the loop is skipped and submit stays enabled.
            mvarHasWeightColumns = (fgSpecial.Rows.Count > 1)

            If mvarHasWeightColumns Then
                For mvarRowIndex = 1 To fgSpecial.Rows.Count - 1
                    ' CStr of an empty cell gives "", so a blank cell fails the check. AndAlso
                    ' short-circuits, so once one row fails, the later reads are skipped and the
                    ' flag stays False.
                    mvarCanGenerate = mvarCanGenerate AndAlso CStr(fgSpecial.GetData(mvarRowIndex, Level)) <> ""
                    mvarCanGenerate = mvarCanGenerate AndAlso CStr(fgSpecial.GetData(mvarRowIndex, Lag)) <> ""
                    mvarCanGenerate = mvarCanGenerate AndAlso CStr(fgSpecial.GetData(mvarRowIndex, Option_)) <> ""

                    '---check Aggregate Names
                    mvarIsAggregate = CStr(fgSpecial.GetData(mvarRowIndex, Option_)) = "Aggregate" AndAlso mvarIsPTDDefined
                    ' The name is required only for Aggregate rows while mvarIsPTDDefined is True.
                    ' Other rows may leave column 4 empty or holding VALUE_NOT_APPLICABLE.
                    If mvarIsAggregate Then
                        mvarCanGenerate = mvarCanGenerate AndAlso CStr(fgSpecial.GetData(mvarRowIndex, AggregateName)) <> ""
                        tmrGenerateDialog.Enabled = False
                    End If
                Next mvarRowIndex
            End If

            Me.btnSubmit.Enabled = mvarCanGenerate
        End Sub
        ''' <summary>
        ''' Has no body, so calling it has no effect.
        ''' </summary>
        Private Sub PrepareFilterExpression()

        End Sub
End Class
End Namespace
