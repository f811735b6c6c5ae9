' Shows a pivot exception as a small summary grid. It has one row per exception cell, giving its
' caption, value, share of the exception total and share of the measure's overall sum, beneath a
' totals row that carries the exception's name. Callers construct the grid with their panel, then
' call Initialise with a pivot table and an exception; Initialise clears the grid and hands off to
' DisplayGrid, which builds the cell styles, fills the rows and sizes the columns inside one
' BeginUpdate/EndUpdate pair. Styles come from the first available source: the hosting form's
' pivot table, the panel returned by PPCommonRoutines, the caller's solution styles, or built-in
' defaults. Each cell's object is kept as user data on its value cell so that a second filling
' pass can read it back.
Imports C1.Win.C1FlexGrid
Imports PowerPanels
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Imports Cydalio.Solutions
''' <summary>
''' A C1FlexGrid whose whole content is rebuilt on every Initialise call; its color scheme is taken
''' from the hosting form.
''' </summary>
Public Class ExceptionSource
    Inherits C1FlexGrid

    Implements IColorSchema

#Region " Private Constant Declarations "

    ''' <summary>
    ''' These values line up with the five column positions DisplayGrid fills: 0 sequence number, 1
    ''' members, 2 value, 3 share of the exception total, 4 share of the measure sum.
    ''' </summary>
    Private Const FIELD_NUMBER As Integer = 0
    Private Const FIELD_X_AXIS As Integer = 1
    Private Const FIELD_VALUE As Integer = 2
    Private Const FIELD_PERCENTAGE As Integer = 3
    Private Const FIELD_CUMULATIVE As Integer = 4

    ''' <summary>
    ''' Names of the grid styles that PrepareTableStyles derives from DataStyle: the value style
    ''' goes on column 2 and the percentage style on columns 3 and 4.
    ''' </summary>
    Private Const DATA_CELL_STYLE_VALUE As String = "DataStyleValue"
    Private Const DATA_CELL_STYLE_PERCENTAGE As String = "DataStylePercentage"

#End Region

