' Lists a pivot table's filters in a one-column C1FlexGrid and turns clicks, hovers and drags on
' those rows into filter actions. Initialise clears the grid, rebuilds the two filter styles
' through PrepareTableStyles and the PivotStyles store, then adds rows according to the table's
' FiltersDisplayMode. Each row's cell keeps its PivotFilter as user data, and the drawing,
' tooltip, click and drag handlers all read that object back. A click either removes the filter
' from the pivot table found on the hosting form, or opens a member-selection dialog and passes
' the chosen parser objects to the form's current document. Colors, images and tooltips come from
' the caller given to the constructor, so that object must also implement IColorSchema, IImageList
' and ISuperToolTip, or those casts throw.
Imports Cydalio.Olap.Data
Imports Cydalio
Imports Cydalio.Common
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Win.Controls
Imports System.Drawing.Drawing2D
Imports Cydalio.Win.OLAP
Imports Cydalio.Common.Methods

Partial Public Class FilterSource
    Inherits C1FlexGrid

   Implements IColorSchema

    ''' <summary>
    ''' Filled in lazily by the PivotStyles property. It holds serialized cell-style strings keyed
    ''' by style name. PrepareTableStyles writes a string here the first time it builds a style and
    ''' parses that string on every later call for this instance.
    ''' </summary>
    Dim mvarPivotStyles As PivotStyles
    ''' <summary>
    ''' Set only in the constructor. Every color, image list and tooltip lookup in this class casts
    ''' this object to another interface.
    ''' </summary>
    Dim mvarCaller As IPowerPanel
    ''' <summary>
    ''' Pointer position, in client coordinates, at the last mouse-down.
    ''' </summary>
    Private mvarPtDown As Point
    ''' <summary>
    ''' The cell under the pointer at the last mouse-down. FilterSource_MouseMove compares it with
    ''' the current cell and takes the drag payload from its UserData.
    ''' </summary>
    Private mvarCellDrag As CellRange
    Private mvarCellDrop As CellRange

    ''' <summary>
    ''' Leaves the grid with no rows or columns, so nothing shows until Initialise runs. The caller
    ''' is stored first because later members reach the color schema, image list and tooltip through
    ''' it.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel)

        mvarCaller = MyCaller

        ' PrepareTableStyles and OnOwnerDrawCell build their regular and bold fonts from this base
        ' font.
        Me.Font = New Font("Trebuchet MS", 8, FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.BorderStyle = Global.C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None

        GridCommon.ClearGrid(Me)

        ' Owner drawing sends every cell through OnOwnerDrawCell. That method always sets
        ' e.Handled, so the grid's own text rendering never shows.
        Me.DrawMode = DrawModeEnum.OwnerDraw

        Me.AllowAddNew = False
        Me.AllowDelete = False

        Me.AllowDragging = AllowDraggingEnum.None
        Me.AllowResizing = AllowResizingEnum.Both
        Me.AllowSorting = AllowSortingEnum.None
        Me.AllowMerging = AllowMergingEnum.Free
        Me.AllowEditing = True

        Me.HighLight = HighLightEnum.WithFocus
        Me.SelectionMode = SelectionModeEnum.Default
        Me.ExtendLastCol = True

        ' Setting the counts between BeginUpdate and EndUpdate means the grid repaints once rather
        ' than after each change.
        Me.BeginUpdate()
        Me.Cols.Count = 0
        Me.Rows.Count = 0
        Me.Rows.Fixed = 0
        Me.Cols.Fixed = 0
        Me.EndUpdate()

        ' Wired here rather than with Handles. MouseMove relies on this handler having recorded
        ' mvarCellDrag before a left-button drag is seen.
        AddHandler Me.MouseDown, AddressOf FilterSource_MouseDown

    End Sub

    ''' <summary>
    ''' Runs the same clearing step that Initialise starts with, but leaves styles and rows unbuilt.
    ''' </summary>
    Public Sub ClearAll()

        GridCommon.ClearGrid(Me)

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from MyPivotTable. Every mode builds one column with one row per filter
    ''' shown, holding the filter caption, a style chosen by IsUserDefined, the PivotFilter as user
    ''' data and an image from the caller's list.
    ''' </summary>
    Public Sub Initialise(ByVal MyPivotTable As PivotTable)

        GridCommon.ClearGrid(Me)
        ' EndUpdate is outside the Try, so redrawing resumes even when the table is missing or
        ' building the rows throws; such an error is traced.
        Me.BeginUpdate()
        ' Reads the ColorSchema property, which forwards to the caller. That cast throws if the
        ' caller does not implement IColorSchema.
        Me.Styles.EmptyArea.BackColor = Common.Constants.SkinColorConstants.TableEmptyAreaBackColor(Me.ColorSchema)
        ' Must run before the Styles lookups below. It removes and re-adds both FilterMember
        ' styles, so looking them up earlier would return the instances about to be replaced.
        Me.PrepareTableStyles()

        Try

            ' With no table or no PivotData the grid stays empty, because it was cleared above.
            If MyPivotTable Is Nothing Then Exit Try
            If MyPivotTable.PivotData Is Nothing Then Exit Try

            Dim MyFilters As PivotFilters = MyPivotTable.PivotData.PivotFilters
            Dim MyFixedRowHeaderStyle As CellStyle = Me.Styles("FixedColumnHeaderStyle")
            Dim MyFixedColumnHeaderStyle As CellStyle = Me.Styles("FixedRowHeaderStyle")
            Dim MyDefaultStyle As CellStyle = Me.Styles("DataStyle")
            ' The selected style (red text when built from defaults) marks user-defined filters;
            ' the default style marks the rest.
            Dim MyFilterMemberDefaultStyle As CellStyle = Me.Styles("FilterMemberDefaultStyle")
            Dim MyFilterMemberSelectedStyle As CellStyle = Me.Styles("FilterMemberSelectedStyle")

            ' Example with filters A (user-defined), B (attribute hierarchy) and C (user
            ' hierarchy). OnOrAboveColumnsAxis shows A, B, C in that order; OnOrAboveRowsAxis
            ' shows A; OnRowsAxis shows A then C; OnColumnsAxis shows A then B.
            ' OnOrAboveSlicerAxis shows A then parent-child filters, and OnSlicerAxis shows A then
            ' filters named in PredefinedFilters. Any other mode value leaves the grid empty.
            Select Case MyPivotTable.FiltersDisplayMode

                Case FiltersDisplayModeEnum.DisplayFiltersOnOrAboveColumnsAxis

                    If Not MyFilters Is Nothing AndAlso MyFilters.Count > 0 Then

                        ' This mode shows every filter, so the row count is known up front. The
                        ' other modes start at zero rows and add one per filter that passes their
                        ' test.
                        Me.Rows.Count = MyFilters.Count
                        Me.Cols.Count = 1
                        Me.Rows.Fixed = 0
                        Me.Cols.Fixed = 0
                        ' A 32-pixel row gives OnOwnerDrawCell two 16-pixel bands, one for the
                        ' hierarchy caption and one for the filter caption.
                        Me.Rows.DefaultSize = 32

                        Dim MyRow As Integer = 0
                        Dim MyColumn As Integer = 0
                        For Each MyPivotFilter As PivotFilter In MyFilters
                            Me(MyRow, MyColumn) = MyPivotFilter.Caption
                            If MyPivotFilter.IsUserDefined Then
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberSelectedStyle)
                            Else
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberDefaultStyle)
                            End If

                            ' The cell stores the PivotFilter itself. The drawing, tooltip and
                            ' click code test for GetType Is GetType(PivotFilter), an exact-type
                            ' match, so any other object here is treated as plain data.
                            Me.SetUserData(MyRow, MyColumn, MyPivotFilter)
                            ' Casts the caller to IImageList on every row. This throws when the
                            ' caller lacks that interface, and the Catch below then traces the
                            ' error.
                            Me.SetCellImage(MyRow, MyColumn, CType(Me.Caller, Common.IImageList).ImageList16.Images(82))
                            MyRow = MyRow + 1
                        Next

                        ' DisplayGridNumbers returns at once unless there are at least two
                        ' columns. With the single column used here it writes nothing.
                        DisplayGridNumbers()

                        ' Sizes the single column to its content. ExtendLastCol then stretches it
                        ' to the grid's width.
                        For i As Integer = 0 To Me.Cols.Count - 1
                            Me.AutoSizeCol(i)
                        Next

                    End If

                Case FiltersDisplayModeEnum.DisplayFiltersOnOrAboveRowsAxis

                    If Not MyFilters Is Nothing AndAlso MyFilters.Count > 0 Then

                        ' Rows are added one at a time, and MyRow is always the index of the row
                        ' just added.
                        Me.Rows.Count = 0
                        Me.Cols.Count = 1
                        Me.Rows.Fixed = 0
                        Me.Cols.Fixed = 0
                        Me.Rows.DefaultSize = 32

                        Dim MyRow As Integer = 0
                        Dim MyColumn As Integer = 0
                        For Each MyPivotFilter As PivotFilter In MyFilters

                            ' Only user-defined filters get rows in this mode.
                            If Not MyPivotFilter.IsUserDefined Then Continue For

                            With Me.Rows
                                .Count = .Count + 1
                            End With

                            Me(MyRow, MyColumn) = MyPivotFilter.Caption
                            ' Every filter reaching this point is user-defined, so this always
                            ' applies the selected style.
                            If MyPivotFilter.IsUserDefined Then
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberSelectedStyle)
                            Else
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberDefaultStyle)
                            End If

                            Me.SetUserData(MyRow, MyColumn, MyPivotFilter)
                            Me.SetCellImage(MyRow, MyColumn, CType(Me.Caller, Common.IImageList).ImageList16.Images(82))
                            MyRow = MyRow + 1
                        Next

                        DisplayGridNumbers()
                        For i As Integer = 0 To Me.Cols.Count - 1
                            Me.AutoSizeCol(i)
                        Next

                    End If

                Case FiltersDisplayModeEnum.DisplayFiltersOnRowsAxis

                    If Not MyFilters Is Nothing AndAlso MyFilters.Count > 0 Then

                        Me.Rows.Count = 0
                        Me.Cols.Count = 1
                        Me.Rows.Fixed = 0
                        Me.Cols.Fixed = 0
                        Me.Rows.DefaultSize = 32

                        Dim MyRow As Integer = 0
                        Dim MyColumn As Integer = 0

                        'User defined filters first
                        For Each MyPivotFilter As PivotFilter In MyFilters

                            If Not MyPivotFilter.IsUserDefined Then Continue For

                            With Me.Rows
                                .Count = .Count + 1
                            End With

                            Me(MyRow, MyColumn) = MyPivotFilter.Caption
                            If MyPivotFilter.IsUserDefined Then
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberSelectedStyle)
                            Else
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberDefaultStyle)
                            End If

                            Me.SetUserData(MyRow, MyColumn, MyPivotFilter)
                            Me.SetCellImage(MyRow, MyColumn, CType(Me.Caller, Common.IImageList).ImageList16.Images(82))
                            MyRow = MyRow + 1
                        Next

                        'Then the other filters of user hierarchies
                        For Each MyPivotFilter As PivotFilter In MyFilters

                            If MyPivotFilter.IsUserDefined Then Continue For
                            ' The cast throws if Heirarchy is not a Hierarchy. The Catch then
                            ' traces it, and the rows already added stay in the grid.
                            If Not CType(MyPivotFilter.Heirarchy, Hierarchy).HierarchyOrigin = HierarchyOriginEnum.UserHierarchy Then Continue For

                            With Me.Rows
                                .Count = .Count + 1
                            End With

                            Me(MyRow, MyColumn) = MyPivotFilter.Caption
                            ' The second loop only admits filters that are not user-defined, so
                            ' this always takes the default-style branch.
                            If MyPivotFilter.IsUserDefined Then
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberSelectedStyle)
                            Else
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberDefaultStyle)
                            End If

                            Me.SetUserData(MyRow, MyColumn, MyPivotFilter)
                            Me.SetCellImage(MyRow, MyColumn, CType(Me.Caller, Common.IImageList).ImageList16.Images(82))
                            MyRow = MyRow + 1
                        Next

                        DisplayGridNumbers()
                        For i As Integer = 0 To Me.Cols.Count - 1
                            Me.AutoSizeCol(i)
                        Next

                    End If

                Case FiltersDisplayModeEnum.DisplayFiltersOnColumnsAxis

                    If Not MyFilters Is Nothing AndAlso MyFilters.Count > 0 Then

                        Me.Rows.Count = 0
                        Me.Cols.Count = 1
                        Me.Rows.Fixed = 0
                        Me.Cols.Fixed = 0
                        Me.Rows.DefaultSize = 32

                        Dim MyRow As Integer = 0
                        Dim MyColumn As Integer = 0

                        'User defined filters first
                        For Each MyPivotFilter As PivotFilter In MyFilters

                            If Not MyPivotFilter.IsUserDefined Then Continue For

                            With Me.Rows
                                .Count = .Count + 1
                            End With

                            Me(MyRow, MyColumn) = MyPivotFilter.Caption
                            If MyPivotFilter.IsUserDefined Then
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberSelectedStyle)
                            Else
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberDefaultStyle)
                            End If

                            Me.SetUserData(MyRow, MyColumn, MyPivotFilter)
                            Me.SetCellImage(MyRow, MyColumn, CType(Me.Caller, Common.IImageList).ImageList16.Images(82))
                            MyRow = MyRow + 1
                        Next

                        'Then the other filters of attribute hierarchies
                        For Each MyPivotFilter As PivotFilter In MyFilters

                            If MyPivotFilter.IsUserDefined Then Continue For
                            ' This mode's second group is filters whose hierarchy is an attribute
                            ' hierarchy.
                            If Not CType(MyPivotFilter.Heirarchy, Hierarchy).HierarchyOrigin = HierarchyOriginEnum.AttributeHierarchy Then Continue For

                            With Me.Rows
                                .Count = .Count + 1
                            End With

                            Me(MyRow, MyColumn) = MyPivotFilter.Caption
                            If MyPivotFilter.IsUserDefined Then
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberSelectedStyle)
                            Else
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberDefaultStyle)
                            End If

                            Me.SetUserData(MyRow, MyColumn, MyPivotFilter)
                            Me.SetCellImage(MyRow, MyColumn, CType(Me.Caller, Common.IImageList).ImageList16.Images(82))
                            MyRow = MyRow + 1
                        Next

                        DisplayGridNumbers()
                        For i As Integer = 0 To Me.Cols.Count - 1
                            Me.AutoSizeCol(i)
                        Next

                    End If

                Case FiltersDisplayModeEnum.DisplayFiltersOnOrAboveSlicerAxis

                    If Not MyFilters Is Nothing AndAlso MyFilters.Count > 0 Then

                        Me.Rows.Count = 0
                        Me.Cols.Count = 1
                        Me.Rows.Fixed = 0
                        Me.Cols.Fixed = 0
                        Me.Rows.DefaultSize = 32

                        Dim MyRow As Integer = 0
                        Dim MyColumn As Integer = 0

                        'User defined filters first
                        For Each MyPivotFilter As PivotFilter In MyFilters

                            If Not MyPivotFilter.IsUserDefined Then Continue For

                            With Me.Rows
                                .Count = .Count + 1
                            End With

                            Me(MyRow, MyColumn) = MyPivotFilter.Caption
                            If MyPivotFilter.IsUserDefined Then
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberSelectedStyle)
                            Else
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberDefaultStyle)
                            End If

                            Me.SetUserData(MyRow, MyColumn, MyPivotFilter)
                            Me.SetCellImage(MyRow, MyColumn, CType(Me.Caller, Common.IImageList).ImageList16.Images(82))
                            MyRow = MyRow + 1
                        Next

                        'Then the other filters of parent child hierarchies
                        For Each MyPivotFilter As PivotFilter In MyFilters

                            If MyPivotFilter.IsUserDefined Then Continue For
                            ' This mode's second group is filters whose hierarchy is a
                            ' parent-child hierarchy.
                            If Not CType(MyPivotFilter.Heirarchy, Hierarchy).HierarchyOrigin = HierarchyOriginEnum.ParentChildHierarchy Then Continue For

                            With Me.Rows
                                .Count = .Count + 1
                            End With

                            Me(MyRow, MyColumn) = MyPivotFilter.Caption
                            If MyPivotFilter.IsUserDefined Then
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberSelectedStyle)
                            Else
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberDefaultStyle)
                            End If

                            Me.SetUserData(MyRow, MyColumn, MyPivotFilter)
                            Me.SetCellImage(MyRow, MyColumn, CType(Me.Caller, Common.IImageList).ImageList16.Images(82))
                            MyRow = MyRow + 1
                        Next

                        DisplayGridNumbers()
                        For i As Integer = 0 To Me.Cols.Count - 1
                            Me.AutoSizeCol(i)
                        Next

                    End If

                Case FiltersDisplayModeEnum.DisplayFiltersOnSlicerAxis

                    If Not MyFilters Is Nothing AndAlso MyFilters.Count > 0 Then

                        Me.Rows.Count = 0
                        Me.Cols.Count = 1
                        Me.Rows.Fixed = 0
                        Me.Cols.Fixed = 0
                        Me.Rows.DefaultSize = 32

                        Dim MyRow As Integer = 0
                        Dim MyColumn As Integer = 0

                        'User defined filters first
                        For Each MyPivotFilter As PivotFilter In MyFilters

                            If Not MyPivotFilter.IsUserDefined Then Continue For

                            With Me.Rows
                                .Count = .Count + 1
                            End With

                            Me(MyRow, MyColumn) = MyPivotFilter.Caption
                            If MyPivotFilter.IsUserDefined Then
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberSelectedStyle)
                            Else
                                Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberDefaultStyle)
                            End If

                            Me.SetUserData(MyRow, MyColumn, MyPivotFilter)
                            Me.SetCellImage(MyRow, MyColumn, CType(Me.Caller, Common.IImageList).ImageList16.Images(82))
                            MyRow = MyRow + 1
                        Next

                        'Then the other filters that are predefined
                        Dim MyClauses As Cydalio.Common.Strings.CVStrings = MyPivotTable.PredefinedFilters
                        ' PredefinedFilters is a list of hierarchy unique names. When it is
                        ' Nothing or empty, this mode shows only the user-defined filters.
                        If Not MyClauses Is Nothing AndAlso MyClauses.Count > 0 Then

                            For Each MyPivotFilter As PivotFilter In MyFilters

                                If MyPivotFilter.IsUserDefined Then Continue For
                                ' A filter qualifies when its hierarchy's UniqueName is one of the
                                ' predefined names. Its position in that list does not matter,
                                ' because rows follow the order of MyFilters.
                                If Not MyClauses.Contains(CType(MyPivotFilter.Heirarchy, Hierarchy).UniqueName) Then Continue For

                                With Me.Rows
                                    .Count = .Count + 1
                                End With

                                Me(MyRow, MyColumn) = MyPivotFilter.Caption
                                If MyPivotFilter.IsUserDefined Then
                                    Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberSelectedStyle)
                                Else
                                    Me.SetCellStyle(MyRow, MyColumn, MyFilterMemberDefaultStyle)
                                End If

                                Me.SetUserData(MyRow, MyColumn, MyPivotFilter)
                                Me.SetCellImage(MyRow, MyColumn, CType(Me.Caller, Common.IImageList).ImageList16.Images(82))
                                MyRow = MyRow + 1

                            Next

                        End If

                        DisplayGridNumbers()
                        For i As Integer = 0 To Me.Cols.Count - 1
                            Me.AutoSizeCol(i)
                        Next

                    End If

            End Select

        Catch ex As Exception
            ' Build errors are traced and the grid keeps whatever rows were added before the
            ' failure.
            System.Diagnostics.Trace.TraceError(ex.ToString())
        End Try

        Me.EndUpdate()

    End Sub

    ''' <summary>
    ''' The panel passed to the constructor. It never changes for the life of this grid.
    ''' </summary>
    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    ''' <summary>
    ''' Writes row numbers into column 0 and spreadsheet-style column letters into row 0. Columns 1
    ''' to 26 get A to Z; later columns get a prefix letter from GetGridNumerPrefix. For example
    ''' column 27 shows AA, column 52 shows AZ and column 53 shows BA.
    ''' </summary>
    Private Sub DisplayGridNumbers()

        Dim MyNumbersRowForeColor As CellStyle
        Dim MyNumbersColumnForeColor As CellStyle
        Dim MyBoundaryRemainder As Integer
        Dim MyPrefix As String
        Dim IsValid As Boolean

        ' A grid with one row or one column has no header cells to label, so nothing is written.
        IsValid = Me.Rows.Count > 1 AndAlso Me.Cols.Count > 1
        If Not IsValid Then Exit Sub

        ' Column 0 cells use FixedRowHeaderStyleLine, and the letter cells in row 0 use
        ' FixedColumnHeaderStyleLine.
        MyNumbersColumnForeColor = Me.Styles("FixedRowHeaderStyleLine")
        MyNumbersRowForeColor = Me.Styles("FixedColumnHeaderStyleLine")

        Me.SetCellStyle(0, 0, MyNumbersColumnForeColor)

        For MyRow As Integer = 1 To Me.Rows.Count - 1
            ' The row number equals the row index, so row 1 shows 1. Row 0 is the letter row, and
            ' its first cell is left unlabelled.
            Me(MyRow, 0) = MyRow
            Me.SetCellStyle(MyRow, 0, MyNumbersColumnForeColor)
        Next

        ' With fewer than 27 columns every data column index is at most 25, so a single letter
        ' always fits.
        Dim MyShowNumbers As Boolean = (Me.Cols.Count < 27)
        If MyShowNumbers Then

            For MyColumn As Integer = 1 To Me.Cols.Count - 1
                Me(0, MyColumn) = String.Format("{0}", Chr(65 + MyColumn - 1))
                Me.SetCellStyle(0, MyColumn, MyNumbersRowForeColor)
            Next

        Else

            For MyColumn As Integer = 1 To Me.Cols.Count - 1

                ' The remainder picks the second letter. A remainder of 0 means the column closes
                ' a block of 26, so the second letter is Z. For example 78 Mod 26 = 0, the prefix
                ' is B and the label is BZ.
                MyBoundaryRemainder = MyColumn Mod 26
                IsValid = MyColumn <= 26

                If IsValid Then

                    Me(0, MyColumn) = String.Format("{0}", Chr(65 + MyColumn - 1))
                    Me.SetCellStyle(0, MyColumn, MyNumbersRowForeColor)

                Else

                    MyPrefix = Me.GetGridNumerPrefix(MyColumn)
                    IsValid = String.IsNullOrEmpty(MyPrefix)

                    If IsValid Then
                        ' An empty prefix above 26 means GetGridNumerPrefix found more than 26
                        ' blocks. For example column 702 gives Floor(702/26) = 27, so it is
                        ' labelled C702 instead of with letters.
                        Me(0, MyColumn) = "C" & MyColumn.ToString
                    Else
                        IsValid = MyBoundaryRemainder = 0
                        If IsValid Then
                            Me(0, MyColumn) = String.Format("{0}", MyPrefix & "Z")
                        Else
                            Me(0, MyColumn) = String.Format("{0}", MyPrefix & Chr(65 + MyBoundaryRemainder - 1))
                        End If
                    End If

                    Me.SetCellStyle(0, MyColumn, MyNumbersRowForeColor)

                End If

            Next

        End If

    End Sub


    ''' <summary>
    ''' Returns the first letter of a two-letter column label. Indexes up to 26 get an empty prefix,
    ''' and so do indexes whose block number exceeds 26. For example 701 gives block 26, remainder
    ''' 25, prefix Z and label ZY.
    ''' </summary>
    Private Function GetGridNumerPrefix(ByVal MyIndex As Integer) As String

        '< 26 = none
        '> 27 - 52
        '> 52 - 78
        '> 79 - 104

        Dim sPrefix As String
        Dim MyBoundary As Integer
        Dim MyBoundaryRemainder As Integer
        Dim IsValid As Boolean

        IsValid = MyIndex <= 26

        If IsValid Then

            sPrefix = String.Empty

        Else

            ' In VB, / is floating-point division, so Floor is needed. For example 51/26 = 1.96:
            ' CInt would round that to 2, while Floor gives block 1 and prefix A (label AY).
            MyBoundary = CInt(System.Math.Floor(MyIndex / 26))
            IsValid = MyBoundary <= 26

            If Not IsValid Then

                sPrefix = String.Empty

            Else

                MyBoundaryRemainder = MyIndex Mod 26
                IsValid = MyBoundaryRemainder = 0

                If IsValid Then
                    ' A remainder of 0 means the index ends its block. For example 52 gives block
                    ' 2 but still belongs to the A block, so the letter is one lower, and
                    ' DisplayGridNumbers then appends Z.
                    sPrefix = CStr(Chr(65 + MyBoundary - 2))
                Else
                    sPrefix = CStr(Chr(65 + MyBoundary - 1))
                End If

            End If

        End If

        Return sPrefix

    End Function

    ''' <summary>
    ''' Recreates FilterMemberDefaultStyle and FilterMemberSelectedStyle in the grid's Styles
    ''' collection. For each one, a non-empty string stored in PivotStyles is parsed; otherwise
    ''' default settings are built and their BuildString is saved. The next call therefore reuses
    ''' the saved look instead of rebuilding it.
    ''' </summary>
    Private Sub PrepareTableStyles()

        Dim MyPivotStyle As PivotStyle
        Dim MyCellStyle As CellStyle
        Dim IsValid As Boolean

        ' Both styles are removed first so the Add calls below always create fresh styles. That
        ' lets a stored string fully replace any earlier settings.
        IsValid = Not Me.Styles("FilterMemberDefaultStyle") Is Nothing
        If IsValid Then Me.Styles.Remove("FilterMemberDefaultStyle")

        IsValid = Not Me.Styles("FilterMemberSelectedStyle") Is Nothing
        If IsValid Then Me.Styles.Remove("FilterMemberSelectedStyle")

        MyPivotStyle = Nothing
        MyCellStyle = Nothing

        'Add the default member style
        MyPivotStyle = Me.PivotStyles("FilterMemberDefaultStyle")
        ' True means no usable stored string exists. That selects the branch that builds defaults,
        ' not the one that parses.
        IsValid = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))

        If IsValid Then

            MyCellStyle = Me.Styles.Add("FilterMemberDefaultStyle")
            MyCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
            MyCellStyle.BackColor = Color.White
            MyCellStyle.ForeColor = SystemColors.ControlText
            MyCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

            ' The built string is stored and reparsed on later calls. The border color therefore
            ' stays whatever RootBorderColor returned when the style was first built, even if the
            ' color schema changes later.
            MyCellStyle.Border.Color = Me.RootBorderColor
            MyCellStyle.Border.Direction = BorderDirEnum.Both
            MyCellStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
            MyCellStyle.Border.Width = 1

            ' The style is saved as a String-typed property under the same name as the grid style,
            ' which is the key the lookup above reads on later calls.
            Me.PivotStyles.SetProperty("FilterMemberDefaultStyle", GetType(String), MyCellStyle.BuildString)

        Else

            MyCellStyle = Me.Styles.Add("FilterMemberDefaultStyle")
            MyCellStyle.ParseString(CStr(MyPivotStyle.Value))

        End If

        'Add the selected member style
        MyPivotStyle = Me.PivotStyles("FilterMemberSelectedStyle")
        IsValid = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyPivotStyle.Value))

        If IsValid Then

            MyCellStyle = Me.Styles.Add("FilterMemberSelectedStyle")
            MyCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
            MyCellStyle.BackColor = Color.White
            ' This red foreground is the only default setting that differs from
            ' FilterMemberDefaultStyle. OnOwnerDrawCell draws both caption lines in it for
            ' user-defined filters.
            MyCellStyle.ForeColor = Color.Red
            MyCellStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

            MyCellStyle.Border.Color = Me.RootBorderColor
            MyCellStyle.Border.Direction = BorderDirEnum.Both
            MyCellStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
            MyCellStyle.Border.Width = 1

            Me.PivotStyles.SetProperty("FilterMemberSelectedStyle", GetType(String), MyCellStyle.BuildString)

        Else

            MyCellStyle = Me.Styles.Add("FilterMemberSelectedStyle")
            MyCellStyle.ParseString(CStr(MyPivotStyle.Value))

        End If

    End Sub

    ''' <summary>
    ''' Created on first read and kept for the grid's lifetime. That is what lets PrepareTableStyles
    ''' find its saved strings again.
    ''' </summary>
    Public ReadOnly Property PivotStyles() As PivotStyles
        Get

            If mvarPivotStyles Is Nothing Then mvarPivotStyles = New PivotStyles

            Return mvarPivotStyles

        End Get
    End Property


    ''' <summary>
    ''' Finds the pivot table through the form hosting this grid, when that form implements
    ''' IPivotTableEvents. The interface is matched by its simple name through GetInterface. The
    ''' property returns Nothing when the grid is not on a form or the form lacks that interface.
    ''' </summary>
    Private ReadOnly Property PivotTable() As PivotTable

        Get

            Dim MyForm As Form = Me.FindForm()
            Dim MyPivotTable As PivotTable
            Dim MyType As Type
            Dim MyIsInterface As Boolean

            If Not MyForm Is Nothing Then

                MyType = MyForm.GetType.GetInterface(GetType(IPivotTableEvents).Name)

                MyIsInterface = Not MyType Is Nothing AndAlso MyType.IsInterface

                If MyIsInterface Then MyPivotTable = CType(MyForm, IPivotTableEvents).PivotTable Else MyPivotTable = Nothing

            Else

                MyPivotTable = Nothing

            End If

            Return MyPivotTable

        End Get

    End Property

    ''' <summary>
    ''' Same lookup as PivotTable, but through ICurrentObjects. FilterSource_MouseUp uses it to
    ''' choose between removing the filter directly and the cascading dialog.
    ''' </summary>
    Public ReadOnly Property CurrentDocument() As IBaseDocument

        Get

            Dim MyForm As Form = Me.FindForm()
            Dim MyBaseDocument As IBaseDocument
            Dim MyType As Type
            Dim MyIsInterface As Boolean

            If Not MyForm Is Nothing Then

                MyType = MyForm.GetType.GetInterface(GetType(ICurrentObjects).Name)

                MyIsInterface = Not MyType Is Nothing AndAlso MyType.IsInterface

                If MyIsInterface Then MyBaseDocument = CType(MyForm, ICurrentObjects).CurrentDocument Else MyBaseDocument = Nothing

            Else

                MyBaseDocument = Nothing

            End If

            Return MyBaseDocument

        End Get

    End Property


    ''' <summary>
    ''' Reads the clicked cell's object: a PivotFilter gives its hierarchy, plus a preselected
    ''' member when its Tag is a Member, and a Hierarchy is used directly. Without a document, or
    ''' when the document does not have several pivot tables with cascading allowed, the object is
    ''' removed from the pivot table. Otherwise a member dialog opens and its result becomes report
    ''' filters on the document.
    ''' </summary>
    Private Sub FilterSource_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        Dim IsValid As Boolean

        ' Only a left-button release inside a cell acts. Any exception raised while handling it
        ' ends the click and its message is shown.
        IsValid = Not e.Button = System.Windows.Forms.MouseButtons.Left
        If IsValid Then Exit Sub

        IsValid = Me.MouseRow < 0
        If IsValid Then Exit Sub

        IsValid = Me.MouseCol < 0
        If IsValid Then Exit Sub

        Try

            ' User data is what Initialise stored: the PivotFilter for every row it built. An
            ' empty cell ends the click.
            Dim MyObject As Object = Me.GetUserData(Me.MouseRow, Me.MouseCol)

            If MyObject Is Nothing Then Exit Sub

            Dim MyHierarchy As Hierarchy = Nothing
            Dim MyMember As Member = Nothing

            Dim IsFilter As Boolean = True

            ' IsFilter is always True, so this is a plain exact-type test: this branch handles
            ' PivotFilter data and the ElseIf handles Hierarchy data.
            If IsFilter = (MyObject.GetType Is GetType(PivotFilter)) Then

                Dim IsMember As Boolean
                Dim MyPivotFilter As PivotFilter = CType(MyObject, PivotFilter)

                MyHierarchy = CType(CType(MyObject, PivotFilter).Heirarchy, Hierarchy)

                ' Only a Tag whose exact type is Member becomes the member to preselect. Any other
                ' Tag leaves MyMember as Nothing.
                If Not MyPivotFilter Is Nothing AndAlso Not MyPivotFilter.Tag Is Nothing Then
                    IsMember = (MyPivotFilter.Tag.GetType Is GetType(Member))
                    If IsMember Then MyMember = CType(MyPivotFilter.Tag, Member)
                End If

            ElseIf IsFilter = (MyObject.GetType Is GetType(Hierarchy)) Then

                MyHierarchy = CType(MyObject, Hierarchy)

            End If

            ' Any other user-data type, or a filter whose Heirarchy is Nothing, ends the click
            ' without action.
            If MyHierarchy Is Nothing Then Exit Sub

            Dim MyPivotTable As PivotTable
            MyPivotTable = CType(Me.PivotTable, PivotTable)

            If Not MyPivotTable Is Nothing Then

                Dim MyDocument As IBaseDocument
                MyDocument = CType(Me.CurrentDocument, IBaseDocument)

                If MyDocument Is Nothing Then
                    ' With no current document the click removes the filter. The cell's own
                    ' object, PivotFilter or Hierarchy, is passed to the pivot table.
                    MyPivotTable.DoThisOperation(PivotTableOperations.RemoveFilter, MyObject)
                    Exit Sub
                End If

                ' Uses And, not AndAlso, so AllowCascading is read even when
                ' IsMultiPivotTablePresent returns False.
                If MyDocument.IsMultiPivotTablePresent() And MyDocument.AllowCascading Then

                    Dim MyParserObjects As New ParserObjects
                    Dim IsValidMember As Boolean = False
                    Dim MyMembers As New List(Of Member)

                    If Not MyMember Is Nothing Then

                        ' A member found in the cube by its unique name becomes the only
                        ' preselected member; it is added to MyMembers further down.
                        Dim MyCubeMember As Member = CType(MyPivotTable.Cube.MemberFromUniqueName(MyMember.UniqueName), Member)
                        IsValidMember = Not MyCubeMember Is Nothing

                        If Not IsValidMember Then

                            'The member cannot be found as a last attempt we will need to add the previous filter including the hierarchy
                            If Not MyPivotTable.PivotData Is Nothing AndAlso Not String.IsNullOrEmpty(MyPivotTable.PivotData.WithClause) AndAlso MyPivotTable.PivotData.WithClause.Contains(MyMember.UniqueName) Then

                                'Fetch the parsertables for members added to the with clause
                                If Not MyPivotTable.ParserBuilder Is Nothing AndAlso Not MyPivotTable.ParserBuilder.FilterParser.ParserObjects Is Nothing AndAlso MyPivotTable.ParserBuilder.FilterParser.ParserObjects.Count > 0 Then

                                    Dim MyTempMember As Member
                                    Dim IsSameHierarchy As Boolean

                                    ' The member is no longer in the cube, so the preselection is
                                    ' rebuilt from the filter parser: every parser object on the
                                    ' same hierarchy whose unique name still resolves to a cube
                                    ' member is added. The others are skipped.
                                    For Each MyParserObject As ParserObject In MyPivotTable.ParserBuilder.FilterParser.ParserObjects

                                        IsSameHierarchy = MyParserObject.ParserHierarchy.UniqueName.Equals(MyHierarchy.UniqueName)

                                        If IsSameHierarchy Then

                                            MyTempMember = CType(MyPivotTable.Cube.MemberFromUniqueName(MyParserObject.UniqueName), Member)
                                            IsSameHierarchy = Not MyTempMember Is Nothing

                                            If IsSameHierarchy Then MyMembers.Add(MyTempMember)

                                        End If

                                    Next

                                End If

                            End If

                        End If

                    End If

                    ' If nothing was collected, the original member is preselected even when the
                    ' cube lookup failed. With no member at all, the dialog opens with nothing
                    ' preselected.
                    If Not MyMember Is Nothing AndAlso MyMembers.Count = 0 Then MyMembers.Add(MyMember)


                    ' Order matters: the dialog is built for the hierarchy and color schema,
                    ' Initialize(True) runs, and only then is Initialise called once per
                    ' preselected member. Using disposes the dialog after ShowDialog returns.
                    Using MyForm As New DialogSelectFilterMembers(MyHierarchy, CType(Me.Caller, Common.IColorSchema).ColorSchema, True)
                        MyForm.ImageList16 = CType(Me.Caller, Common.IImageList).ImageList16
                        MyForm.Initialize(True)

                        If MyMembers.Count > 0 Then

                            For Each MyFilterMember As Member In MyMembers

                                MyForm.Initialise(MyFilterMember)

                            Next

                        End If

                        MyForm.ShowDialog()
                        ' Only a confirmed dialog replaces MyParserObjects. On cancel the empty
                        ' collection created earlier stays, so the Count check below skips
                        ' AddReportFilters.
                        If MyForm.DialogOk Then MyParserObjects = CType(MyForm.ParserObjects, ParserObjects)

                    End Using

                    If Not MyParserObjects Is Nothing AndAlso MyParserObjects.Count > 0 Then

                        ' The chosen parser objects go to the document, not to this pivot table,
                        ' which is how a selection can reach the other pivot tables when cascading
                        ' is on.
                        MyDocument.AddReportFilters(MyParserObjects, True)

                    End If

                Else
                    ' With a single pivot table or cascading off, the click removes the filter
                    ' directly, as it does when there is no document.
                    MyPivotTable.DoThisOperation(PivotTableOperations.RemoveFilter, MyObject)
                End If

            End If

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try

    End Sub

#Region " Formatting "


    ''' <summary>
    ''' Top color of each cell's vertical gradient. The 2007 and 2010 variants of a hue share one
    ''' constant, and any other schema falls back to blue.
    ''' </summary>
    Public ReadOnly Property DataBackColor1() As Color
        Get

            Dim MyColor As Color

            Select Case CType(Me.Caller, Common.IColorSchema).ColorSchema

                Case Common.Constants.ColorSchemaEnum.Office2007Blue
                    MyColor = Common.Constants.SkinColorConstants.SANode_Blue_Summary_BackColor1

                Case Common.Constants.ColorSchemaEnum.Office2007Silver
                    MyColor = Common.Constants.SkinColorConstants.SANode_Silver_Summary_BackColor1

                Case Common.Constants.ColorSchemaEnum.Office2007Black
                    MyColor = Common.Constants.SkinColorConstants.SANode_Black_Summary_BackColor1

                Case Common.Constants.ColorSchemaEnum.Office2010Blue
                    MyColor = Common.Constants.SkinColorConstants.SANode_Blue_Summary_BackColor1

                Case Common.Constants.ColorSchemaEnum.Office2010Silver
                    MyColor = Common.Constants.SkinColorConstants.SANode_Silver_Summary_BackColor1

                Case Common.Constants.ColorSchemaEnum.Office2010Black
                    MyColor = Common.Constants.SkinColorConstants.SANode_Black_Summary_BackColor1

                Case Else
                    MyColor = Common.Constants.SkinColorConstants.SANode_Blue_Summary_BackColor1

            End Select

            Return MyColor

        End Get
    End Property

    ''' <summary>
    ''' Bottom color of the cell gradient, chosen per schema in the same way as DataBackColor1.
    ''' </summary>
    Public ReadOnly Property DataBackColor2() As Color
        Get

            Dim MyColor As Color

            Select Case CType(Me.Caller, Common.IColorSchema).ColorSchema

                Case Common.Constants.ColorSchemaEnum.Office2007Blue
                    MyColor = Common.Constants.SkinColorConstants.SANode_Blue_Summary_BackColor2

                Case Common.Constants.ColorSchemaEnum.Office2007Silver
                    MyColor = Common.Constants.SkinColorConstants.SANode_Silver_Summary_BackColor2

                Case Common.Constants.ColorSchemaEnum.Office2007Black
                    MyColor = Common.Constants.SkinColorConstants.SANode_Black_Summary_BackColor2

                Case Common.Constants.ColorSchemaEnum.Office2010Blue
                    MyColor = Common.Constants.SkinColorConstants.SANode_Blue_Summary_BackColor2

                Case Common.Constants.ColorSchemaEnum.Office2010Silver
                    MyColor = Common.Constants.SkinColorConstants.SANode_Silver_Summary_BackColor2

                Case Common.Constants.ColorSchemaEnum.Office2010Black
                    MyColor = Common.Constants.SkinColorConstants.SANode_Black_Summary_BackColor2

                Case Else
                    MyColor = Common.Constants.SkinColorConstants.SANode_Blue_Summary_BackColor2

            End Select

            Return MyColor

        End Get
    End Property

    ''' <summary>
    ''' Records where the left button went down and the cell under it, which FilterSource_MouseMove
    ''' reads to start a drag only while the pointer stays over that cell.
    ''' </summary>
    Private Sub FilterSource_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        mvarPtDown = e.Location
        mvarCellDrag = Me.GetCellRange(Me.MouseRow, Me.MouseCol)
    End Sub

    ''' <summary>
    ''' Starts a copy drag while the left button is held down. The pointer must still be over the
    ''' cell recorded at mouse-down, and that cell must carry user data.
    ''' </summary>
    Private Sub FilterSource_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        Dim MyCol As Integer
        Dim MyRow As Integer
        Dim MyDataObject As DataObject
        Dim MyPivotFilter As PivotFilter
        Dim MyDataObject2 As DataObject
        Dim MyHierarchy As Hierarchy
        Dim IsValid As Boolean
        Dim IsPivotFilter As Boolean

        'Only Allow dragging if the mouse button has been left down
        IsValid = e.Button = System.Windows.Forms.MouseButtons.Left
        If Not IsValid Then Exit Sub

        MyRow = Me.MouseRow
        MyCol = Me.MouseCol

        IsValid = MyRow < 0
        If IsValid Then Exit Sub

        IsValid = MyCol < 0
        If IsValid Then Exit Sub

        ' Both indexes must be non-negative and match the current cell. Moving off the pressed
        ' cell before dragging cancels the drag until the next mouse-down.
        IsValid = mvarCellDrag.r1 = MyRow AndAlso mvarCellDrag.c1 = MyCol AndAlso mvarCellDrag.r1 > -1 And mvarCellDrag.c1 > -1 AndAlso Not mvarCellDrag.UserData Is Nothing
        If Not IsValid Then Exit Sub

        'Can only drag if it a pivotfilter or hierarchy
        IsPivotFilter = (CType(mvarCellDrag.UserData, Object).GetType Is GetType(PivotFilter))

        If IsPivotFilter Then

            MyPivotFilter = CType(mvarCellDrag.UserData, PivotFilter)

            ' A filter with no Tag cannot be dragged. Otherwise the payload is the Tag object, not
            ' the PivotFilter.
            IsPivotFilter = MyPivotFilter.Tag Is Nothing
            If IsPivotFilter Then Exit Sub

            MyDataObject = New DataObject(MyPivotFilter.Tag)
            Me.DoDragDrop(MyDataObject, DragDropEffects.Copy)

        Else

            IsPivotFilter = (CType(mvarCellDrag.UserData, Object).GetType Is GetType(Hierarchy))
            If Not IsPivotFilter Then Exit Sub

            MyHierarchy = CType(mvarCellDrag.UserData, Hierarchy)
            ' A Hierarchy held as user data is dragged as itself. Any other user-data type starts
            ' no drag.
            MyDataObject2 = New DataObject(MyHierarchy)
            Me.DoDragDrop(MyDataObject2, DragDropEffects.Copy)

        End If

    End Sub

