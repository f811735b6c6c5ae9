' Shows one segment of a segmentation as a five-column grid control based on C1FlexGrid.
' Initialise keeps only the cells classed under the requested letter, then DisplayGrid writes one
' row per cell under two fixed header rows. Each row holds the cell's caption, its value and two
' percentages, and the second header row holds the segment totals. A cell's class is read from
' DefaultType, FoundType or ExpectedType, chosen by the segmentation's Type. Before any cell is
' styled, the parameterless PrepareTableStyles rebuilds the named cell styles from a pivot table,
' else from a solution pivot style, else from built-in settings. The colour schema and most style
' sources are found by checking whether the containing form implements the matching interface.
Imports Cydalio.Common
Imports Cydalio.Common.Analysis
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports C1.Win.C1FlexGrid

Partial Public Class SegmentationSegmentSource
    Inherits C1FlexGrid
    Implements IColorSchema

    '- Constants ----------------------------------------
    Private Const FIELD_NUMBER As Integer = 0
    Private Const FIELD_X_AXIS As Integer = 1
    Private Const FIELD_VALUE As Integer = 2
    Private Const FIELD_PERCENTAGE As Integer = 3
    Private Const FIELD_CUMULATIVE As Integer = 4

    ''' <summary>
    ''' Name of the style that PrepareTableStyles builds for the value column (column 2). It copies
    ''' DataStyle and adds a Double data type with the "n" format.
    ''' </summary>
    Private Const DATA_CELL_STYLE_VALUE As String = "DataStyleValue"
    ''' <summary>
    ''' Name of the style for the two percentage columns (3 and 4). It only copies DataStyle,
    ''' because those cells receive text that already has two decimals and a percent sign.
    ''' </summary>
    Private Const DATA_CELL_STYLE_PERCENTAGE As String = "DataStylePercentage"

    '- Constructor --------------------------------------

    Sub New()

        MyBase.New()

        InitializeComponent()

        ' The font is set in points here because the header and data styles built later derive
        ' their fonts from Me.Font, so they share this face and size.
        Me.Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
        Me.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D

        ' The same helper runs at the start of Reset and Initialise, so each fill of the grid
        ' begins from the state it leaves.
        GridCommon.ClearGrid(Me)

        ' Users cannot add or delete rows and sorting is off, so row order and the numbers written
        ' to column 0 follow the order in which Initialise collected the cells.
        Me.AllowAddNew = False
        Me.AllowDelete = False
        Me.AllowResizing = AllowResizingEnum.Both
        Me.AllowSorting = AllowSortingEnum.None
        Me.AllowMerging = AllowMergingEnum.Free
        Me.AllowEditing = True
        Me.HighLight = HighLightEnum.WithFocus

        ' While the constructor runs, the control has not yet been placed on a form. FindForm
        ' inside ColorSchema therefore returns Nothing, and the empty-area colour is taken for the
        ' System schema.
        Me.Styles.EmptyArea.BackColor = Cydalio.Common.Constants.SkinColorConstants.TableEmptyAreaBackColor(Me.ColorSchema)

        ' The highlight style is cleared first so that only the two colours set next decide how
        ' the selection looks.
        Me.Styles.Highlight.Clear()

        ' An alpha of 180 makes the inactive-caption colour partly transparent over the cell
        ' beneath it.
        Me.Styles.Highlight.BackColor = Color.FromArgb(180, System.Drawing.SystemColors.GradientInactiveCaption)
        Me.Styles.Highlight.ForeColor = Color.Black
        Me.SelectionMode = SelectionModeEnum.Default
        Me.ExtendLastCol = True
        ' Counts and fixed counts are zeroed inside one update batch so the grid repaints once and
        ' stays empty until Initialise supplies data.
        Me.BeginUpdate()
        Me.Cols.Count = 0
        Me.Rows.Count = 0
        Me.Rows.Fixed = 0
        Me.Cols.Fixed = 0

        Me.EndUpdate()

    End Sub

    '- Reset --------------------------------------------

    Sub Reset()

        'RESET GRID

        GridCommon.ClearGrid(Me)

    End Sub

    '- Initialise ---------------------------------------

    Sub Initialise(ByVal MySegmentation As Segmentation, Optional ByVal MySegementationCellEnum As SegementationCellEnum = SegementationCellEnum.A)

        'APPLY SEGEMENTATION TO GRID

        GridCommon.ClearGrid(Me)

        ' With no segmentation or no cells, the grid stays cleared and DisplayGrid is not called.
        If MySegmentation Is Nothing Then Exit Sub

        If MySegmentation.SegmentationCells.Count <= 0 Then Exit Sub

        'GET THE SEGEMENTS

        Dim MyOrderedSegmentationCells As New SegmentationCells

        'ADD THE CELLS OF THE SELECTED SEGEMENT, BY THE TYPE OF THE SEGEMENTATION

        Select Case MySegementationCellEnum

            ' Each letter case collects, in the segmentation's own order, the cells whose class
            ' equals that letter. The property compared depends on the segmentation's Type:
            ' DefaultType for Default, FoundType for Found, ExpectedType for Expected. A Type
            ' other than these three adds nothing.
            Case SegementationCellEnum.A

                ' For letters A to C, all three segmentation types are handled.
                If MySegmentation.Type = SegmentationEnum.Default Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        ' Only DefaultType is compared here. A cell whose FoundType or
                        ' ExpectedType is A, but whose DefaultType is not, is left out.
                        If MySegmentationCell.DefaultType = SegementationCellEnum.A Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                ElseIf MySegmentation.Type = SegmentationEnum.Found Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.FoundType = SegementationCellEnum.A Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                ElseIf MySegmentation.Type = SegmentationEnum.Expected Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.ExpectedType = SegementationCellEnum.A Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                End If

            Case SegementationCellEnum.B

                If MySegmentation.Type = SegmentationEnum.Default Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.DefaultType = SegementationCellEnum.B Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                ElseIf MySegmentation.Type = SegmentationEnum.Found Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.FoundType = SegementationCellEnum.B Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                ElseIf MySegmentation.Type = SegmentationEnum.Expected Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.ExpectedType = SegementationCellEnum.B Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                End If

            Case SegementationCellEnum.C

                If MySegmentation.Type = SegmentationEnum.Default Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.DefaultType = SegementationCellEnum.C Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                ElseIf MySegmentation.Type = SegmentationEnum.Found Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.FoundType = SegementationCellEnum.C Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                ElseIf MySegmentation.Type = SegmentationEnum.Expected Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.ExpectedType = SegementationCellEnum.C Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                End If

            ' For letters D to J, only Found and Expected segmentations are handled. For example,
            ' a Default segmentation asked for segment E yields an empty list, and the grid is
            ' left cleared.
            Case SegementationCellEnum.D

                If MySegmentation.Type = SegmentationEnum.Found Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.FoundType = SegementationCellEnum.D Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                ElseIf MySegmentation.Type = SegmentationEnum.Expected Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.ExpectedType = SegementationCellEnum.D Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                End If

            Case SegementationCellEnum.E

                If MySegmentation.Type = SegmentationEnum.Found Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.FoundType = SegementationCellEnum.E Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                ElseIf MySegmentation.Type = SegmentationEnum.Expected Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.ExpectedType = SegementationCellEnum.E Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                End If

            Case SegementationCellEnum.F

                If MySegmentation.Type = SegmentationEnum.Found Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.FoundType = SegementationCellEnum.F Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                ElseIf MySegmentation.Type = SegmentationEnum.Expected Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.ExpectedType = SegementationCellEnum.F Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                End If

            Case SegementationCellEnum.G

                If MySegmentation.Type = SegmentationEnum.Found Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.FoundType = SegementationCellEnum.G Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                ElseIf MySegmentation.Type = SegmentationEnum.Expected Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.ExpectedType = SegementationCellEnum.G Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                End If

            Case SegementationCellEnum.H

                If MySegmentation.Type = SegmentationEnum.Found Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.FoundType = SegementationCellEnum.H Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                ElseIf MySegmentation.Type = SegmentationEnum.Expected Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.ExpectedType = SegementationCellEnum.H Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                End If

            Case SegementationCellEnum.I

                If MySegmentation.Type = SegmentationEnum.Found Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.FoundType = SegementationCellEnum.I Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                ElseIf MySegmentation.Type = SegmentationEnum.Expected Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.ExpectedType = SegementationCellEnum.I Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                End If

            Case SegementationCellEnum.J

                If MySegmentation.Type = SegmentationEnum.Found Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.FoundType = SegementationCellEnum.J Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                ElseIf MySegmentation.Type = SegmentationEnum.Expected Then

                    For Each MySegmentationCell As ISegmentationCell In MySegmentation.SegmentationCells

                        If MySegmentationCell.ExpectedType = SegementationCellEnum.J Then _
                            MyOrderedSegmentationCells.Add(MySegmentationCell)

                    Next

                End If

        End Select

        'DISPLAY GRID

        If MyOrderedSegmentationCells.Count > 0 Then DisplayGrid(MyOrderedSegmentationCells)

    End Sub

    '- Display Grid -------------------------------------

    Private Sub DisplayGrid(ByVal MySegmentationCells As SegmentationCells)

        ' Drawing is suspended for the whole fill and resumed by the EndUpdate placed after the
        ' Try block.
        Me.BeginUpdate()

        ' Styles are rebuilt on every display, before any cell is styled, because the SetCellStyle
        ' and column style lines below look them up by name.
        Try

            ' Found is a scratch flag reused for each test below.
            Dim Found As Boolean

            'PREPARE TABLE STYLES

            Me.PrepareTableStyles()

            'PREPARE COLUMNS STYLES

            Me.Rows.Count = 2
            ' Row 0 holds the column titles and row 1 the totals for the segment. Both rows are
            ' fixed, so data starts at row 2.
            Me.Rows.Fixed = 2

            ' The five columns are: number, member caption, value, percent of the segment's own
            ' sum, and percent of the parent total. Only the number column is fixed.
            Me.Cols.Count = 5
            Me.Cols.Fixed = 1

            'PREPARE HEADERS

            Me.SetData(0, 0, "No")
            Me.SetData(0, 1, "Members")
            Me.SetData(0, 2, "Value")
            Me.SetData(0, 3, "Percent In Series")
            Me.SetData(0, 4, "  Percent In Set ")

            ' Row 1 column 1 is later given the segment label if the first cell's style name is
            ' recognised; otherwise it stays blank.
            Me.SetData(1, 0, "")
            Me.SetData(1, 1, "")

            ' Initialise only calls this method with a non-empty list, and this check also guards
            ' the reads of item 0 below.
            If MySegmentationCells.Count > 0 Then

                ' The segment label comes from the first cell's Style, read as a string. For
                ' example, "SegmentStyleC" gives "C Segement", and any name not tested below
                ' leaves the label blank.
                Dim MyStyleName As String = CType(MySegmentationCells(0).Style, String)

                ' Each test is reached only when every earlier name has failed, so at most one
                ' label is written.
                Found = MyStyleName = "SegmentStyleA"
                If Found Then

                    Me.SetData(1, 1, "A Segement")

                Else

                    Found = MyStyleName = "SegmentStyleB"
                    If Found Then

                        Me.SetData(1, 1, "B Segement")

                    Else

                        Found = MyStyleName = "SegmentStyleC"
                        If Found Then

                            Me.SetData(1, 1, "C Segement")

                        Else

                            Found = MyStyleName = "SegmentStyleD"
                            If Found Then

                                Me.SetData(1, 1, "D Segement")

                            Else

                                Found = MyStyleName = "SegmentStyleE"
                                If Found Then

                                    Me.SetData(1, 1, "E Segement")

                                Else

                                    Found = MyStyleName = "SegmentStyleF"
                                    If Found Then

                                        Me.SetData(1, 1, "F Segement")

                                    Else

                                        Found = MyStyleName = "SegmentStyleG"
                                        If Found Then

                                            Me.SetData(1, 1, "G Segement")

                                        Else

                                            Found = MyStyleName = "SegmentStyleH"
                                            If Found Then

                                                Me.SetData(1, 1, "H Segement")

                                            Else

                                                Found = MyStyleName = "SegmentStyleI"
                                                If Found Then

                                                    Me.SetData(1, 1, "I Segement")

                                                Else

                                                    Found = MyStyleName = "SegmentStyleJ"
                                                    If Found Then

                                                        Me.SetData(1, 1, "J Segement")

                                                    End If

                                                End If

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

            ' The totals in columns 2 to 4 are blanked now and overwritten once the values have
            ' been summed.
            Me.SetData(1, 2, "")
            Me.SetData(1, 3, "")
            Me.SetData(1, 4, "")

            ' Header cells get per-cell styles. Cell (0,0) uses the column-header style, and the
            ' rest of rows 0 and 1 use the row-header style.
            Me.SetCellStyle(0, 0, Me.Styles("FixedColumnHeaderStyle"))
            Me.SetCellStyle(0, 1, Me.Styles("FixedRowHeaderStyle"))
            Me.SetCellStyle(0, 2, Me.Styles("FixedRowHeaderStyle"))
            Me.SetCellStyle(0, 3, Me.Styles("FixedRowHeaderStyle"))
            Me.SetCellStyle(0, 4, Me.Styles("FixedRowHeaderStyle"))
            Me.SetCellStyle(1, 0, Me.Styles("FixedRowHeaderStyle"))
            Me.SetCellStyle(1, 1, Me.Styles("FixedRowHeaderStyle"))
            Me.SetCellStyle(1, 2, Me.Styles("FixedRowHeaderStyle"))
            Me.SetCellStyle(1, 3, Me.Styles("FixedRowHeaderStyle"))
            Me.SetCellStyle(1, 4, Me.Styles("FixedRowHeaderStyle"))

            ' Columns 0 and 1 take the column-header look, column 2 the numeric value style, and
            ' columns 3 and 4 the percentage style. The per-cell styles set just above for rows 0
            ' and 1 take precedence over these column styles.
            Me.Cols(0).Style = Me.Styles("FixedColumnHeaderStyle")
            Me.Cols(1).Style = Me.Styles("FixedColumnHeaderStyle")
            Me.Cols(2).Style = Me.Styles(DATA_CELL_STYLE_VALUE)
            Me.Cols(3).Style = Me.Styles(DATA_CELL_STYLE_PERCENTAGE)
            Me.Cols(4).Style = Me.Styles(DATA_CELL_STYLE_PERCENTAGE)

            Me.AllowMerging = AllowMergingEnum.Free
            ' One data row per cell is appended after the two fixed rows. A segment of 3 cells
            ' gives data rows 2, 3 and 4, for 5 rows in all.
            Me.Rows.Count += MySegmentationCells.Count

            ' Holds the plain sum of the cell values in this segment. It is shown as the segment
            ' total and is the divisor for each row's percent in series.
            Dim RunningPercentOfSeries As Double = 0
            ' Index starts at 2, the first row after the fixed header rows.
            Dim Index As Integer = 2

            For Each MySegmentationCell As ISegmentationCell In MySegmentationCells

                Me.SetData(Index, 2, MySegmentationCell.Value)
                ' The cell object itself is stored as user data on the value cell, so the second
                ' pass below can read its caption and percentage back from the row.
                Me.SetUserData(Index, 2, MySegmentationCell)

                ' The sum is built in the same pass that writes the values, so the total and the
                ' percentages are based on exactly the rows shown.
                RunningPercentOfSeries += MySegmentationCell.Value

                Index = Index + 1

            Next

            ' The divisor for the percent-in-set total is the ParentSum of the first cell's
            ' Segmentation; the other cells' Segmentation is not consulted.
            Dim SegmentationTotal As Double = CType(MySegmentationCells(0), ISegmentationCell).Segmentation.ParentSum

            ' These FormatNumber arguments give two decimals, a leading zero for values below one,
            ' a minus sign instead of parentheses for negatives, and digit grouping. In an English
            ' culture, 1234.5 shows as 1,234.50.
            Me.SetData(1, 2, FormatNumber(RunningPercentOfSeries, 2, TriState.True, TriState.False, TriState.True))

            ' Row 1 column 3 is 100.00%, since the segment is the whole of its own series.
            Me.SetData(1, 3, FormatNumber(100, 2, TriState.True, TriState.False, TriState.True) & "%")

            ' The division is skipped when either the sum or ParentSum is zero, which leaves the
            ' cell blank. For example, values 30 and 20 with a ParentSum of 200 give 100 * 50 /
            ' 200 = 25.00%.
            Found = (Not (RunningPercentOfSeries = 0 OrElse SegmentationTotal = 0))
            If Found Then Me.SetData(1, 4, FormatNumber((100 * (RunningPercentOfSeries / SegmentationTotal)), 2, TriState.True, TriState.False, TriState.True) & "%")

            'FORMAT VALUE AND PERCENTAGE CELL
            'NOTE: YOU HAVE TO PLACE THIS ROUTINE AT THE END BECAUSE FORMATING IS ONLY APPLIED AFTER A CELL VALUE IS SET

            For I As Integer = 2 To Me.Rows.Count - 1

                ' Rows are numbered from 1: row 2 shows 1, and row 3 shows 2.
                Me.SetData(I, 0, I - 1)

                ' A row with no stored cell keeps only its number.
                Found = (Not (Me.GetUserData(I, 2) Is Nothing))

                If Found Then

                    ' GetInterface finds the interface by its name. The cast below runs only when
                    ' the stored object's type reports that interface.
                    Dim MyInterface As Type = Me.GetUserData(I, 2).GetType().GetInterface(GetType(ISegmentationCell).Name)

                    Found = (Not MyInterface Is Nothing AndAlso MyInterface.IsInterface)

                    If Found Then

                        Dim MySegmentationCell As ISegmentationCell = CType(Me.GetUserData(I, 2), ISegmentationCell)

                        ' The caption goes in column 1, beside its value.
                        Me.SetData(I, 1, MySegmentationCell.Caption)

                        ' Percent in series is the cell value divided by the segment sum. With
                        ' values 30 and 20, the first row shows 60.00% and the second 40.00%. A
                        ' zero value or a zero sum leaves the cell blank rather than showing
                        ' 0.00%.
                        Found = RunningPercentOfSeries <> 0 AndAlso MySegmentationCell.Value <> 0
                        If Found Then Me.SetData(I, 3, FormatNumber((100 * (MySegmentationCell.Value / RunningPercentOfSeries)), 2, TriState.True, TriState.False, TriState.True) & "%")

                        ' Percent in set is taken ready-formatted from the cell and is not
                        ' computed here.
                        Me.SetData(I, 4, MySegmentationCell.FormattedPercentage)

                    End If

                End If

            Next

            ' Sizing runs last, after every cell has its final text, so the widths fit the longest
            ' header, label, value or percentage.
            For I As Integer = 0 To Me.Cols.Count - 1

                Me.AutoSizeCol(I)

            Next

        Catch ex As Exception
        End Try

        ' Any exception inside the Try block is caught without action, so this line is reached
        ' either way. Painting then resumes with whatever rows were written before the failure.
        Me.EndUpdate()

    End Sub

    '- Prepare Table Styles -----------------------------

    Private Sub PrepareTableStyles(ByVal MyPivotTable As PivotTable)

        'PREPARE PIVOT STYLE

        Dim MyPivotStyle As PivotStyle
        ' Builds the header and data styles from the pivot table's saved style definitions. Each
        ' of the three named styles falls back to built-in settings on its own when the table has
        ' no entry of that name or its stored string is empty, so saved and default styles can be
        ' mixed. It relies on the parameterless overload having removed styles of the same names
        ' first.
        Dim MyStyle As CellStyle
        Dim Found As Boolean

        MyPivotStyle = Nothing
        MyStyle = Nothing

        'SET FIXED ROW HEADER STYLE

        MyPivotStyle = CType(MyPivotTable.PivotStyles("FixedRowHeaderStyle"), PivotStyle)
        ' OrElse short-circuits, so the Value cast runs only when both the style and its value
        ' exist.
        Found = (MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CType(MyPivotStyle.Value, String)))
        If Found Then

            ' The default row-header look is a light control colour, centred wrapped text, and a
            ' one-pixel dark grey flat border in both directions.
            MyStyle = CType(Me.Styles.Add("FixedRowHeaderStyle"), CellStyle)

            ' A new Font built from Me.Font with Regular style keeps the grid's face and size but
            ' drops any bold or italic.
            MyStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)

            MyStyle.BackColor = System.Drawing.SystemColors.ControlLight
            MyStyle.ForeColor = System.Drawing.SystemColors.ControlText

            MyStyle.TextAlign = TextAlignEnum.CenterCenter
            MyStyle.WordWrap = True

            MyStyle.Border.Color = System.Drawing.Color.DarkGray
            MyStyle.Border.Direction = BorderDirEnum.Both
            MyStyle.Border.Style = BorderStyleEnum.Flat
            MyStyle.Border.Width = 1

        Else

            MyStyle = CType(Me.Styles.Add("FixedRowHeaderStyle"), CellStyle)
            ' The stored definition string is parsed into the freshly added style in place of the
            ' built-in settings.
            MyStyle.ParseString(CType(MyPivotStyle.Value, String))

        End If

        'SET FIXED COLUMN HEADER BACK COLOR

        MyPivotStyle = CType(MyPivotTable.PivotStyles("FixedColumnHeaderStyle"), PivotStyle)
        Found = (MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CType(MyPivotStyle.Value, String)))
        If Found Then

            ' The column-header default matches the row-header one, except that text is
            ' left-aligned.
            MyStyle = CType(Me.Styles.Add("FixedColumnHeaderStyle"), CellStyle)

            MyStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)

            MyStyle.BackColor = System.Drawing.SystemColors.ControlLight
            MyStyle.ForeColor = System.Drawing.SystemColors.ControlText

            MyStyle.TextAlign = TextAlignEnum.LeftCenter
            MyStyle.WordWrap = True

            MyStyle.Border.Color = System.Drawing.Color.DarkGray
            MyStyle.Border.Direction = BorderDirEnum.Both
            MyStyle.Border.Style = BorderStyleEnum.Flat
            MyStyle.Border.Width = 1

        Else

            MyStyle = CType(Me.Styles.Add("FixedColumnHeaderStyle"), CellStyle)
            MyStyle.ParseString(CType(MyPivotStyle.Value, String))

        End If

        'SET DATA STYLE BACK COLOR

        MyPivotStyle = CType(MyPivotTable.PivotStyles("DataStyle"), PivotStyle)
        Found = (MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CType(MyPivotStyle.Value, String)))
        If Found Then

            ' The default data look is a white background, right-aligned text and a light grey
            ' border.
            MyStyle = CType(Me.Styles.Add("DataStyle"), CellStyle)

            MyStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)

            MyStyle.BackColor = System.Drawing.Color.White
            MyStyle.ForeColor = System.Drawing.SystemColors.ControlText

            MyStyle.TextAlign = TextAlignEnum.RightCenter

            MyStyle.Border.Color = System.Drawing.Color.LightGray
            MyStyle.Border.Direction = BorderDirEnum.Both
            MyStyle.Border.Style = BorderStyleEnum.Flat
            MyStyle.Border.Width = 1

        Else

            MyStyle = CType(Me.Styles.Add("DataStyle"), CellStyle)
            MyStyle.ParseString(CType(MyPivotStyle.Value, String))

        End If

        'SET DATA CELL STYLE - VALUE STYLE

        MyStyle = CType(Me.Styles.Add(DATA_CELL_STYLE_VALUE), CellStyle)

        ' The value style starts from DataStyle's elements and then adds the Double type and "n"
        ' format, so it must be built after DataStyle exists.
        MyStyle.MergeWith(Me.Styles("DataStyle"))

        MyStyle.DataType = GetType(Double)
        ' "n" is the standard .NET numeric format: it uses group separators and the culture's
        ' default number of decimals.
        MyStyle.Format = "n"

        'SET DATA CELL STYLE - PERCENTAGE STYLE

        MyStyle = CType(Me.Styles.Add(DATA_CELL_STYLE_PERCENTAGE), CellStyle)

        ' The percentage style is a plain copy of DataStyle.
        MyStyle.MergeWith(Me.Styles("DataStyle"))

    End Sub

    '- Prepare Table Styles -----------------------------

    Private Sub PrepareTableStyles(ByVal MySolutionPivotStyle As SolutionPivotStyle)

        'PREPARE SOLUTION PIVOT STYLE

        Dim MyPivotStyle As PivotStyle
        ' Follows the same per-style rules as the PivotTable overload, but reads definitions from
        ' a solution pivot style's PivotStyles. It is called only after that collection has been
        ' found to be non-empty.
        Dim MyStyle As CellStyle
        Dim Found As Boolean

        MyPivotStyle = Nothing
        MyStyle = Nothing

        'SET FIXED ROW HEADER STYLE

        MyPivotStyle = CType(MySolutionPivotStyle.PivotStyles("FixedRowHeaderStyle"), PivotStyle)
        Found = (MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CType(MyPivotStyle.Value, String)))
        If Found Then

            MyStyle = CType(Me.Styles.Add("FixedRowHeaderStyle"), CellStyle)

            MyStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)

            MyStyle.BackColor = System.Drawing.SystemColors.ControlLight
            MyStyle.ForeColor = System.Drawing.SystemColors.ControlText

            MyStyle.TextAlign = TextAlignEnum.CenterCenter
            MyStyle.WordWrap = True

            MyStyle.Border.Color = System.Drawing.Color.DarkGray
            MyStyle.Border.Direction = BorderDirEnum.Both
            MyStyle.Border.Style = BorderStyleEnum.Flat
            MyStyle.Border.Width = 1

        Else

            MyStyle = CType(Me.Styles.Add("FixedRowHeaderStyle"), CellStyle)
            ' A definition found here replaces the built-in settings for this one style only.
            MyStyle.ParseString(CType(MyPivotStyle.Value, String))

        End If

        'SET FIXED COLUMN HEADER BACK COLOR

        MyPivotStyle = CType(MySolutionPivotStyle.PivotStyles("FixedColumnHeaderStyle"), PivotStyle)
        Found = (MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CType(MyPivotStyle.Value, String)))
        If Found Then

            MyStyle = CType(Me.Styles.Add("FixedColumnHeaderStyle"), CellStyle)

            MyStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)

            MyStyle.BackColor = System.Drawing.SystemColors.ControlLight
            MyStyle.ForeColor = System.Drawing.SystemColors.ControlText

            MyStyle.TextAlign = TextAlignEnum.LeftCenter
            MyStyle.WordWrap = True

            MyStyle.Border.Color = System.Drawing.Color.DarkGray
            MyStyle.Border.Direction = BorderDirEnum.Both
            MyStyle.Border.Style = BorderStyleEnum.Flat
            MyStyle.Border.Width = 1

        Else

            MyStyle = CType(Me.Styles.Add("FixedColumnHeaderStyle"), CellStyle)
            MyStyle.ParseString(CType(MyPivotStyle.Value, String))

        End If

        'SET DATA STYLE BACK COLOR

        MyPivotStyle = CType(MySolutionPivotStyle.PivotStyles("DataStyle"), PivotStyle)
        Found = (MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CType(MyPivotStyle.Value, String)))
        If Found Then

            MyStyle = CType(Me.Styles.Add("DataStyle"), CellStyle)

            MyStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)

            MyStyle.BackColor = System.Drawing.Color.White
            MyStyle.ForeColor = System.Drawing.SystemColors.ControlText

            MyStyle.TextAlign = TextAlignEnum.RightCenter

            MyStyle.Border.Color = System.Drawing.Color.LightGray
            MyStyle.Border.Direction = BorderDirEnum.Both
            MyStyle.Border.Style = BorderStyleEnum.Flat
            MyStyle.Border.Width = 1

        Else

            MyStyle = CType(Me.Styles.Add("DataStyle"), CellStyle)
            MyStyle.ParseString(CType(MyPivotStyle.Value, String))

        End If

        'SET DATA CELL STYLE - VALUE STYLE

        MyStyle = CType(Me.Styles.Add(DATA_CELL_STYLE_VALUE), CellStyle)

        ' As in the other overloads, this depends on DataStyle having been added just above.
        MyStyle.MergeWith(Me.Styles("DataStyle"))

        MyStyle.DataType = GetType(Double)
        MyStyle.Format = "n"

        'SET DATA CELL STYLE - PERCENTAGE STYLE

        MyStyle = CType(Me.Styles.Add(DATA_CELL_STYLE_PERCENTAGE), CellStyle)

        MyStyle.MergeWith(Me.Styles("DataStyle"))

    End Sub

    '- Prepare Table Styles -----------------------------

    Private Sub PrepareTableStyles()

        'PREPARE GENERAL PIVOT STYLE

        Dim MyForm As Form
        ' Chooses where the styles come from, in this order: the pivot table of a containing form
        ' that implements IPivotTableEvents; then the pivot table of the panel returned by
        ' PPCommonRoutines.GetIPowerPanel; then the containing form's solution pivot style; and
        ' finally the built-in settings below. Only the first source found is used.
        Dim MyPivotSyle As PivotStyle
        Dim MyPivotTable As PivotTable
        Dim MySolutionPivotStyle As SolutionPivotStyle
        Dim MyStyle As CellStyle
        Dim MyInterface As Type
        Dim MyIPowerPanel As IPowerPanel
        Dim Found As Boolean

        '-- Remove the existing styles

        Found = (Not Me.Styles("FixedRowHeaderStyle") Is Nothing)
        ' Existing styles are removed first, so each Styles.Add below, here or in the overloads,
        ' creates a new style instead of finding one left from an earlier display.
        If Found Then Me.Styles.Remove("FixedRowHeaderStyle")

        Found = (Not Me.Styles("FixedColumnHeaderStyle") Is Nothing)
        If Found Then Me.Styles.Remove("FixedColumnHeaderStyle")

        Found = (Not Me.Styles("DataStyle") Is Nothing)
        If Found Then Me.Styles.Remove("DataStyle")

        Found = (Not Me.Styles(DATA_CELL_STYLE_VALUE) Is Nothing)
        If Found Then Me.Styles.Remove(DATA_CELL_STYLE_VALUE)

        Found = (Not Me.Styles(DATA_CELL_STYLE_PERCENTAGE) Is Nothing)
        If Found Then Me.Styles.Remove(DATA_CELL_STYLE_PERCENTAGE)

        'APPLY PIVOT TABLE STYLING

        MyPivotTable = Nothing

        ' FindForm returns Nothing while the control is not on a form. In that case only the panel
        ' lookup and the built-in settings can apply.
        MyForm = CType(CType(Me, Windows.Forms.Control).FindForm(), Form)

        Found = (Not MyForm Is Nothing)
        If Found Then

            MyInterface = MyForm.GetType().GetInterface(GetType(IPivotTableEvents).Name)

            Found = (Not MyInterface Is Nothing AndAlso MyInterface.IsInterface)
            If Found Then MyPivotTable = CType(CType(MyForm, IPivotTableEvents).PivotTable, PivotTable)

        End If

        Found = (MyPivotTable Is Nothing)
        If Found Then

            ' The panel is consulted only when the form gave no pivot table.
            MyIPowerPanel = PPCommonRoutines.GetIPowerPanel

            Found = (Not MyIPowerPanel Is Nothing)
            If Found Then MyPivotTable = CType(MyIPowerPanel.PivotTable, Win.OLAP.PivotTable)

        End If

        Found = (Not MyPivotTable Is Nothing)
        If Found Then

            PrepareTableStyles(MyPivotTable)

            ' Exiting here stops the built-in settings below from adding the styles again after
            ' the overload has just created them.
            Exit Sub

        End If

        'APPLY SOLUTION OBJECT STYELING

        MySolutionPivotStyle = Nothing

        ' The form is looked up again, because the first lookup's result was used only for the
        ' pivot table.
        MyForm = CType(CType(Me, Windows.Forms.Control).FindForm(), Form)

        Found = (Not MyForm Is Nothing)
        If Found Then

            MyInterface = MyForm.GetType().GetInterface(GetType(ISolutionClientObjects).Name)

            Found = (Not MyInterface Is Nothing AndAlso MyInterface.IsInterface)
            If Found Then MySolutionPivotStyle = CType(CType(MyForm, ISolutionClientObjects).SolutionPivotStyle, SolutionPivotStyle)

        End If

        Found = (Not MySolutionPivotStyle Is Nothing)
        If Found Then

            ' An exception while reading or applying the solution styles is caught without action,
            ' and control falls through to the built-in settings.
            Try

                ' A missing or empty PivotStyles collection counts as having no solution styling.
                Found = (MySolutionPivotStyle.PivotStyles Is Nothing OrElse MySolutionPivotStyle.PivotStyles.Count <= 0)
                If Not Found Then

                    PrepareTableStyles(MySolutionPivotStyle)

                    Exit Sub

                End If

            Catch ex As Exception

            End Try

        End If

        'APPLY DEFAULT STYLING

        MyPivotSyle = Nothing
        ' The built-in styles use the same values the overloads fall back to when a saved
        ' definition is missing.
        MyStyle = Nothing

        'SET FIXED ROW HEADER STYLE

        MyStyle = CType(Me.Styles.Add("FixedRowHeaderStyle"), CellStyle)

        MyStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)

        MyStyle.BackColor = System.Drawing.SystemColors.ControlLight
        MyStyle.ForeColor = System.Drawing.SystemColors.ControlText

        MyStyle.TextAlign = TextAlignEnum.CenterCenter
        MyStyle.WordWrap = True

        MyStyle.Border.Color = System.Drawing.Color.DarkGray
        MyStyle.Border.Direction = BorderDirEnum.Both
        MyStyle.Border.Style = BorderStyleEnum.Flat
        MyStyle.Border.Width = 1

        'SET FIXED COLUMN HEADER BACK COLOR

        MyStyle = CType(Me.Styles.Add("FixedColumnHeaderStyle"), CellStyle)

        MyStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)

        MyStyle.BackColor = System.Drawing.SystemColors.ControlLight
        MyStyle.ForeColor = System.Drawing.SystemColors.ControlText

        MyStyle.TextAlign = TextAlignEnum.LeftCenter
        MyStyle.WordWrap = True

        MyStyle.Border.Color = System.Drawing.Color.DarkGray
        MyStyle.Border.Direction = BorderDirEnum.Both
        MyStyle.Border.Style = BorderStyleEnum.Flat
        MyStyle.Border.Width = 1

        'SET DATA STYLE BACK COLOR

        MyStyle = CType(Me.Styles.Add("DataStyle"), CellStyle)

        MyStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)

        MyStyle.BackColor = System.Drawing.Color.White
        MyStyle.ForeColor = System.Drawing.SystemColors.ControlText

        MyStyle.TextAlign = TextAlignEnum.RightCenter

        MyStyle.Border.Color = System.Drawing.Color.LightGray
        MyStyle.Border.Direction = BorderDirEnum.Both
        MyStyle.Border.Style = BorderStyleEnum.Flat
        MyStyle.Border.Width = 1

        'SET DATA CELL STYLE - VALUE STYLE

        MyStyle = CType(Me.Styles.Add(DATA_CELL_STYLE_VALUE), CellStyle)

        ' The value and percentage styles are derived from DataStyle exactly as in the overloads.
        MyStyle.MergeWith(Me.Styles("DataStyle"))

        MyStyle.DataType = GetType(Double)
        MyStyle.Format = "n"

        'SET DATA CELL STYLE - PERCENTAGE STYLE

        MyStyle = CType(Me.Styles.Add(DATA_CELL_STYLE_PERCENTAGE), CellStyle)

        MyStyle.MergeWith(Me.Styles("DataStyle"))

    End Sub

#Region " IColorSchema "

    '- Color Schema -------------------------------------

    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get

            'RETURN SYSTEM COLOR SCHEMAS

            Dim MyForm As Form
            Dim MyInterface As Type
            Dim Found As Boolean

            ' Returns the containing form's colour schema when the form implements IColorSchema,
            ' and System otherwise. The value is worked out afresh on every read and is not
            ' stored.
            MyForm = CType(CType(Me, Windows.Forms.Control).FindForm(), Form)

            Found = (Not MyForm Is Nothing)
            If Found Then

                'IS PARENT APPLICATION COLOR SCHEMA AVAILABLE

                MyInterface = MyForm.GetType().GetInterface(GetType(IColorSchema).Name)

                ' The same name-based interface check as in PrepareTableStyles guards the cast.
                Found = (Not MyInterface Is Nothing AndAlso MyInterface.IsInterface)
                If Found Then Return CType(MyForm, IColorSchema).ColorSchema

            End If

            'RETURN SYSTEM COLOR SCHEMA

            Return Cydalio.Common.Constants.ColorSchemaEnum.System

        End Get

        Set(ByVal Value As Cydalio.Common.Constants.ColorSchemaEnum)

        End Set

    End Property

#End Region

End Class
