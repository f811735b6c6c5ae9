' A grid control that lists the icon-set cells of one pivot measure, grouped under the formatting
' rule each cell was assigned to, with a subtotal row per rule and a grand total row at the top.
' Initialise clears the grid and hands off to DisplayGrid, which first has PrepareTableStyles
' rebuild the named cell styles from the pivot table's saved style strings or built-in defaults.
' DisplayGrid then re-links cells to rules through each cell's Tag, adds one row per cell, runs
' the grid's Subtotal pass, and rewrites each rule's subtotal row with its caption, cell count,
' icon and percentages. The caller given to the constructor supplies the icon image list.
' ColorSchema is taken from the host form when that form exposes IColorSchema.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Olap
Imports Cydalio.Olap.data
Imports Cydalio.Win.olap
Imports C1.Win.C1FlexGrid

Partial Public Class IconSetsSource
    Inherits C1FlexGrid
    Implements IColorSchema

#Region " Private Constants "

    ''' <summary>
    ''' Column indexes for the six columns DisplayGrid creates. Column 0 is the single fixed column,
    ''' and the subtotal outline tree is drawn in it; the segment column holds the rule caption that
    ''' rows are grouped on.
    ''' </summary>
    Private Const FIELD_SUBTOTAL As Integer = 0
    Private Const FIELD_SEGMENT As Integer = 1
    Private Const FIELD_NAME As Integer = 2
    Private Const FIELD_VALUE As Integer = 3
    Private Const FIELD_PERCENTAGE_SERIES As Integer = 4
    Private Const FIELD_PERCENTAGE_SET As Integer = 5

    Private Const DATA_CELL_STYLE_VALUE As String = "DataStyleValue"
    Private Const DATA_CELL_STYLE_PERCENTAGE As String = "DataStylePercentage"

#End Region

#Region " Private Variables "

    ''' <summary>
    ''' Held for the Caller property; DisplayGrid casts it to IImageList to fetch rule icons, so
    ''' once any rule has cells the caller must implement IImageList, otherwise the cast throws and
    ''' the Catch in DisplayGrid ends the fill early.
    ''' </summary>
    Private mvarCaller As IPowerPanel

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Constructor to initialise the grid settings.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel)
        MyBase.New()

        InitializeComponent()

        mvarCaller = MyCaller

        Me.Font = New System.Drawing.Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
        Me.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None

        GridCommon.ClearGrid(Me)

        Me.AllowAddNew = False
        Me.AllowDelete = False
        Me.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
        Me.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
        Me.AllowEditing = True

        Me.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus

        ' ColorSchema resolves through FindForm, and a control under construction has no parent
        ' form yet, so here it gives the Office2007Silver default.
        Me.Styles.EmptyArea.BackColor = SkinColorConstants.TableEmptyAreaBackColor(Me.ColorSchema)
        Me.Styles.Highlight.Clear()
        ' An alpha of 180 makes the highlight partly transparent over the cell's own back colour.
        Me.Styles.Highlight.BackColor = Color.FromArgb(180, SystemColors.GradientInactiveCaption)
        Me.Styles.Highlight.ForeColor = Color.Black

        Me.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Default
        Me.ExtendLastCol = True

        ' Counts are zeroed so the control shows nothing until Initialise supplies a measure.
        Call Me.BeginUpdate()
        Me.Cols.Count = 0
        Me.Rows.Count = 0
        Me.Rows.Fixed = 0
        Me.Cols.Fixed = 0
        Call Me.EndUpdate()

    End Sub

#End Region