#End Region

#Region " Tooltip "


    ''' <summary>
    ''' Border color for the two filter styles. Each schema maps to the same constant as
    ''' DataBackColor2, so borders match the bottom of the cell gradient.
    ''' </summary>
    Public ReadOnly Property RootBorderColor() As Color
        Get

            Dim MyBorderColor As Color

            Select Case CType(Me.Caller, Common.IColorSchema).ColorSchema

                Case Common.Constants.ColorSchemaEnum.Office2007Blue
                    MyBorderColor = Common.Constants.SkinColorConstants.SANode_Blue_Summary_BackColor2

                Case Common.Constants.ColorSchemaEnum.Office2007Silver
                    MyBorderColor = Common.Constants.SkinColorConstants.SANode_Silver_Summary_BackColor2

                Case Common.Constants.ColorSchemaEnum.Office2007Black
                    MyBorderColor = Common.Constants.SkinColorConstants.SANode_Black_Summary_BackColor2

                Case Common.Constants.ColorSchemaEnum.Office2010Blue
                    MyBorderColor = Common.Constants.SkinColorConstants.SANode_Blue_Summary_BackColor2

                Case Common.Constants.ColorSchemaEnum.Office2010Silver
                    MyBorderColor = Common.Constants.SkinColorConstants.SANode_Silver_Summary_BackColor2

                Case Common.Constants.ColorSchemaEnum.Office2010Black
                    MyBorderColor = Common.Constants.SkinColorConstants.SANode_Black_Summary_BackColor2

                Case Else
                    MyBorderColor = Common.Constants.SkinColorConstants.SANode_Blue_Summary_BackColor2

            End Select

            Return MyBorderColor

        End Get
    End Property