#Region " Private Member Variables "

    ''' <summary>
    ''' The panel handed to the constructor; the parameterless PrepareTableStyles casts it to
    ''' ISolutionClientObjects to reach solution-level styles.
    ''' </summary>
    Private mvarCaller As IPowerPanel

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Sets fixed display options and leaves the grid with no rows or columns until Initialise
    ''' supplies data.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel)
        MyBase.New()

        Me.mvarCaller = MyCaller

        Me.Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
        Me.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None

        GridCommon.ClearGrid(Me)

        ' Options
        Me.AllowAddNew = False
        Me.AllowDelete = False
        Me.AllowResizing = AllowResizingEnum.Both
        Me.AllowSorting = AllowSortingEnum.None
        Me.AllowMerging = AllowMergingEnum.Free
        Me.AllowEditing = True
        Me.HighLight = HighLightEnum.WithFocus

        ' A newly constructed control has no parent yet, so FindForm returns Nothing and
        ' ColorSchema falls back to Light here.
        Me.Styles.EmptyArea.BackColor = Constants.SkinColorConstants.TableEmptyAreaBackColor(Me.ColorSchema)
        Me.Styles.Highlight.Clear()
        ' Alpha 180 lets the cell's own back color show partly through the selection color.
        Me.Styles.Highlight.BackColor = Color.FromArgb(180, SystemColors.GradientInactiveCaption)
        Me.Styles.Highlight.ForeColor = Color.Black

        Me.SelectionMode = SelectionModeEnum.Default
        Me.ExtendLastCol = True
        ' Wrapping the row and column resets in BeginUpdate/EndUpdate avoids repainting an
        ' intermediate layout.
        Me.BeginUpdate()

        ' Columns
        Me.Cols.Count = 0

        ' Rows
        Me.Rows.Count = 0
        Me.Rows.Fixed = 0

        Me.Cols.Fixed = 0

        Me.EndUpdate()

    End Sub

#End Region

#Region " Publics "

    ''' <summary>
    ''' Delegates to GridCommon.ClearGrid, the same call that Initialise and DisplayGrid's error
    ''' path use.
    ''' </summary>
    Public Sub Reset()
        GridCommon.ClearGrid(Me)
    End Sub

    ''' <summary>
    ''' Clearing first matters because DisplayGrid returns early for an exception with no cells, and
    ''' the grid then shows what ClearGrid leaves instead of the previous exception.
    ''' </summary>
    Public Sub Initialise(ByVal MyPivotTable As PivotTable, ByVal MyException As Cydalio.Olap.Data.PivotException)
        GridCommon.ClearGrid(Me)
        DisplayGrid(MyPivotTable, MyException)
    End Sub

#End Region

#Region " Grid "

    ''' <summary>
    ''' Builds the grid in two passes. The first writes each cell's value and stores the cell object
    ''' while summing Total. The second needs that Total and the measure sum, so it fills sequence
    ''' numbers, captions and percentages afterwards.
    ''' </summary>
    Private Sub DisplayGrid(ByVal MyPivotTable As PivotTable, ByVal MyException As Cydalio.Olap.Data.PivotException)
        ' The exit comes before BeginUpdate, so no update bracket is left open.
        If MyException Is Nothing OrElse MyException.ExceptionCells Is Nothing OrElse MyException.ExceptionCells.Count <= 0 Then
            Exit Sub
        End If

        Me.BeginUpdate()

        Try

            ' Prepares table styles
            PrepareTableStyles()
            ' Rows 0 and 1 are fixed (headers, then totals), column 0 is fixed for the sequence
            ' number, and data rows start at index 2.
            Me.Rows.Count = 2
            Me.Rows.Fixed = 2
            Me.Cols.Count = 5
            Me.Cols.Fixed = 1

            Me(0, 0) = "No"
            Me(0, 1) = "Members"
            Me(0, 2) = "Value"
            Me(0, 3) = "Percent In Series"
            Me(0, 4) = "  Percent In Set "

            Me(1, 0) = ""
            Me(1, 1) = ""
            ' The totals row shows the exception's name under the Members header.
            Me(1, 1) = MyException.Name
            Me(1, 2) = ""
            Me(1, 3) = ""
            Me(1, 4) = ""

            ' Cell 0,0 takes the left-aligned column header style; the rest of rows 0 and 1 take
            ' the centred row header style.
            Me.SetCellStyle(0, 0, CType(Styles("FixedColumnHeaderStyle"), CellStyle))
            Me.SetCellStyle(0, 1, CType(Styles("FixedRowHeaderStyle"), CellStyle))
            Me.SetCellStyle(0, 2, CType(Styles("FixedRowHeaderStyle"), CellStyle))
            Me.SetCellStyle(0, 3, CType(Styles("FixedRowHeaderStyle"), CellStyle))
            Me.SetCellStyle(0, 4, CType(Styles("FixedRowHeaderStyle"), CellStyle))
            Me.SetCellStyle(1, 0, CType(Styles("FixedRowHeaderStyle"), CellStyle))
            Me.SetCellStyle(1, 1, CType(Styles("FixedRowHeaderStyle"), CellStyle))
            Me.SetCellStyle(1, 2, CType(Styles("FixedRowHeaderStyle"), CellStyle))
            Me.SetCellStyle(1, 3, CType(Styles("FixedRowHeaderStyle"), CellStyle))
            Me.SetCellStyle(1, 4, CType(Styles("FixedRowHeaderStyle"), CellStyle))
            ' Columns 0 and 1 look like headers, column 2 holds Doubles shown with the "n" format,
            ' and columns 3 and 4 hold the preformatted percentage strings.
            Me.Cols(0).Style = CType(Styles("FixedColumnHeaderStyle"), CellStyle)
            Me.Cols(1).Style = CType(Styles("FixedColumnHeaderStyle"), CellStyle)
            Me.Cols(2).Style = CType(Styles(DATA_CELL_STYLE_VALUE), CellStyle)
            Me.Cols(3).Style = CType(Styles(DATA_CELL_STYLE_PERCENTAGE), CellStyle)
            Me.Cols(4).Style = CType(Styles(DATA_CELL_STYLE_PERCENTAGE), CellStyle)

            Me.AllowMerging = AllowMergingEnum.Free

            ' Adds rows
            With Me.Rows
                ' Total rows = 2 fixed + one per exception cell, so three cells give five rows.
                .Count = .Count + MyException.ExceptionCells.Count
            End With

            ' Fills grid with exception data
            Dim Total As Double = 0
            ' Row cursor for the first pass, starting at the first data row.
            Dim NoOfLeafChildrenBelow As Integer = 2
            Dim myExceptionCell As Cydalio.Olap.Data.IExceptionCell

            ' ExceptionCells must be a List(Of IExceptionCell). Any other type fails the cast
            ' and lands in the Catch, which empties the grid and traces the error.
            For Each myExceptionCell In CType(MyException.ExceptionCells, List(Of Cydalio.Olap.Data.IExceptionCell))
                ' The raw value goes into the grid; the cell object is kept as user data so the
                ' second pass can read its caption and value.
                Me(NoOfLeafChildrenBelow, 2) = myExceptionCell.Value
                Me.SetUserData(NoOfLeafChildrenBelow, 2, myExceptionCell)
                Total += myExceptionCell.Value
                NoOfLeafChildrenBelow += 1
            Next

            ' SetTotals
            Dim Cell_0 As Double = 0

            ' MyPivotTable and its PivotData must not be Nothing here, or the dereference throws
            ' and the Catch empties the grid. Cell_0 stays 0 when the measures or the named
            ' measure are missing, which leaves column 4 blank on every row.
            If Not MyPivotTable.PivotData.PivotMeasures Is Nothing Then
                Dim myPivotMeasure As PivotMeasure = MyPivotTable.PivotData.PivotMeasures(MyException.MeasureName)
                If Not myPivotMeasure Is Nothing Then
                    Cell_0 = myPivotMeasure.Sum
                End If
            End If

            ' FormatNumber with two decimals, a leading zero, no parentheses for negatives and
            ' digit grouping. Column 3 of the totals row is always 100.00%.
            Me(1, 2) = FormatNumber(Total, 2, TriState.True, TriState.False, TriState.True)
            Me(1, 3) = FormatNumber(100, 2, TriState.True, TriState.False, TriState.True) & "%"

            ' Example: cells 30 and 70 give Total 100; with a measure sum of 400, column 4 of the
            ' totals row shows 25.00%.
            If Total <> 0 AndAlso Cell_0 <> 0 Then
                Me(1, 4) = FormatNumber(100 * (Total / Cell_0), 2, TriState.True, TriState.False, TriState.True) & "%"
            End If


            Dim iLoop As Integer
            ' Fills every data row; the sequence number is 1-based, so row 2 shows 1.
            For iLoop = 2 To Rows.Count - 1

                ' sets sequence no 
                Me(iLoop, 0) = iLoop - 1
                ' The stored object is checked, by interface name, to implement IExceptionCell
                ' before the cast, so a row without a matching object keeps only its number.
                If Not GetUserData(iLoop, 2) Is Nothing Then
                    Dim myType As Type = GetUserData(iLoop, 2).GetType.GetInterface(GetType(IExceptionCell).Name)
                    If Not myType Is Nothing AndAlso myType.IsInterface Then
                        Dim myExceptionCellValue As IExceptionCell = CType(GetUserData(iLoop, 2), IExceptionCell)

                        ' sets member details 
                        Me(iLoop, 1) = myExceptionCellValue.Caption

                        ' sets contributing to grand total
                        If Total <> 0 AndAlso myExceptionCellValue.Value <> 0 Then
                            ' With Total 100, a cell worth 30 shows 30.00%. A zero Total or zero
                            ' value leaves the cell blank, which also avoids dividing by zero.
                            Me(iLoop, 3) = FormatNumber((100 * (myExceptionCellValue.Value / Total)), 2, TriState.True, TriState.False, TriState.True) & "%"
                        End If

                        ' sets contributing to column total
                        If Cell_0 <> 0 AndAlso myExceptionCellValue.Value <> 0 Then
                            ' With a measure sum of 400, a cell worth 30 shows 7.50%.
                            Me(iLoop, 4) = FormatNumber((100 * (myExceptionCellValue.Value / Cell_0)), 2, TriState.True, TriState.False, TriState.True) & "%"
                        End If
                    End If
                End If
            Next

            For iLoop = 0 To Cols.Count - 1
                AutoSizeCol(iLoop)
            Next

        Catch ex As Exception
            ' Any failure above, including a bad ExceptionCells cast or a missing pivot table,
            ' ends with an empty grid and a traced error.
            GridCommon.ClearGrid(Me)
            System.Diagnostics.Trace.TraceError(ex.ToString())
        End Try

        ' Placed outside the Try so it balances BeginUpdate on both the success and the error
        ' paths.
        Me.EndUpdate()

    End Sub