#Region " Public Methods "

    Public Sub Reset()

        GridCommon.ClearGrid(Me)

    End Sub

    ''' <summary>
    ''' Clears first so calling this again for another measure replaces the rows instead of
    ''' appending to them. If the measure has no icon sets, the grid is left empty.
    ''' </summary>
    Public Sub Initialise(ByVal MyPivotTable As PivotTable, ByVal MyPivotMeasure As PivotMeasure)

        GridCommon.ClearGrid(Me)

        DisplayGrid(MyPivotTable, MyPivotMeasure)

    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Builds the whole table in one update block. The order of steps matters: styles must exist
    ''' before they are looked up, cells must be re-linked to rules before rows are added, and
    ''' subtotals must be added before the node rows can be rewritten.
    ''' </summary>
    Private Sub DisplayGrid(ByVal MyPivotTable As PivotTable, ByVal MyPivotMeasure As PivotMeasure)

        Dim GroupColumnCount As Integer

        ' These early exits come before BeginUpdate, so no EndUpdate is owed when they return.
        If MyPivotMeasure Is Nothing Then Exit Sub
        If MyPivotMeasure.IconSets Is Nothing Then Exit Sub
        If MyPivotMeasure.IconSets.Count <= 0 Then Exit Sub

        Call Me.BeginUpdate()

        ' With 3 here, the subtotal loop totals columns 3 to Cols.Count - 2, which is Value and %
        ' Range (3 and 4). The inner group loop runs from 1 to 1, so level 1 groups on the rule
        ' caption column only.
        GroupColumnCount = 3

        Try

            Dim MyCellStyle, MyDataCellStyle, MyDataCellStyleNumber As CellStyle
            Dim MyCellRange As CellRange
            Dim MySubtotalCellStyle As CellStyle


            Call Me.PrepareTableStyles(MyPivotTable)

            MyCellStyle = Me.Styles("FixedColumnHeaderStyle")
            MyDataCellStyle = Me.Styles("DataStyle")
            MySubtotalCellStyle = Me.Styles("SSubtotal0")
            MyDataCellStyleNumber = Me.Styles("NumStyle")

            Me.Cols.Count = 6
            Me.Rows.Count = 1

            Me.Cols.Fixed = 1
            Me.Rows.Fixed = 1

            Me.Cols(FIELD_VALUE).Format = "n"
            Me(0, FIELD_SEGMENT) = "Rule Name"
            Me(0, FIELD_NAME) = "Members"
            Me(0, FIELD_VALUE) = "Value"
            Me(0, FIELD_PERCENTAGE_SERIES) = "% Range"
            Me(0, FIELD_PERCENTAGE_SET) = "% Set"

            ' Set the style of the headings
            Me.SetCellStyle(0, FIELD_SUBTOTAL, MyCellStyle)
            Me.SetCellStyle(0, FIELD_SEGMENT, MyCellStyle)
            Me.SetCellStyle(0, FIELD_NAME, MyCellStyle)
            Me.SetCellStyle(0, FIELD_VALUE, MyCellStyle)
            Me.SetCellStyle(0, FIELD_PERCENTAGE_SERIES, MyCellStyle)
            Me.SetCellStyle(0, FIELD_PERCENTAGE_SET, MyCellStyle)

            ' Clear the cells of each icon set rule
            For Each MyRule As IconSetFormattingRule In MyPivotMeasure.IconSetFormatting.IconSetFormattingRules

                ' Rules keep their cell lists between calls; without this clear, a second display
                ' would add every cell again and double the counts and sums.
                MyRule.IconSetCells.Clear()

            Next

            ' Assign each icon set cell to its rule
            For Each MyIconSet As IconSet In MyPivotMeasure.IconSets

                For Each MyCell As IconSetCell In MyIconSet.IconBarCells

                    ' Cells with no Tag, or a Tag whose exact type is not IconSetFormattingRule (a
                    ' derived type fails the Is test), are not assigned to any rule and never
                    ' appear in the grid.
                    If MyCell.Tag Is Nothing Then Continue For

                    If Not MyCell.Tag.GetType Is GetType(IconSetFormattingRule) Then Continue For

                    CType(MyCell.Tag, IconSetFormattingRule).IconSetCells.Add(MyCell)

                Next

            Next

            ' For each icon set rule populate grid
            For Each MyIconSetFormattingRule As IconSetFormattingRule In MyPivotMeasure.IconSetFormatting.IconSetFormattingRules

                ' Ensure there are cells with this rule
                If MyIconSetFormattingRule.IconSetCells.Count <= 0 Then Continue For

                ' Add the data
                For Each MyCell As IconSetCell In MyIconSetFormattingRule.IconSetCells

                    ' Add a row for the cell
                    Me.Rows.Count += 1

                    Me(Me.Rows.Count - 1, FIELD_SEGMENT) = MyIconSetFormattingRule.Caption
                    Me(Me.Rows.Count - 1, FIELD_NAME) = MyCell.Caption
                    Me(Me.Rows.Count - 1, FIELD_VALUE) = MyCell.Value
                    Me(Me.Rows.Count - 1, FIELD_PERCENTAGE_SERIES) = MyIconSetFormattingRule.FormmatedPercentInSeries(MyCell.Value)

                    Me.SetCellStyle(Me.Rows.Count - 1, FIELD_VALUE, MyDataCellStyle)
                    Me.SetCellStyle(Me.Rows.Count - 1, FIELD_PERCENTAGE_SERIES, MyDataCellStyle)

                    ' The zero checks avoid dividing by zero and leave % Set blank for zero-valued
                    ' cells. For example, a value of 25 against a measure sum of 200 gives 12.50%.
                    ' The arguments ask for 2 decimals, a leading zero, no parentheses for
                    ' negatives, and digit grouping.
                    If MyPivotMeasure.Sum <> 0 AndAlso MyCell.Value <> 0 Then
                        Me(Me.Rows.Count - 1, FIELD_PERCENTAGE_SET) = FormatNumber((MyCell.Value / MyPivotMeasure.Sum) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
                    End If

                Next

            Next

            ' Build the subtotals for each rule
            Me.Tree.Column = 0
            Me.SubtotalPosition = C1.Win.C1FlexGrid.SubtotalPositionEnum.AboveData
            Me.Cols(0).Style = MySubtotalCellStyle

            MyCellRange = Nothing
            ' With one fixed row, this range is just header cell (0,0), which is given the
            ' subtotal style so it matches the tree column below it.
            If Me.Rows.Fixed > 0 AndAlso GroupColumnCount > 0 Then MyCellRange = Me.GetCellRange(0, 0, Me.Rows.Fixed - 1, 0)
            If Not MyCellRange.StyleNew.Equals(MySubtotalCellStyle) Then MyCellRange.Style = MySubtotalCellStyle

            For DataColumnCounter As Integer = GroupColumnCount To Me.Cols.Count - 2

                ' Level 0 groups on column 0, which is empty for every data row, so it yields a
                ' single grand-total row. Because it sits above all data, that row lands at index
                ' 1 (see the assignments after the row loop).
                Me.Subtotal(AggregateEnum.Sum, 0, 0, DataColumnCounter, "Total {0}")

                For GroupCounter As Integer = 1 To GroupColumnCount - 2

                    Me.Subtotal(AggregateEnum.Sum, GroupCounter, GroupCounter, DataColumnCounter, "Total {0}")

                Next

            Next

            ' Fill in the subtotal rows and set the cell styles
            For RowCounter As Integer = 1 To Me.Rows.Count - 1

                ' Node rows are the subtotal rows the Subtotal calls inserted.
                If Me.Rows(RowCounter).IsNode Then

                    For Each MyRule As IconSetFormattingRule In MyPivotMeasure.IconSetFormatting.IconSetFormattingRules

                        If MyRule.IconSetCells.Count <= 0 Then Continue For

                        ' The Subtotal caption template makes a rule's node read "Total " plus the
                        ' rule caption; that text is how a node is matched back to its rule.
                        If Me.Rows(RowCounter).Caption.Equals("Total " & MyRule.Caption) Then

                            Me(RowCounter, FIELD_SEGMENT) = MyRule.Caption
                            ' For example, a rule with 4 cells shows "4 Cells".
                            Me(RowCounter, FIELD_NAME) = MyRule.IconSetCells.Count.ToString & " Cells"
                            Me(RowCounter, FIELD_PERCENTAGE_SERIES) = "100%"
                            Me(RowCounter, FIELD_PERCENTAGE_SET) = ""

                            ' The icon comes from the caller's 16-pixel image list, at the index
                            ' the rule gives for the measure's current icon set kind.
                            Me.SetCellImage(RowCounter, FIELD_SEGMENT, CType(Me.Caller, IImageList).ImageList16.Images(CInt(MyRule.ImageIndex(MyPivotMeasure.IconSetFormatting.IconSetsEnum))))

                            ' The rule's share of the measure. For example, a rule sum of 50
                            ' against a measure sum of 200 gives 25.00%.
                            If MyPivotMeasure.Sum <> 0 AndAlso MyRule.Sum <> 0 Then
                                Me(RowCounter, FIELD_PERCENTAGE_SET) = FormatNumber((MyRule.Sum / MyPivotMeasure.Sum) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
                            End If

                            Me.Rows(RowCounter).Caption = "Total"

                        End If

                    Next

                End If

                ' Set the cell styles
                For FieldCounter As Integer = 1 To Me.Cols.Count - 1

                    Select Case FieldCounter

                        Case FIELD_VALUE, FIELD_PERCENTAGE_SERIES, FIELD_PERCENTAGE_SET

                            Me.SetCellStyle(RowCounter, FieldCounter, MyDataCellStyleNumber)

                        Case Else

                            Me.SetCellStyle(RowCounter, FieldCounter, MySubtotalCellStyle)

                    End Select

                Next

            Next

            ' Row 1 is the grand-total node placed above all data by the level 0 subtotal.
            Me(1, FIELD_PERCENTAGE_SERIES) = "100%"
            Me(1, FIELD_PERCENTAGE_SET) = "100%"

            ' Remove Column Dividers on the group columns
            For ColumnIndex As Integer = 0 To GroupColumnCount - 1

                ' Together with the grid's Free merge mode, this lets equal neighbouring values in
                ' the first three columns, such as a repeated rule caption, merge into one cell.
                Me.Cols(ColumnIndex).AllowMerging = True

            Next

            ' Auto size the columns
            For ColumnCounter As Integer = 0 To Me.Cols.Count - 1

                Me.AutoSizeCol(ColumnCounter)

            Next

            ' Displays the outline at level 1, the rule subtotal level built above.
            Me.Tree.Show(1)

        Catch ex As Exception

            ' The error is only traced, so the grid may show a partly built table.
            System.Diagnostics.Trace.TraceError(ex.ToString())

        End Try

        ' Kept outside the Try so the BeginUpdate above is always matched, even when the Catch
        ' handles an exception and leaves the grid partly filled.
        Call Me.EndUpdate()

    End Sub

    ''' <summary>
    ''' Removes the six named styles and re-adds each one, either parsed from the style string saved
    ''' on the pivot table under the same name or built from defaults when that entry is missing or
    ''' empty. Removing first means every call starts from fresh styles, so a changed pivot style
    ''' takes effect on the next display. MyPivotTable must not be Nothing, because its PivotStyles
    ''' are read directly.
    ''' </summary>
    Private Sub PrepareTableStyles(ByVal MyPivotTable As PivotTable)

        Dim MyStyle As PivotStyle
        Dim MyCellStyle As CellStyle
        Dim StyleSource As IconSetsSource

        MyStyle = Nothing
        MyCellStyle = Nothing

        ' Remove any existing styles
        If Not (Me.Styles("FixedRowHeaderStyle") Is Nothing) Then Me.Styles.Remove("FixedRowHeaderStyle")
        If Not (Me.Styles("FixedColumnHeaderStyle") Is Nothing) Then Me.Styles.Remove("FixedColumnHeaderStyle")
        If Not (Me.Styles("DataStyle") Is Nothing) Then Me.Styles.Remove("DataStyle")
        If Not (Me.Styles("SSubtotal0") Is Nothing) Then Me.Styles.Remove("SSubtotal0")
        If Not (Me.Styles("SSubtotal1") Is Nothing) Then Me.Styles.Remove("SSubtotal1")
        If Not (Me.Styles("NumStyle") Is Nothing) Then Me.Styles.Remove("NumStyle")

        StyleSource = Me

        ' **** Fixed Row Header Style ****
        MyStyle = MyPivotTable.PivotStyles("FixedRowHeaderStyle")

        ' A null or empty saved value falls back to defaults, so ParseString is only ever given
        ' non-empty text.
        If MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value)) Then
            ' Use default settings for the FixedRowHeaderStyle
            MyCellStyle = StyleSource.Styles.Add("FixedRowHeaderStyle")
            MyCellStyle.Font = New System.Drawing.Font(StyleSource.Font, FontStyle.Regular)
            MyCellStyle.BackColor = SystemColors.ControlLight
            MyCellStyle.ForeColor = SystemColors.ControlText
            MyCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            MyCellStyle.WordWrap = True
            MyCellStyle.Border.Color = Color.DarkGray
            MyCellStyle.Border.Direction = BorderDirEnum.Horizontal
            MyCellStyle.Border.Style = BorderStyleEnum.Flat
            MyCellStyle.Border.Width = 1

        Else

            MyCellStyle = StyleSource.Styles.Add("FixedRowHeaderStyle")
            MyCellStyle.ParseString(CStr(MyStyle.Value))

        End If

        ' **** Fixed Column Header Style ****
        MyStyle = MyPivotTable.PivotStyles("FixedColumnHeaderStyle")

        If MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value)) Then
            ' Use default settings for the FixedColumnHeaderStyle
            MyCellStyle = StyleSource.Styles.Add("FixedColumnHeaderStyle")
            MyCellStyle.Font = New System.Drawing.Font(StyleSource.Font, FontStyle.Regular)
            MyCellStyle.BackColor = SystemColors.ControlLight
            MyCellStyle.ForeColor = SystemColors.ControlText
            MyCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            MyCellStyle.WordWrap = True
            MyCellStyle.Border.Color = Color.DarkGray
            MyCellStyle.Border.Direction = BorderDirEnum.Horizontal
            MyCellStyle.Border.Style = BorderStyleEnum.Flat
            MyCellStyle.Border.Width = 1

        Else

            MyCellStyle = StyleSource.Styles.Add("FixedColumnHeaderStyle")
            MyCellStyle.ParseString(CStr(MyStyle.Value))

        End If

        ' **** DataStyle Style ****
        MyStyle = MyPivotTable.PivotStyles("DataStyle")

        If MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value)) Then

            MyCellStyle = StyleSource.Styles.Add("DataStyle")
            MyCellStyle.Font = New System.Drawing.Font(StyleSource.Font, FontStyle.Regular)
            MyCellStyle.BackColor = Color.White
            MyCellStyle.ForeColor = SystemColors.ControlText
            MyCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            MyCellStyle.Border.Color = Color.LightGray
            MyCellStyle.Border.Direction = BorderDirEnum.Horizontal
            MyCellStyle.Border.Style = BorderStyleEnum.Flat
            MyCellStyle.Border.Width = 1

        Else

            MyCellStyle = StyleSource.Styles.Add("DataStyle")
            MyCellStyle.ParseString(CStr(MyStyle.Value))

        End If

        ' **** SSubtotal Style ****
        MyStyle = MyPivotTable.PivotStyles("SSubtotal0")

        If MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value)) Then

            MyCellStyle = StyleSource.Styles.Add("SSubtotal0")
            ' The default subtotal style copies the column header style, so FixedColumnHeaderStyle
            ' must already be built when this runs, which is why it is prepared earlier in this
            ' method. Alignment is then switched to left.
            MyCellStyle.MergeWith(StyleSource.Styles("FixedColumnHeaderStyle"))
            MyCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

        Else

            MyCellStyle = StyleSource.Styles.Add("SSubtotal0")
            MyCellStyle.ParseString(CStr(MyStyle.Value))

        End If

        ' **** SSubtotal1 Style ****
        MyStyle = MyPivotTable.PivotStyles("SSubtotal1")

        If MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value)) Then

            MyCellStyle = StyleSource.Styles.Add("SSubtotal1")
            MyCellStyle.Font = New System.Drawing.Font(StyleSource.Font, FontStyle.Regular)
            MyCellStyle.BackColor = SystemColors.ControlLight
            MyCellStyle.ForeColor = SystemColors.ControlText
            MyCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            MyCellStyle.WordWrap = True
            MyCellStyle.Border.Color = Color.DarkGray
            MyCellStyle.Border.Direction = BorderDirEnum.Horizontal
            MyCellStyle.Border.Style = BorderStyleEnum.Flat
            MyCellStyle.Border.Width = 1

        Else

            MyCellStyle = StyleSource.Styles.Add("SSubtotal1")
            MyCellStyle.ParseString(CStr(MyStyle.Value))

        End If

        ' **** NumStyle Style ****
        MyStyle = MyPivotTable.PivotStyles("NumStyle")

        If MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value)) Then

            MyCellStyle = StyleSource.Styles.Add("NumStyle")
            MyCellStyle.Font = New System.Drawing.Font(StyleSource.Font, FontStyle.Regular)
            MyCellStyle.BackColor = Color.White
            MyCellStyle.ForeColor = SystemColors.ControlText
            MyCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            MyCellStyle.Border.Color = Color.LightGray
            MyCellStyle.Border.Direction = BorderDirEnum.Horizontal
            MyCellStyle.Border.Style = BorderStyleEnum.Flat
            MyCellStyle.Border.Width = 1

        Else

            MyCellStyle = StyleSource.Styles.Add("NumStyle")
            MyCellStyle.ParseString(CStr(MyStyle.Value))

        End If

        StyleSource = Nothing

    End Sub