#End Region

    ''' <summary>
    ''' Paints every cell in two steps: the background and border, then a vertical gradient from
    ''' DataBackColor1 to DataBackColor2. A cell holding a PivotFilter also gets its hierarchy
    ''' caption in bold in the top half and the filter caption in the regular font in the bottom
    ''' half. e.Handled is set on every path, including a missing style or empty bounds.
    ''' </summary>
    Protected Overrides Sub OnOwnerDrawCell(ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs)

        Dim MyStyle As CellStyle
        Dim MyRectangle As Rectangle
        Dim MyObject As Object
        Dim MyFont As Font
        Dim MyFormatString As StringFormat
        Dim MyRectangle2 As RectangleF
        Dim MyVScrollPosition As Integer
        Dim IsValid As Boolean

        MyBase.OnOwnerDrawCell(e)

        MyStyle = Me.GetCellStyle(e.Row, e.Col)
        IsValid = Not MyStyle Is Nothing

        If IsValid Then

            MyRectangle = e.Bounds
            IsValid = Not MyRectangle.IsEmpty

            If IsValid Then

                MyObject = Me.GetUserData(e.Row, e.Col)

                'Fill the background of the main drop area
                e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
                Using MyGradientBrush As New LinearGradientBrush(MyRectangle, Me.DataBackColor1, Me.DataBackColor2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(MyGradientBrush, MyRectangle)
                End Using

                IsValid = Not MyObject Is Nothing AndAlso (MyObject.GetType Is GetType(PivotFilter))

                If IsValid Then

                    ' A new bold font is made for each painted filter cell and disposed once the
                    ' top caption is drawn. The regular font below is handled the same way.
                    MyFont = New Font(Me.Font, FontStyle.Bold)

                    MyFormatString = New StringFormat()
                    ' NoWrap with ellipsis trimming keeps each caption on one line inside its half
                    ' and ends long text with "…".
                    MyFormatString.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                    MyFormatString.Trimming = StringTrimming.EllipsisCharacter
                    MyFormatString.Alignment = StringAlignment.Near
                    MyFormatString.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.None

                    'The hierarchy caption in the upper half
                    MyVScrollPosition = MyRectangle.Top
                    ' Height / 2 is floating-point division, so a 32-pixel row gives two bands of
                    ' 16, starting at Top and at Top + 16.
                    MyRectangle2 = New RectangleF(MyRectangle.Left, MyVScrollPosition, MyRectangle.Width, CSng(MyRectangle.Height / 2))

                    ' Both captions use the cell style's foreground, so user-defined filters draw
                    ' in red when their style came from defaults.
                    Using MyBrush As New SolidBrush(MyStyle.ForeColor)
                        e.Graphics.DrawString(CType(CType(MyObject, PivotFilter).Heirarchy, Hierarchy).Caption, MyFont, MyBrush, MyRectangle2, MyFormatString)
                    End Using

                    'The filter caption in the lower half
                    MyFont.Dispose()
                    MyFont = New Font(Me.Font, FontStyle.Regular)
                    ' CInt uses banker's rounding. For a 33-pixel row, 16.5 rounds to 16, so the
                    ' lower band starts at Top + 16 and is 16.5 pixels high.
                    MyVScrollPosition = MyRectangle.Top + CInt(MyRectangle.Height / 2)
                    MyRectangle2 = New RectangleF(MyRectangle.Left, MyVScrollPosition, MyRectangle.Width, CSng(MyRectangle.Height / 2))

                    Using MyBrush As New SolidBrush(MyStyle.ForeColor)
                        e.Graphics.DrawString(CType(MyObject, PivotFilter).Caption, MyFont, MyBrush, MyRectangle2, MyFormatString)
                    End Using
                    MyFont.Dispose()
                    MyFormatString.Dispose()

                Else

                    ' Cells without a PivotFilter get only the background and gradient, with no
                    ' text.
                    e.DrawCell(DrawCellFlags.Background Or DrawCellFlags.Border)
                    Using MyGradientBrush As New LinearGradientBrush(MyRectangle, Me.DataBackColor1, Me.DataBackColor2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                        e.Graphics.FillRectangle(MyGradientBrush, MyRectangle)
                    End Using

                End If

            End If

        End If

        e.Handled = True

    End Sub

    ''' <summary>
    ''' Shows an HTML tooltip for a PivotFilter cell when the caller's ShowToolTips is on. It
    ''' appears 10 pixels right and below the pointer in client coordinates and lasts 3000 ms. An
    ''' empty text hides any tooltip still showing. Cells holding other objects leave the current
    ''' tooltip as it is.
    ''' </summary>
    Private Sub FilterSource_MouseEnterCell(ByVal MySender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles Me.MouseEnterCell

        Dim MyCol As Integer
        Dim MyRow As Integer
        Dim MyObject As Object
        Dim MyTextString As String
        Dim MyPoint As Point
        Dim IsValid As Boolean

        IsValid = Not CType(Me.Caller, Common.ISuperToolTip).ShowToolTips
        If IsValid Then Exit Sub

        IsValid = Me.MouseRow < 0
        If IsValid Then Exit Sub

        IsValid = Me.MouseCol < 0
        If IsValid Then Exit Sub

        MyRow = Me.MouseRow
        MyCol = Me.MouseCol

        IsValid = MyRow < 0
        If IsValid Then Exit Sub

        IsValid = MyCol < 0
        If IsValid Then Exit Sub

        MyObject = Me.GetUserData(MyRow, MyCol)

        IsValid = MyObject Is Nothing
        If IsValid Then Exit Sub

        IsValid = (MyObject.GetType Is GetType(PivotFilter))
        If Not IsValid Then Exit Sub

        MyTextString = Me.GetToolStripString(CType(MyObject, PivotFilter))
        IsValid = String.IsNullOrEmpty(MyTextString)

        If IsValid Then
            CType(Me.Caller, Common.ISuperToolTip).C1SuperTooltip.Hide(Me)
            Exit Sub
        End If

        ' Control.MousePosition is in screen coordinates, so it is converted to this grid's client
        ' coordinates before the offset is applied.
        MyPoint = Me.PointToClient(Control.MousePosition)
        MyPoint.Offset(10, 10)

        CType(Me.Caller, Common.ISuperToolTip).C1SuperTooltip.Show(MyTextString, Me, MyPoint, 3000)

    End Sub

    ''' <summary>
    ''' Hides the tooltip on every cell exit, but only when tooltips are enabled. With them off,
    ''' this handler never touches the tooltip control.
    ''' </summary>
    Private Sub FilterSource_MouseLeaveCell(ByVal MySender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles Me.MouseLeaveCell

        Dim IsValid As Boolean

        IsValid = Not CType(Me.Caller, Common.ISuperToolTip).ShowToolTips
        If IsValid Then Exit Sub

        CType(Me.Caller, Common.ISuperToolTip).C1SuperTooltip.Hide(Me)

    End Sub

    Private Function GetToolStripString(ByRef MyMember As PivotFilter) As String

        Dim MyString As String
        Dim MyText As String
        Dim MyBody As String
        Dim IsValid As Boolean

        IsValid = Not CType(Me.Caller, Common.ISuperToolTip).ShowToolTips

        If IsValid Then

            MyString = String.Empty
            Return MyString

        End If

        MyBody = String.Empty

        MyBody = MyBody & "<table><tr><td><parm><img src='res://Member'></parm></td>"
        MyBody = MyBody & "<td><parm></parm></td>"
        MyBody = MyBody & "<td><b><parm>@Title</parm></b></td></tr></table>"

        ' @Title is replaced before the property row is appended, so a caption containing
        ' @PropertyName or @PropertyValue is not changed by the later replacements.
        MyBody = Replace(MyBody, "@Title", MyMember.Caption)

        MyBody = MyBody & "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"

        MyText = String.Empty
        MyText = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"

        MyBody = MyBody & "<table>"

        MyText = Replace(MyText, "@PropertyName", "Hierarchy")
        MyText = Replace(MyText, "@PropertyValue", CType(MyMember.Heirarchy, Hierarchy).Caption)

        MyBody = MyBody & MyText

        MyBody = MyBody & "</table>"

        MyString = MyBody

        Return MyString

    End Function

    ''' <summary>
    ''' The getter always reports the caller's schema. The setter only recolors the empty area and
    ''' stores nothing, so setting a value does not change what the getter returns or the colors of
    ''' cells.
    ''' </summary>
    Public Property ColorSchema() As Common.Constants.ColorSchemaEnum Implements Common.IColorSchema.ColorSchema
        Get
            Return CType(Me.Caller, Common.IColorSchema).ColorSchema
        End Get
        Set(ByVal MyValue As Common.Constants.ColorSchemaEnum)
            Me.Styles.EmptyArea.BackColor = Common.Constants.SkinColorConstants.TableEmptyAreaBackColor(MyValue)
        End Set
    End Property

End Class