#End Region

#Region " Prepare Table Styles "

    ''' <summary>
    ''' Builds the three base styles from the pivot table's stored PivotStyles strings and falls
    ''' back to built-in settings for any that are missing. It is only called from the parameterless
    ''' overload after that overload removes the five style names, so each name is added once per
    ''' run.
    ''' </summary>
    Private Sub PrepareTableStyles(ByVal MyPivotTable As PivotTable)
        Dim MyStyle As PivotStyle = Nothing
        Dim NewCellStyle As CellStyle = Nothing
        Dim IsEmptyStyle As Boolean

        ' Fixed row header style
        MyStyle = MyPivotTable.PivotStyles("FixedRowHeaderStyle")
        ' A style counts as empty when it is absent, its Value is Nothing, or its text is empty;
        ' for example, an entry whose Value is "" gets the defaults.
        IsEmptyStyle = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))

        If IsEmptyStyle Then
            NewCellStyle = Styles.Add("FixedRowHeaderStyle")
            NewCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
            NewCellStyle.BackColor = SystemColors.ControlLight
            NewCellStyle.ForeColor = SystemColors.ControlText
            NewCellStyle.TextAlign = TextAlignEnum.CenterCenter
            NewCellStyle.WordWrap = True
            NewCellStyle.Border.Color = Color.DarkGray
            NewCellStyle.Border.Direction = BorderDirEnum.Both
            NewCellStyle.Border.Style = BorderStyleEnum.Flat
            NewCellStyle.Border.Width = 1
        Else
            NewCellStyle = Styles.Add("FixedRowHeaderStyle")
            ' A stored style replaces the defaults entirely rather than adjusting them.
            NewCellStyle.ParseString(CStr(MyStyle.Value))
        End If

        ' Fixed column header style
        MyStyle = MyPivotTable.PivotStyles("FixedColumnHeaderStyle")
        IsEmptyStyle = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))

        If IsEmptyStyle Then
            NewCellStyle = Styles.Add("FixedColumnHeaderStyle")
            NewCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
            NewCellStyle.BackColor = SystemColors.ControlLight
            NewCellStyle.ForeColor = SystemColors.ControlText
            NewCellStyle.TextAlign = TextAlignEnum.LeftCenter
            NewCellStyle.WordWrap = True
            NewCellStyle.Border.Color = Color.DarkGray
            NewCellStyle.Border.Direction = BorderDirEnum.Both
            NewCellStyle.Border.Style = BorderStyleEnum.Flat
            NewCellStyle.Border.Width = 1
        Else
            NewCellStyle = Styles.Add("FixedColumnHeaderStyle")
            NewCellStyle.ParseString(CStr(MyStyle.Value))
        End If

        ' Data style
        MyStyle = MyPivotTable.PivotStyles("DataStyle")
        IsEmptyStyle = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))

        If IsEmptyStyle Then
            NewCellStyle = Styles.Add("DataStyle")
            NewCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
            NewCellStyle.BackColor = Color.White
            NewCellStyle.ForeColor = SystemColors.ControlText
            NewCellStyle.TextAlign = TextAlignEnum.RightCenter
            NewCellStyle.Border.Color = Color.LightGray
            NewCellStyle.Border.Direction = BorderDirEnum.Both
            NewCellStyle.Border.Style = BorderStyleEnum.Flat
            NewCellStyle.Border.Width = 1
        Else
            NewCellStyle = Styles.Add("DataStyle")
            NewCellStyle.ParseString(CStr(MyStyle.Value))
        End If

        ' DataStyle must be built before the two derived styles merge with it. Values and
        ' percentages then share its look and differ only in the Double type and "n" format on the
        ' value style.
        NewCellStyle = Styles.Add(DATA_CELL_STYLE_VALUE)
        NewCellStyle.MergeWith(Styles("DataStyle"))
        NewCellStyle.DataType = GetType(Double)
        NewCellStyle.Format = "n"

        NewCellStyle = Styles.Add(DATA_CELL_STYLE_PERCENTAGE)
        NewCellStyle.MergeWith(Styles("DataStyle"))

    End Sub

    ''' <summary>
    ''' Same logic as the PivotTable overload, but it reads the solution-level PivotStyles; it is
    ''' reached only when no pivot table was found and that collection has at least one entry.
    ''' </summary>
    Private Sub PrepareTableStyles(ByVal MySolutionPivotStyle As SolutionPivotStyle)
        Dim MyStyle As PivotStyle = Nothing
        Dim NewCellStyle As CellStyle = Nothing
        Dim IsEmptyStyle As Boolean

        ' Fixed row header style
        MyStyle = MySolutionPivotStyle.PivotStyles("FixedRowHeaderStyle")
        IsEmptyStyle = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))

        If IsEmptyStyle Then
            NewCellStyle = Styles.Add("FixedRowHeaderStyle")
            NewCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
            NewCellStyle.BackColor = SystemColors.ControlLight
            NewCellStyle.ForeColor = SystemColors.ControlText
            NewCellStyle.TextAlign = TextAlignEnum.CenterCenter
            NewCellStyle.WordWrap = True
            NewCellStyle.Border.Color = Color.DarkGray
            NewCellStyle.Border.Direction = BorderDirEnum.Both
            NewCellStyle.Border.Style = BorderStyleEnum.Flat
            NewCellStyle.Border.Width = 1
        Else
            NewCellStyle = Styles.Add("FixedRowHeaderStyle")
            NewCellStyle.ParseString(CStr(MyStyle.Value))
        End If

        ' Fixed column header style
        MyStyle = MySolutionPivotStyle.PivotStyles("FixedColumnHeaderStyle")
        IsEmptyStyle = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))

        If IsEmptyStyle Then
            NewCellStyle = Styles.Add("FixedColumnHeaderStyle")
            NewCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
            NewCellStyle.BackColor = SystemColors.ControlLight
            NewCellStyle.ForeColor = SystemColors.ControlText
            NewCellStyle.TextAlign = TextAlignEnum.LeftCenter
            NewCellStyle.WordWrap = True
            NewCellStyle.Border.Color = Color.DarkGray
            NewCellStyle.Border.Direction = BorderDirEnum.Both
            NewCellStyle.Border.Style = BorderStyleEnum.Flat
            NewCellStyle.Border.Width = 1
        Else
            NewCellStyle = Styles.Add("FixedColumnHeaderStyle")
            NewCellStyle.ParseString(CStr(MyStyle.Value))
        End If

        ' Data style
        MyStyle = MySolutionPivotStyle.PivotStyles("DataStyle")
        IsEmptyStyle = MyStyle Is Nothing OrElse MyStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(MyStyle.Value))

        If IsEmptyStyle Then
            NewCellStyle = Styles.Add("DataStyle")
            NewCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
            NewCellStyle.BackColor = Color.White
            NewCellStyle.ForeColor = SystemColors.ControlText
            NewCellStyle.TextAlign = TextAlignEnum.RightCenter
            NewCellStyle.Border.Color = Color.LightGray
            NewCellStyle.Border.Direction = BorderDirEnum.Both
            NewCellStyle.Border.Style = BorderStyleEnum.Flat
            NewCellStyle.Border.Width = 1
        Else
            NewCellStyle = Styles.Add("DataStyle")
            NewCellStyle.ParseString(CStr(MyStyle.Value))
        End If

        NewCellStyle = Styles.Add(DATA_CELL_STYLE_VALUE)
        NewCellStyle.MergeWith(Styles("DataStyle"))
        NewCellStyle.DataType = GetType(Double)
        NewCellStyle.Format = "n"

        NewCellStyle = Styles.Add(DATA_CELL_STYLE_PERCENTAGE)
        NewCellStyle.MergeWith(Styles("DataStyle"))

    End Sub

    ''' <summary>
    ''' Each call first removes the five style names, so styles are rebuilt from the current source
    ''' instead of being kept from an earlier call. It then takes the first source that exists: the
    ''' host form's pivot table, the common panel's pivot table, the caller's solution styles, or
    ''' the defaults below.
    ''' </summary>
    Private Sub PrepareTableStyles()
        Dim myBaseForm As Form
        Dim myPivotTable As PivotTable
        Dim mySolutionPivotStyle As SolutionPivotStyle
        Dim NewCellStyle As CellStyle
        Dim myType As Type
        Dim myPowerPanel As IPowerPanel

        ' Removes previous styles
        If Not Styles("FixedRowHeaderStyle") Is Nothing Then
            Styles.Remove("FixedRowHeaderStyle")
        End If
        If Not Styles("FixedColumnHeaderStyle") Is Nothing Then
            Styles.Remove("FixedColumnHeaderStyle")
        End If
        If Not Styles("DataStyle") Is Nothing Then
            Styles.Remove("DataStyle")
        End If
        If Not Styles(DATA_CELL_STYLE_VALUE) Is Nothing Then
            Styles.Remove(DATA_CELL_STYLE_VALUE)
        End If
        If Not Styles(DATA_CELL_STYLE_PERCENTAGE) Is Nothing Then
            Styles.Remove(DATA_CELL_STYLE_PERCENTAGE)
        End If

        ' Pivot table of the hosting form
        myPivotTable = Nothing
        ' The host form counts only if it implements IPowerPanel, checked by interface name before
        ' the cast.
        myBaseForm = Me.FindForm()
        If Not myBaseForm Is Nothing Then
            myType = myBaseForm.GetType.GetInterface(GetType(IPowerPanel).Name)
            If Not myType Is Nothing AndAlso myType.IsInterface Then
                myPivotTable = CType(myBaseForm, IPowerPanel).PivotTable
            End If
        End If

        If myPivotTable Is Nothing Then
            ' Used when the grid has no host form yet or the form is not a power panel.
            myPowerPanel = PPCommonRoutines.GetIPowerPanel()
            If Not myPowerPanel Is Nothing Then
                myPivotTable = myPowerPanel.PivotTable
            End If
        End If

        If Not myPivotTable Is Nothing Then
            Me.PrepareTableStyles(myPivotTable)
            Exit Sub
        End If

        ' Solution styles
        mySolutionPivotStyle = CType(Me.Caller, ISolutionClientObjects).SolutionPivotStyle
        ' Caller must implement ISolutionClientObjects, because that cast sits outside the local
        ' Try. Errors while reading the solution styles are swallowed and the defaults apply.
        If Not mySolutionPivotStyle Is Nothing Then
            Try
                If Not (mySolutionPivotStyle.PivotStyles Is Nothing OrElse mySolutionPivotStyle.PivotStyles.Count <= 0) Then
                    Me.PrepareTableStyles(mySolutionPivotStyle)
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
        End If

        ' Default styles
        NewCellStyle = Styles.Add("FixedRowHeaderStyle")
        ' Defaults match the fallback settings in both overloads: grey headers (row headers
        ' centred, column headers left-aligned) and white right-aligned data cells.
        NewCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
        NewCellStyle.BackColor = SystemColors.ControlLight
        NewCellStyle.ForeColor = SystemColors.ControlText
        NewCellStyle.TextAlign = TextAlignEnum.CenterCenter
        NewCellStyle.WordWrap = True
        NewCellStyle.Border.Color = Color.DarkGray
        NewCellStyle.Border.Direction = BorderDirEnum.Both
        NewCellStyle.Border.Style = BorderStyleEnum.Flat
        NewCellStyle.Border.Width = 1

        NewCellStyle = Styles.Add("FixedColumnHeaderStyle")
        NewCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
        NewCellStyle.BackColor = SystemColors.ControlLight
        NewCellStyle.ForeColor = SystemColors.ControlText
        NewCellStyle.TextAlign = TextAlignEnum.LeftCenter
        NewCellStyle.WordWrap = True
        NewCellStyle.Border.Color = Color.DarkGray
        NewCellStyle.Border.Direction = BorderDirEnum.Both
        NewCellStyle.Border.Style = BorderStyleEnum.Flat
        NewCellStyle.Border.Width = 1

        NewCellStyle = Styles.Add("DataStyle")
        NewCellStyle.Font = New Font(Me.Font, FontStyle.Regular)
        NewCellStyle.BackColor = Color.White
        NewCellStyle.ForeColor = SystemColors.ControlText
        NewCellStyle.TextAlign = TextAlignEnum.RightCenter
        NewCellStyle.Border.Color = Color.LightGray
        NewCellStyle.Border.Direction = BorderDirEnum.Both
        NewCellStyle.Border.Style = BorderStyleEnum.Flat
        NewCellStyle.Border.Width = 1

        ' The derived styles are added last because they merge with DataStyle.
        NewCellStyle = Styles.Add(DATA_CELL_STYLE_VALUE)
        NewCellStyle.MergeWith(Styles("DataStyle"))
        NewCellStyle.DataType = GetType(Double)
        NewCellStyle.Format = "n"

        NewCellStyle = Styles.Add(DATA_CELL_STYLE_PERCENTAGE)
        NewCellStyle.MergeWith(Styles("DataStyle"))

    End Sub

#End Region

    ''' <summary>
    ''' Returns the panel given to the constructor.
    ''' </summary>
    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return Me.mvarCaller
        End Get
    End Property

    ''' <summary>
    ''' Read from the hosting form when it implements IColorSchema; the setter discards its value,
    ''' so assignments do not change what is returned.
    ''' </summary>
    Public Property ColorSchema() As Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Dim myBaseForm As Form = CType(Me.FindForm(), Form)
            If Not myBaseForm Is Nothing Then
                Dim myType As Type = myBaseForm.GetType.GetInterface(GetType(IColorSchema).Name)
                If Not myType Is Nothing AndAlso myType.IsInterface Then
                    Return CType(myBaseForm, IColorSchema).ColorSchema
                End If
            End If
            ' Light is returned whenever there is no host form or the form does not implement
            ' IColorSchema.
            Return Constants.ColorSchemaEnum.Light
        End Get
        Set(ByVal Value As Constants.ColorSchemaEnum)
        End Set
    End Property

End Class