#End Region

#Region " IColorSchema Implementation "

    ''' <summary>
    ''' Exposes the panel passed to the constructor; DisplayGrid reads it to get the icon image
    ''' list.
    ''' </summary>
    Public ReadOnly Property Caller() As IPowerPanel
        Get

            Return mvarCaller

        End Get
    End Property

    ''' <summary>
    ''' The getter returns Office2007Silver unless the containing form implements an interface named
    ''' IColorSchema, in which case it returns that form's schema.
    ''' </summary>
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Dim MyForm As Windows.Forms.Form
            Dim MyInterface As Type
            Dim HasInterface As Boolean

            ' Set the schema to the default
            ColorSchema = ColorSchemaEnum.Office2007Silver

            MyForm = Me.FindForm
            HasInterface = Not (MyForm Is Nothing)
            ' MyInterface starts as Nothing, so when there is no form the next check is also False
            ' and the default is kept.
            If HasInterface Then MyInterface = MyForm.GetType.GetInterface(GetType(IColorSchema).Name)
            HasInterface = Not (MyInterface Is Nothing)
            If Not (HasInterface) Then Exit Property

            If MyInterface.IsInterface Then
                ColorSchema = CType(MyForm, IColorSchema).ColorSchema
            End If

        End Get
        Set(ByVal Value As ColorSchemaEnum)

        End Set
    End Property

#End Region

End Class
