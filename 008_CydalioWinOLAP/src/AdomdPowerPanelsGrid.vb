' Fills a spreadsheet-style grid with rank-stability and snapshot data taken from the grid's pivot
' table. ExecuteQuery reads the grid's Type and RankTrendTable and checks every link down to the
' member list. It then hands off to one of two private builders: a statistics table with one row
' per member, or a table with one row per time period for a single chosen member. DisplayGrid
' separately builds a five-column table comparing current and updated values for one measure, and
' formats differences through GetDoubleValueAsFormattedString. Each builder clears the grid,
' batches its drawing between BeginUpdate and EndUpdate, and swallows exceptions, so an error
' stops filling and leaves whatever was already written.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Cydalio.OlapServer
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Olap.Data

Partial Public Class AdomdPowerPanelsGrid
    Inherits PowerPanelsGrid

    ''' <summary>
    ''' Stores the panel type in the base class; ExecuteQuery later switches on it to choose which
    ''' table to build.
    ''' </summary>
    Public Sub New(ByVal MyType As Cydalio.Solutions.PowerPanelsGridType)
        MyBase.New(MyType)
    End Sub

    ''' <summary>
    ''' Builds a two-level header table for one member, with one data row per time member. For
    ''' example, 3 time members give 5 rows: header rows 0–1 and data rows 2–4, which map to time
    ''' indexes 0–2.
    ''' </summary>
    Private Sub InitialiseRankCurrent(ByRef MyCurrent As IRSMember, ByRef MyMeasure As Measure)
        Dim MyRow As Integer
        Dim MyCol As Integer
        Dim MyTimeIndex As Integer
        Dim MyDataStyle As C1.Win.C1FlexGrid.CellStyle
        Dim MyColumnHeaderStyle As C1.Win.C1FlexGrid.CellStyle

        ' The grid is cleared before the early exits, so a missing member or an empty time list
        ' leaves a blank grid instead of the previous table.
        GridCommon.ClearGrid(Me)

        If MyCurrent Is Nothing Then
            Exit Sub
        End If

        ' Returning here, before BeginUpdate, keeps every BeginUpdate paired with the EndUpdate at
        ' the end of the method.
        If MyCurrent.RSTimeMembers.Count <= 0 Then
            Exit Sub
        End If

        Me.BeginUpdate()
        Try
            ' Styles are looked up by name and created only when absent. A style of that name that
            ' already exists is reused unchanged, so the settings below apply only the first time.
            Dim MyRowHeaderStyle As C1.Win.C1FlexGrid.CellStyle = Me.Styles("FixedRowHeaderStyle")
            MyColumnHeaderStyle = Me.Styles("FixedColumnHeaderStyle")
            MyDataStyle = Me.Styles("DataStyle")

            If MyRowHeaderStyle Is Nothing Then
                MyRowHeaderStyle = Me.Styles.Add("FixedRowHeaderStyle")
                MyRowHeaderStyle.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Regular)
                MyRowHeaderStyle.BackColor = System.Drawing.SystemColors.ControlLight
                MyRowHeaderStyle.ForeColor = System.Drawing.SystemColors.ControlText
                MyRowHeaderStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            End If

            If MyColumnHeaderStyle Is Nothing Then
                MyColumnHeaderStyle = Me.Styles.Add("FixedColumnHeaderStyle")
                MyColumnHeaderStyle.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Regular)
                MyColumnHeaderStyle.BackColor = System.Drawing.SystemColors.ControlLight
                MyColumnHeaderStyle.ForeColor = System.Drawing.SystemColors.ControlText
                MyColumnHeaderStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            End If

            If MyDataStyle Is Nothing Then
                MyDataStyle = Me.Styles.Add("DataStyle")
                MyDataStyle.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Regular)
                MyDataStyle.BackColor = System.Drawing.Color.White
                MyDataStyle.ForeColor = System.Drawing.SystemColors.ControlText
                MyDataStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                MyDataStyle.Border.Color = System.Drawing.SystemColors.Control
            End If

            ' Two fixed header rows plus one row per time member. Column 0 holds the period
            ' caption and columns 1–4 hold the data.
            Me.Rows.Count = MyCurrent.RSTimeMembers.Count + 2
            Me.Cols.Count = 5
            Me.Rows.Fixed = 2
            Me.Cols.Fixed = 1

            ' Row Headers
            For MyRow = 0 To 1
                ' Both header rows get the same text in column 0, so merging on the fixed column
                ' joins them into one "Members" cell.
                Me(MyRow, 0) = "Members"
                Me.SetCellStyle(MyRow, 0, MyRowHeaderStyle)
            Next

            ' Column Headers
            For MyCol = Me.Cols.Fixed To Me.Cols.Count - 1
                ' Every data column gets the member caption in row 0; row merging joins these into
                ' one caption spanning the four sub-headers in row 1.
                Me(0, MyCol) = MyCurrent.Caption
                Me.SetCellStyle(0, MyCol, MyRowHeaderStyle)

                ' Subtracting one maps grid columns 1–4 onto cases 0–3.
                Select Case MyCol - 1
                    Case 0
                        Me(1, MyCol) = "Relative Rank"
                        Me.SetCellStyle(1, MyCol, MyRowHeaderStyle)
                    Case 1
                        Me(1, MyCol) = "Rank Trend"
                        Me.SetCellStyle(1, MyCol, MyRowHeaderStyle)
                    Case 2
                        Me(1, MyCol) = "Actual Values"
                        Me.SetCellStyle(1, MyCol, MyRowHeaderStyle)
                    Case 3
                        Me(1, MyCol) = "Trend Values"
                        Me.SetCellStyle(1, MyCol, MyRowHeaderStyle)
                End Select
            Next

            ' Data Cells
            MyTimeIndex = 0
            ' MyTimeIndex advances with the row, so row 2 reads time member 0. The FormatNumber
            ' arguments give digits after the decimal, a leading zero, a minus sign rather than
            ' parentheses, and digit grouping. Ranks show 0 decimals and values show 4, so
            ' 1234.56789 shows as 1,234.5679 under the current culture's separators.
            For MyRow = Me.Rows.Fixed To Me.Rows.Count - 1
                For MyCol = 0 To Me.Cols.Count - 1
                    Select Case MyCol
                        Case 0
                            Me(MyRow, MyCol) = MyCurrent.RSTimeMembers(MyTimeIndex).Caption
                            Me.SetCellStyle(MyRow, MyCol, MyColumnHeaderStyle)
                        Case 1
                            Me(MyRow, MyCol) = FormatNumber(MyCurrent.RSTimeMembers(MyTimeIndex).RelativeRank, 0, TriState.True, TriState.False, TriState.True)
                            Me.SetCellStyle(MyRow, MyCol, MyDataStyle)
                        Case 2
                            Me(MyRow, MyCol) = FormatNumber(MyCurrent.RSTimeMembers(MyTimeIndex).RankData, 0, TriState.True, TriState.False, TriState.True)
                            Me.SetCellStyle(MyRow, MyCol, MyDataStyle)
                        Case 3
                            Me(MyRow, MyCol) = FormatNumber(MyCurrent.RSTimeMembers(MyTimeIndex).ActualValue, 4, TriState.True, TriState.False, TriState.True)
                            Me.SetCellStyle(MyRow, MyCol, MyDataStyle)
                        Case 4
                            Me(MyRow, MyCol) = FormatNumber(MyCurrent.RSTimeMembers(MyTimeIndex).TrendData, 4, TriState.True, TriState.False, TriState.True)
                            Me.SetCellStyle(MyRow, MyCol, MyDataStyle)
                    End Select
                Next
                MyTimeIndex += 1
            Next

            ' Merging and Width Calculations
            Me.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly

            ' Merging is allowed only on fixed cells, and only along column 0 and the two header
            ' rows. This is what joins the repeated "Members" and caption texts.
            For MyCol = 0 To Me.Cols.Fixed - 1
                Me.Cols(MyCol).AllowMerging = True
            Next

            For MyRow = 0 To Me.Rows.Fixed - 1
                Me.Rows(MyRow).AllowMerging = True
            Next

            ' Widths are fitted only after all text is written, so each column matches its final
            ' content.
            For MyCol = 0 To Me.Cols.Count - 1
                Me.AutoSizeCol(MyCol)
            Next
        Catch ex As Exception
        End Try
        ' Placed after the Try block so drawing resumes even when filling fails part way.
        Me.EndUpdate()
    End Sub

    ''' <summary>
    ''' Displays all the information retrieved from the server related to the measure
    ''' </summary>
    ''' <param name="MyPivotMeasure">The measure to describe</param>
    ''' <remarks></remarks>
    Public Overrides Sub DisplayGrid(ByVal MyPivotMeasure As PivotMeasure, ByVal MySnapshotSimpleColors As SnapshotSimpleColors)
        ' Lists each snapshot row with a running number, its caption, two values and their
        ' difference. Every early exit uses Exit Try rather than Exit Sub, so control always
        ' reaches the EndUpdate at the end.
        Dim MyNumber As Integer
        Dim MyLeft As SnapshotCells
        Dim MyRow As Integer
        Dim MyDifference As Object
        Dim MyStaticCell As Cydalio.Olap.Data.StaticCell
        Dim MyCol As Integer
        Dim MyCells As C1.Win.C1FlexGrid.RowCollection

        ' Here BeginUpdate comes before clearing, so the cleared grid is not redrawn until the new
        ' content is in place.
        Me.BeginUpdate()
        GridCommon.ClearGrid(Me)

        Try
            Dim MyChart As PivotTable = Me.PivotTable

            If MyChart Is Nothing Then
                Exit Try
            End If

            If MyPivotMeasure Is Nothing Then
                Exit Try
            End If

            ' Table styles are prepared only once a pivot table and a measure are confirmed to
            ' exist.
            Me.PrepareTableStyles()

            ' The snapshot list drives the row count; each entry supplies a Caption and a
            ' StaticCell.
            MyLeft = MyChart.GetSnapshotCells(MyPivotMeasure, MySnapshotSimpleColors)

            If MyLeft Is Nothing Then
                Exit Try
            End If

            If MyLeft.Count <= 0 Then
                Exit Try
            End If

            If Me.Styles("DataStyleValue") IsNot Nothing Then
                Me.Styles.Remove("DataStyleValue")
            End If

            ' A single fixed header row with five columns: number, member, current value, updated
            ' value and difference.
            Me.Rows.Count = 1
            Me.Rows.Fixed = 1
            Me.Cols.Count = 5
            Me.Cols.Fixed = 1

            Me(0, 0) = "No"
            ' The member and value headers come from the resource file; only the number header is
            ' fixed text.
            Me(0, 1) = My.Resources.PowerPanels.ELEMENT_MEMBERS
            Me(0, 2) = My.Resources.PowerPanels.ELEMENT_CURRENT_VALUE
            Me(0, 3) = My.Resources.PowerPanels.ELEMENT_UPDATED_VALUE
            Me(0, 4) = My.Resources.PowerPanels.ELEMENT_DIFFERENCE

            Me.SetCellStyle(0, 0, Me.Styles("FixedColumnHeaderStyle"))
            Me.SetCellStyle(0, 1, Me.Styles("FixedRowHeaderStyle"))
            Me.SetCellStyle(0, 2, Me.Styles("FixedRowHeaderStyle"))
            Me.SetCellStyle(0, 3, Me.Styles("FixedRowHeaderStyle"))
            Me.SetCellStyle(0, 4, Me.Styles("FixedRowHeaderStyle"))

            Me.Cols(0).Style = Me.Styles("FixedColumnHeaderStyle")
            Me.Cols(1).Style = Me.Styles("FixedColumnHeaderStyle")
            Me.Cols(2).Style = Me.Styles("DataStyleValue")
            Me.Cols(3).Style = Me.Styles("DataStyleValue")
            Me.Cols(4).Style = Me.Styles("DataStyleValue")

            ' Free merging lets adjacent cells with equal content merge anywhere in the grid, data
            ' cells included.
            Me.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free

            ' Adds one row per snapshot entry after the header, so entry r lands in grid row r +
            ' 1.
            MyCells = Me.Rows
            MyCells.Count = MyCells.Count + MyLeft.Count

            ' Data Cells Display ..
            MyNumber = 1
            For MyRow = 0 To MyLeft.Count - 1
                ' MyNumber counts from 1 and always equals MyRow + 1.
                Me(MyRow + 1, 0) = MyNumber
                Me(MyRow + 1, 1) = MyLeft(MyRow).Caption

                MyStaticCell = MyLeft(MyRow).StaticCell

                ' The current value is read from the nested StaticCell2, while the updated value
                ' is read from the cell itself.
                Me(MyRow + 1, 2) = MyStaticCell.StaticCell2.FCV
                Me(MyRow + 1, 3) = MyStaticCell.FCV

                ' Difference returns an Object; when it is Nothing the difference cell stays
                ' blank. Otherwise it is converted to Double and formatted by the measure's rules,
                ' so 12.5 with no format strings shows as 12.50.
                MyDifference = MyStaticCell.Difference()
                If MyDifference IsNot Nothing Then
                    Me(MyRow + 1, 4) = GetDoubleValueAsFormattedString(MyPivotMeasure, CDbl(MyDifference))
                End If

                MyNumber += 1
            Next

            For MyCol = 0 To Me.Cols.Count - 1
                Me.AutoSizeCol(MyCol)
            Next
        Catch ex As Exception
        End Try

        Me.EndUpdate()
    End Sub


    ''' <summary>
    ''' Formats a value of the measure as a string
    ''' </summary>
    ''' <param name="MyPivotMeasure">The measure object to retrieve the value from</param>
    ''' <param name="MyValue">The value associated to the measure object</param>
    ''' <returns>A formatted string containing the measure value</returns>
    ''' <remarks></remarks>
    Private Function GetDoubleValueAsFormattedString(ByVal myPivotMeasure As PivotMeasure, ByVal MyValue As Double) As String
        ' Picks the first available format in order: FormatString2, then FormatString, then two
        ' decimals with grouping. A missing measure gives an empty string, and a value of 1234.5
        ' with no format strings gives 1,234.50.
        Dim MyReturn As String

        If myPivotMeasure Is Nothing Then
            MyReturn = String.Empty
        ElseIf String.IsNullOrEmpty(myPivotMeasure.FormatString2) = False Then
            MyReturn = Format(MyValue, myPivotMeasure.FormatString2)
        ElseIf String.IsNullOrEmpty(myPivotMeasure.FormatString) = False Then
            MyReturn = Format(MyValue, myPivotMeasure.FormatString)
        Else
            MyReturn = FormatNumber(MyValue, 2, TriState.True, TriState.False, TriState.True)
        End If

        Return MyReturn
    End Function

    ''' <summary>
    ''' Builds a per-member statistics table with seven columns: the member caption and six rank
    ''' measures. It repeats ExecuteQuery's null checks so that it also stops on its own when handed
    ''' incomplete data.
    ''' </summary>
    Private Sub InitialiseRankStatistics(ByRef MySource As RankTrendTable)
        Dim MyRow As Integer
        Dim MyCol As Integer
        Dim MyRSMemberIndex As Integer
        Dim MyDataStyle As C1.Win.C1FlexGrid.CellStyle
        Dim MyColumnHeaderStyle As C1.Win.C1FlexGrid.CellStyle
        Dim MyRSMember As IRSMember

        ' Clearing comes first so that any early exit leaves an empty grid.
        GridCommon.ClearGrid(Me)

        If MySource Is Nothing Then
            Exit Sub
        End If

        If MySource.RSData Is Nothing Then
            Exit Sub
        End If

        If MySource.RSData.Measure Is Nothing Then
            Exit Sub
        End If

        If MySource.RSData.RSMembers Is Nothing Then
            Exit Sub
        End If

        Me.BeginUpdate()
        Try
            Dim MyRowHeaderStyle As C1.Win.C1FlexGrid.CellStyle = Me.Styles("FixedRowHeaderStyle")
            MyColumnHeaderStyle = Me.Styles("FixedColumnHeaderStyle")
            MyDataStyle = Me.Styles("DataStyle")

            If MyRowHeaderStyle Is Nothing Then
                MyRowHeaderStyle = Me.Styles.Add("FixedRowHeaderStyle")
                MyRowHeaderStyle.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Regular)
                MyRowHeaderStyle.BackColor = System.Drawing.SystemColors.ControlLight
                MyRowHeaderStyle.ForeColor = System.Drawing.SystemColors.ControlText
                MyRowHeaderStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            End If

            If MyColumnHeaderStyle Is Nothing Then
                MyColumnHeaderStyle = Me.Styles.Add("FixedColumnHeaderStyle")
                MyColumnHeaderStyle.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Regular)
                MyColumnHeaderStyle.BackColor = System.Drawing.SystemColors.ControlLight
                MyColumnHeaderStyle.ForeColor = System.Drawing.SystemColors.ControlText
                MyColumnHeaderStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            End If

            If MyDataStyle Is Nothing Then
                MyDataStyle = Me.Styles.Add("DataStyle")
                MyDataStyle.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Regular)
                MyDataStyle.BackColor = System.Drawing.Color.White
                MyDataStyle.ForeColor = System.Drawing.SystemColors.ControlText
                MyDataStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                MyDataStyle.Border.Color = System.Drawing.SystemColors.Control
            End If

            ' Two fixed header rows plus one row per member; for example, 4 members give 6 rows,
            ' with data in rows 2–5.
            Me.Rows.Count = MySource.RSData.RSMembers.Count + 2
            Me.Cols.Count = 7
            Me.Rows.Fixed = 2
            Me.Cols.Fixed = 1

            ' Row Headers
            For MyRow = 0 To 1
                Me(MyRow, 0) = "Members"
                Me.SetCellStyle(MyRow, 0, MyRowHeaderStyle)
            Next

            ' Column Headers
            For MyCol = Me.Cols.Fixed To Me.Cols.Count - 1
                Me(0, MyCol) = MySource.RSData.Measure.Caption
                Me.SetCellStyle(0, MyCol, MyRowHeaderStyle)

                ' Grid columns 1–6 map to cases 0–5, giving the six statistic sub-headers under
                ' the measure caption in row 0.
                Select Case MyCol - 1
                    Case 0
                        Me(1, MyCol) = "Rank Within Set"
                        Me.SetCellStyle(1, MyCol, MyRowHeaderStyle)
                    Case 1
                        Me(1, MyCol) = "Maximum Rank"
                        Me.SetCellStyle(1, MyCol, MyRowHeaderStyle)
                    Case 2
                        Me(1, MyCol) = "Minimum Rank"
                        Me.SetCellStyle(1, MyCol, MyRowHeaderStyle)
                    Case 3
                        Me(1, MyCol) = "Average Rank"
                        Me.SetCellStyle(1, MyCol, MyRowHeaderStyle)
                    Case 4
                        Me(1, MyCol) = "Oscillation"
                        Me.SetCellStyle(1, MyCol, MyRowHeaderStyle)
                    Case 5
                        Me(1, MyCol) = "Rank Stability"
                        Me.SetCellStyle(1, MyCol, MyRowHeaderStyle)
                End Select
            Next

            ' Data Cells
            MyRSMemberIndex = 0
            For MyRow = Me.Rows.Fixed To Me.Rows.Count - 1
                ' The member index advances with the row, so row 2 reads member 0.
                MyRSMember = MySource.RSData.RSMembers(MyRSMemberIndex)

                ' Styles are applied before the null check, so a Nothing member still produces a
                ' styled but empty row.
                Me.SetCellStyle(MyRow, 0, MyColumnHeaderStyle)
                Me.SetCellStyle(MyRow, 1, MyDataStyle)
                Me.SetCellStyle(MyRow, 2, MyDataStyle)
                Me.SetCellStyle(MyRow, 3, MyDataStyle)
                Me.SetCellStyle(MyRow, 4, MyDataStyle)
                Me.SetCellStyle(MyRow, 5, MyDataStyle)
                Me.SetCellStyle(MyRow, 6, MyDataStyle)

                If MyRSMember IsNot Nothing Then
                    Me(MyRow, 0) = MyRSMember.Caption
                    ' Rank counts and Oscillation show 0 decimals, while AverageRank and
                    ' StabilityRank show 4.
                    Me(MyRow, 1) = FormatNumber(MyRSMember.RelativeRank, 0, TriState.True, TriState.False, TriState.True)
                    Me(MyRow, 2) = FormatNumber(MyRSMember.MaxRank, 0, TriState.True, TriState.False, TriState.True)
                    Me(MyRow, 3) = FormatNumber(MyRSMember.MinRank, 0, TriState.True, TriState.False, TriState.True)
                    Me(MyRow, 4) = FormatNumber(MyRSMember.AverageRank, 4, TriState.True, TriState.False, TriState.True)
                    Me(MyRow, 5) = FormatNumber(MyRSMember.Oscillation, 0, TriState.True, TriState.False, TriState.True)
                    Me(MyRow, 6) = FormatNumber(MyRSMember.StabilityRank, 4, TriState.True, TriState.False, TriState.True)
                End If

                MyRSMemberIndex += 1
            Next

            ' Merging and Width Calculations
            Me.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly

            ' As in the per-period table, merging is limited to the member column and the two
            ' header rows, which joins the repeated header texts.
            For MyCol = 0 To Me.Cols.Fixed - 1
                Me.Cols(MyCol).AllowMerging = True
            Next

            For MyRow = 0 To Me.Rows.Fixed - 1
                Me.Rows(MyRow).AllowMerging = True
            Next

            For MyCol = 0 To Me.Cols.Count - 1
                Me.AutoSizeCol(MyCol)
            Next
        Catch ex As Exception
        End Try
        ' Sits outside the Try so drawing always resumes.
        Me.EndUpdate()
    End Sub


    ''' <summary>
    ''' Factory that returns the new grid typed as the base PowerPanelsGrid.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MyType As Cydalio.Solutions.PowerPanelsGridType) As PowerPanelsGrid
        Dim MyGrid As New AdomdPowerPanelsGrid(MyType)
        Return MyGrid
    End Function


    ''' <summary>
    ''' Clears the grid, then routes to a builder by Type after checking the RankTrendTable chain:
    ''' the table, RSData, Measure and RSMembers.
    ''' </summary>
    Public Overrides Sub ExecuteQuery()
        Dim MyCurrent As Cydalio.BIAnalysis.RankStability.IRSMember
        Dim MyResult As RankTrendTable
        Dim MySource As Cydalio.BIAnalysis.RankStability.IRSMember
        Dim MySource2 As RankTrendTable

        GridCommon.ClearGrid(Me)

        ' An Unknown type stops before styles are prepared, so the grid stays empty.
        If Me.Type = PowerPanelsGridType.Unknown Then
            Exit Sub
        End If

        Me.PrepareTableStyles()

        Select Case Me.Type
            Case PowerPanelsGridType.RankStatistics
                ' RankStatistics shows every member at once, one row each.
                MySource2 = Me.RankTrendTable

                If MySource2 Is Nothing Then
                    Exit Sub
                End If

                If MySource2.RSData Is Nothing Then
                    Exit Sub
                End If

                If MySource2.RSData.Measure Is Nothing Then
                    Exit Sub
                End If

                If MySource2.RSData.RSMembers Is Nothing Then
                    Exit Sub
                End If

                InitialiseRankStatistics(MySource2)

            Case PowerPanelsGridType.RankCurrent
                ' RankCurrent shows a single member broken down by time period.
                MyResult = Me.RankTrendTable

                If MyResult Is Nothing Then
                    Exit Sub
                End If

                If MyResult.RSData Is Nothing Then
                    Exit Sub
                End If

                If MyResult.RSData.Measure Is Nothing Then
                    Exit Sub
                End If

                If MyResult.RSData.RSMembers Is Nothing Then
                    Exit Sub
                End If

                MyCurrent = Nothing
                ' The loop does not stop at the first match, so if several members are flagged
                ' Current, the last one wins.
                For Each MySource In MyResult.RSData.RSMembers
                    If MySource.Current Then
                        MyCurrent = MySource
                    End If
                Next

                If MyCurrent Is Nothing AndAlso MyResult.RSData.RSMembers.Count > 0 Then
                    ' When no member is flagged Current, the first member is shown; with no
                    ' member at all the grid stays empty.
                    MyCurrent = MyResult.RSData.RSMembers(0)
                End If

                If MyCurrent IsNot Nothing Then
                    InitialiseRankCurrent(MyCurrent, CType(MyResult.RSData.Measure, Measure))
                End If
        End Select
    End Sub


    ''' <summary>
    ''' The override has an empty body, so a refresh request leaves the grid unchanged.
    ''' </summary>
    Public Overrides Sub RefreshQuery()
    End Sub
End Class
