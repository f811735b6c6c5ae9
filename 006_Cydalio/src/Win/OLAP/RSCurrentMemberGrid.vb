' A C1FlexGrid that shows rank-stability figures for one member across its time members, in four
' layouts: rank with rank trend, actual with trend values, relative rank alone, and a
' rank-by-period distribution matrix. Named cell styles come from the PivotStyles collection
' through PrepareTableStyles, which runs in the constructor and again whenever ColorSchema
' changes. Each Initialise method first clears the grid through ResetMe, then sizes rows and
' columns, writes headers and cells, turns on merging for the fixed cells and autosizes every
' column. Exceptions inside the Initialise methods are caught and discarded, so a failed fill
' leaves a cleared or partly filled grid rather than an error.
#Region "Imports"

Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1FlexGrid

#End Region

Namespace Win.OLAP
Public Class RSCurrentMemberGrid
    Inherits C1FlexGrid
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Olap.Data.IPivotStyle

    ''' <summary>
    ''' Backing store for PivotStyles; stays Nothing until the property getter is first read.
    ''' </summary>
    Private mvarPivotStyles As Cydalio.Olap.Data.PivotStyles
    ''' <summary>
    ''' Current colour schema; the ColorSchema setter compares against it to skip rebuilding styles
    ''' when the value does not change.
    ''' </summary>
    Protected mvarColorSchema As Cydalio.Common.Constants.ColorSchemaEnum

#Region "Public Functions"
    ''' <summary>
    ''' Sets fixed look-and-feel defaults, builds the named styles and leaves the grid with no rows
    ''' or columns until one of the Initialise methods fills it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        GridCommon.ClearGrid(Me)
        Me.AllowAddNew = False
        Me.AllowDelete = False
        Me.AllowDrop = True
        Me.AllowResizing = AllowResizingEnum.Both
        Me.AllowSorting = AllowSortingEnum.None
        ' Free merging applies only until a layout is built; each Initialise method switches the
        ' grid to FixedOnly merging.
        Me.AllowMerging = AllowMergingEnum.Free
        Me.AllowEditing = False
        Me.HighLight = HighLightEnum.WithFocus
        Me.Styles.EmptyArea.BackColor = System.Drawing.Color.FromArgb(234, 241, 250)
        Me.Styles.Highlight.Clear()
        Me.Styles.Highlight.BackColor = System.Drawing.Color.FromArgb(180, System.Drawing.SystemColors.GradientInactiveCaption)
        Me.Styles.Highlight.ForeColor = System.Drawing.Color.Black
        Me.SelectionMode = SelectionModeEnum.Default
        ' Assigning Nothing to an enum gives its zero value, so a later ColorSchema set to that
        ' same value exits early without rebuilding styles.
        mvarColorSchema = Nothing
        PrepareTableStyles()
        GridCommon.AdjustColorSchema(Me, Me)
        Me.BeginUpdate()
        ' Counts are zeroed inside BeginUpdate/EndUpdate so the grid repaints once; the fixed
        ' counts are cleared after the totals so they never exceed them.
        Me.Cols.Count = 0
        Me.Rows.Count = 0
        Me.Rows.Fixed = 0
        Me.Cols.Fixed = 0
        Me.EndUpdate()
    End Sub
    ''' <summary>
    ''' Created lazily on first read, so PrepareTableStyles can read and write entries even before
    ''' anything else has been stored.
    ''' </summary>
    Public ReadOnly Property PivotStyles() As Cydalio.Olap.Data.PivotStyles Implements Cydalio.Olap.Data.IPivotStyle.PivotStyles
        Get
            If mvarPivotStyles Is Nothing Then
                mvarPivotStyles = New Cydalio.Olap.Data.PivotStyles
            End If
            PivotStyles = mvarPivotStyles
        End Get
    End Property
    ''' <summary>
    ''' Each of the five named styles is rebuilt from the string stored in PivotStyles under the
    ''' same name; when that entry is missing or empty, built-in defaults are used and their
    ''' serialized form is written back, so the next call parses the stored string instead.
    ''' </summary>
    Private Sub PrepareTableStyles()
        Dim style As Cydalio.Olap.Data.PivotStyle
        Dim cstyle As C1.Win.C1FlexGrid.CellStyle

        ' Existing grid styles are removed first so each named style is rebuilt from the stored or
        ' default definition rather than keeping earlier settings.
        If (Not (Me.Styles("FixedRowHeaderStyle") Is Nothing)) Then
            Me.Styles.Remove("FixedRowHeaderStyle")
        End If
        If (Not (Me.Styles("FixedColumnHeaderStyle") Is Nothing)) Then
            Me.Styles.Remove("FixedColumnHeaderStyle")
        End If
        If (Not (Me.Styles("DataStyle") Is Nothing)) Then
            Me.Styles.Remove("DataStyle")
        End If
        If (Not (Me.Styles("FixedRowHeaderStyleLine") Is Nothing)) Then
            Me.Styles.Remove("FixedRowHeaderStyleLine")
        End If
        If (Not (Me.Styles("FixedColumnHeaderStyleLine") Is Nothing)) Then
            Me.Styles.Remove("FixedColumnHeaderStyleLine")
        End If

        style = Nothing
        cstyle = Nothing

        style = CType(PivotStyles("FixedRowHeaderStyle"), Cydalio.Olap.Data.PivotStyle)
        ' Nothing, a Nothing value or an empty string all count as "no stored style" and fall
        ' through to the defaults.
        If (style Is Nothing) OrElse (style.Value Is Nothing) OrElse String.IsNullOrEmpty(CStr(style.Value)) Then
            cstyle = Me.Styles.Add("FixedRowHeaderStyle")
            cstyle.Font = New System.Drawing.Font(CType(Me.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
            cstyle.BackColor = System.Drawing.SystemColors.ControlLight
            cstyle.ForeColor = System.Drawing.SystemColors.ControlText
            cstyle.TextAlign = TextAlignEnum.CenterCenter
            cstyle.WordWrap = True
            cstyle.Border.Color = System.Drawing.Color.DarkGray
            cstyle.Border.Direction = BorderDirEnum.Both
            cstyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
            cstyle.Border.Width = 1
            ' BuildString serializes the default style so later runs, including ones caused by a
            ' ColorSchema change, take the Else branch and parse it back.
            PivotStyles.SetProperty("FixedRowHeaderStyle", GetType(String), cstyle.BuildString)
        Else
            ' The stored string replaces the defaults entirely; ParseString applies only what that
            ' string describes.
            cstyle = Me.Styles.Add("FixedRowHeaderStyle")
            cstyle.ParseString(CStr(style.Value))
        End If

        ' Row and column header "Line" variants use a light blue background and blue border; the
        ' Initialise methods shown here do not assign them to any cell.
        style = CType(PivotStyles("FixedRowHeaderStyleLine"), Cydalio.Olap.Data.PivotStyle)
        If (style Is Nothing) OrElse (style.Value Is Nothing) OrElse String.IsNullOrEmpty(CStr(style.Value)) Then
            cstyle = Me.Styles.Add("FixedRowHeaderStyleLine")
            cstyle.Font = New System.Drawing.Font(CType(Me.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
            cstyle.BackColor = System.Drawing.Color.FromArgb(234, 239, 247)
            cstyle.ForeColor = System.Drawing.SystemColors.ControlText
            cstyle.TextAlign = TextAlignEnum.CenterCenter
            cstyle.WordWrap = True
            cstyle.Border.Color = System.Drawing.Color.FromArgb(152, 186, 230)
            cstyle.Border.Direction = BorderDirEnum.Both
            cstyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
            cstyle.Border.Width = 1
            PivotStyles.SetProperty("FixedRowHeaderStyleLine", GetType(String), cstyle.BuildString)
        Else
            cstyle = Me.Styles.Add("FixedRowHeaderStyleLine")
            cstyle.ParseString(CStr(style.Value))
        End If

        style = CType(PivotStyles("FixedColumnHeaderStyle"), Cydalio.Olap.Data.PivotStyle)
        If (style Is Nothing) OrElse (style.Value Is Nothing) OrElse String.IsNullOrEmpty(CStr(style.Value)) Then
            cstyle = Me.Styles.Add("FixedColumnHeaderStyle")
            cstyle.Font = New System.Drawing.Font(CType(Me.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
            cstyle.BackColor = System.Drawing.SystemColors.ControlLight
            cstyle.ForeColor = System.Drawing.SystemColors.ControlText
            cstyle.TextAlign = TextAlignEnum.LeftCenter
            cstyle.WordWrap = True
            cstyle.Border.Color = System.Drawing.Color.DarkGray
            cstyle.Border.Direction = BorderDirEnum.Both
            cstyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
            cstyle.Border.Width = 1
            PivotStyles.SetProperty("FixedColumnHeaderStyle", GetType(String), cstyle.BuildString)
        Else
            cstyle = Me.Styles.Add("FixedColumnHeaderStyle")
            cstyle.ParseString(CStr(style.Value))
        End If

        style = CType(PivotStyles("FixedColumnHeaderStyleLine"), Cydalio.Olap.Data.PivotStyle)
        If (style Is Nothing) OrElse (style.Value Is Nothing) OrElse String.IsNullOrEmpty(CStr(style.Value)) Then
            cstyle = Me.Styles.Add("FixedColumnHeaderStyleLine")
            cstyle.Font = New System.Drawing.Font(CType(Me.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
            cstyle.BackColor = System.Drawing.Color.FromArgb(234, 239, 247)
            cstyle.ForeColor = System.Drawing.SystemColors.ControlText
            cstyle.TextAlign = TextAlignEnum.CenterCenter
            cstyle.WordWrap = True
            cstyle.Border.Color = System.Drawing.Color.FromArgb(152, 186, 230)
            cstyle.Border.Direction = BorderDirEnum.Both
            cstyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
            cstyle.Border.Width = 1
            PivotStyles.SetProperty("FixedColumnHeaderStyleLine", GetType(String), cstyle.BuildString)
        Else
            cstyle = Me.Styles.Add("FixedColumnHeaderStyleLine")
            cstyle.ParseString(CStr(style.Value))
        End If

        ' Data cells default to right alignment on white so the numbers formatted by the
        ' Initialise methods line up.
        style = CType(PivotStyles("DataStyle"), Cydalio.Olap.Data.PivotStyle)
        If (style Is Nothing) OrElse (style.Value Is Nothing) OrElse String.IsNullOrEmpty(CStr(style.Value)) Then
            cstyle = Me.Styles.Add("DataStyle")
            cstyle.Font = New System.Drawing.Font(CType(Me.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
            cstyle.BackColor = System.Drawing.Color.White
            cstyle.ForeColor = System.Drawing.SystemColors.ControlText
            cstyle.TextAlign = TextAlignEnum.RightCenter
            cstyle.Border.Color = System.Drawing.Color.LightGray
            cstyle.Border.Direction = BorderDirEnum.Both
            cstyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
            cstyle.Border.Width = 1
            PivotStyles.SetProperty("DataStyle", GetType(String), cstyle.BuildString)
        Else
            cstyle = Me.Styles.Add("DataStyle")
            cstyle.ParseString(CStr(style.Value))
        End If
    End Sub
    ''' <summary>
    ''' Shared reset used at the start of every Initialise method so a new layout never inherits
    ''' cells, sizes or styles from the previous one.
    ''' </summary>
    Public Sub ResetMe()
        GridCommon.ClearGrid(Me)
    End Sub
    ''' <summary>
    ''' Builds a two-header-row table: column 0 holds each time member's caption, column 1 its
    ''' RelativeRank and column 2 its RankData, one row per time member.
    ''' </summary>
    Public Sub InitialiseTrendRank(ByRef MyMSMember As IRSMember, ByRef MyMeasure As Measure)
        Dim style As CellStyle
        Dim styleH As CellStyle
        Dim styleTo As CellStyle
        Dim i, j, k As Integer

        ResetMe()

        ' Both guards return before BeginUpdate, so the grid is simply left cleared when there is
        ' no member or no time members.
        If MyMSMember Is Nothing Then Exit Sub
        If MyMSMember.RSTimeMembers.Count <= 0 Then Exit Sub

        ' EndUpdate sits after the Try block, so painting resumes even when an exception is
        ' swallowed.
        Me.BeginUpdate()
        Try
            styleH = CType(Me.Styles("FixedRowHeaderStyle"), CellStyle)
            styleTo = CType(Me.Styles("FixedColumnHeaderStyle"), CellStyle)
            style = CType(Me.Styles("DataStyle"), CellStyle)

            ' If a named style is missing from the grid it is recreated here with a smaller set of
            ' properties (no word wrap or flat border) and is not written back to PivotStyles.
            If styleH Is Nothing Then
                styleH = Me.Styles.Add("FixedRowHeaderStyle")
                styleH.Font = New System.Drawing.Font(CType(Me.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
                styleH.BackColor = System.Drawing.SystemColors.ControlLight
                styleH.ForeColor = System.Drawing.SystemColors.ControlText
                styleH.TextAlign = TextAlignEnum.CenterCenter
            End If
            If styleTo Is Nothing Then
                styleTo = Me.Styles.Add("FixedColumnHeaderStyle")
                styleTo.Font = New System.Drawing.Font(CType(Me.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
                styleTo.BackColor = System.Drawing.SystemColors.ControlLight
                styleTo.ForeColor = System.Drawing.SystemColors.ControlText
                styleTo.TextAlign = TextAlignEnum.LeftCenter
            End If
            If style Is Nothing Then
                style = Me.Styles.Add("DataStyle")
                style.Font = New System.Drawing.Font(CType(Me.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
                style.BackColor = System.Drawing.Color.White
                style.ForeColor = System.Drawing.SystemColors.ControlText
                style.TextAlign = TextAlignEnum.RightCenter
                style.Border.Color = System.Drawing.SystemColors.Control
            End If

            ' Two fixed header rows plus one row per time member; for example, 5 time members give
            ' 7 rows, with data in rows 2 to 6.
            Me.Rows.Count = MyMSMember.RSTimeMembers.Count + 2
            Me.Cols.Count = 3
            Me.Rows.Fixed = 2
            Me.Cols.Fixed = 1

            ' "Members" goes into both header rows of column 0 so that fixed-cell merging joins
            ' them into one tall cell.
            For i = 0 To 1
                Me.Item(i, 0) = "Members"
                Me.SetCellStyle(i, 0, styleH)
            Next

            ' Row 0 of every data column gets the measure caption, so columns 1 and 2 merge into
            ' one caption spanning both.
            For i = Me.Cols.Fixed To Me.Cols.Count - 1
                Me.Item(0, i) = MyMeasure.Caption
                Me.SetCellStyle(0, i, styleH)
                ' Column index minus one picks the subheading: column 1 is case 0 and column 2 is
                ' case 1.
                Select Case i - 1
                    Case 0
                        Me.Item(1, i) = "Relative Rank"
                        Me.SetCellStyle(1, i, styleH)
                    Case 1
                        Me.Item(1, i) = "Rank Trend"
                        Me.SetCellStyle(1, i, styleH)
                End Select
            Next

            k = 0
            ' k walks the time members in step with the data rows, so row Rows.Fixed + k shows
            ' RSTimeMembers(k).
            For i = Me.Rows.Fixed To Me.Rows.Count - 1
                For j = 0 To Me.Cols.Count - 1
                    Select Case j
                        Case 0
                            Me.Item(i, j) = MyMSMember.RSTimeMembers(k).Caption
                            Me.SetCellStyle(i, j, styleTo)
                        Case 1
                            ' FormatNumber with 0 decimals, a leading zero, no parentheses for
                            ' negatives and digit grouping; for example 1234.6 becomes "1,235" in
                            ' a culture that groups with commas.
                            Me.Item(i, j) = FormatNumber(MyMSMember.RSTimeMembers(k).RelativeRank, 0, TriState.True, TriState.False, TriState.True)
                            Me.SetCellStyle(i, j, style)
                        Case 2
                            Me.Item(i, j) = FormatNumber(MyMSMember.RSTimeMembers(k).RankData, 0, TriState.True, TriState.False, TriState.True)
                            Me.SetCellStyle(i, j, style)
                    End Select
                Next
                k += 1
            Next

            ' FixedOnly plus AllowMerging on every fixed row and column lets equal adjacent header
            ' texts merge, while data cells never merge.
            Me.AllowMerging = AllowMergingEnum.FixedOnly
            For i = 0 To Me.Cols.Fixed - 1
                Me.Cols(i).AllowMerging = True
            Next
            For i = 0 To Me.Rows.Fixed - 1
                Me.Rows(i).AllowMerging = True
            Next
            ' Columns are autosized after all text is written so widths fit both the captions and
            ' the formatted numbers.
            For i = 0 To Me.Cols.Count - 1
                Me.AutoSizeCol(i)
            Next
        Catch ex As Exception
        End Try
        Me.EndUpdate()
    End Sub
    ''' <summary>
    ''' Same two-header layout as InitialiseTrendRank, but columns 1 and 2 show ActualValue and
    ''' TrendData with four decimals.
    ''' </summary>
    Public Sub InitialiseTrendData(ByRef MyMSMember As IRSMember, ByRef MyMeasure As Measure)
        Dim style As CellStyle
        Dim styleH As CellStyle
        Dim styleTo As CellStyle
        Dim i, j, k As Integer
        Try
            ' Unlike InitialiseTrendRank there is no Nothing check on the member; a Nothing member
            ' throws here and the catch swallows it, leaving the grid cleared.
            ResetMe()

            If MyMSMember.RSTimeMembers.Count <= 0 Then Return

            styleH = CType(Me.Styles("FixedRowHeaderStyle"), CellStyle)
            styleTo = CType(Me.Styles("FixedColumnHeaderStyle"), CellStyle)
            style = CType(Me.Styles("DataStyle"), CellStyle)

            ' BeginUpdate is called only after the empty-list check, so an early Return does not
            ' leave painting suspended.
            Me.BeginUpdate()

            If styleH Is Nothing Then
                styleH = Me.Styles.Add("FixedRowHeaderStyle")
                styleH.Font = New System.Drawing.Font(CType(Me.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
                styleH.BackColor = System.Drawing.SystemColors.ControlLight
                styleH.ForeColor = System.Drawing.SystemColors.ControlText
                styleH.TextAlign = TextAlignEnum.CenterCenter
            End If
            If styleTo Is Nothing Then
                styleTo = Me.Styles.Add("FixedColumnHeaderStyle")
                styleTo.Font = New System.Drawing.Font(CType(Me.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
                styleTo.BackColor = System.Drawing.SystemColors.ControlLight
                styleTo.ForeColor = System.Drawing.SystemColors.ControlText
                styleTo.TextAlign = TextAlignEnum.LeftCenter
            End If
            If style Is Nothing Then
                style = Me.Styles.Add("DataStyle")
                style.Font = New System.Drawing.Font(CType(Me.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
                style.BackColor = System.Drawing.Color.White
                style.ForeColor = System.Drawing.SystemColors.ControlText
                style.TextAlign = TextAlignEnum.RightCenter
                style.Border.Color = System.Drawing.SystemColors.Control
            End If

            ' Row count is time members plus the two header rows, as in InitialiseTrendRank.
            Me.Rows.Count = MyMSMember.RSTimeMembers.Count + 2
            Me.Cols.Count = 3
            Me.Rows.Fixed = 2
            Me.Cols.Fixed = 1

            For i = 0 To 1
                Me.Item(i, 0) = "Members"
                Me.SetCellStyle(i, 0, styleH)
            Next

            For i = Me.Cols.Fixed To Me.Cols.Count - 1
                Me.Item(0, i) = MyMeasure.Caption
                Me.SetCellStyle(0, i, styleH)
                Select Case i - 1
                    Case 0
                        Me.Item(1, i) = "Actual Values"
                        Me.SetCellStyle(1, i, styleH)
                    Case 1
                        Me.Item(1, i) = "Trend Values"
                        Me.SetCellStyle(1, i, styleH)
                End Select
            Next

            k = 0
            For i = Me.Rows.Fixed To Me.Rows.Count - 1
                For j = 0 To Me.Cols.Count - 1
                    Select Case j
                        Case 0
                            Me.Item(i, j) = MyMSMember.RSTimeMembers(k).Caption
                            Me.SetCellStyle(i, j, styleTo)
                        Case 1
                            ' Four decimals keep fractional values visible; for example 1234.5
                            ' becomes "1,234.5000" in a comma-grouping culture.
                            Me.Item(i, j) = FormatNumber(MyMSMember.RSTimeMembers(k).ActualValue, 4, TriState.True, TriState.False, TriState.True)
                            Me.SetCellStyle(i, j, style)
                        Case 2
                            Me.Item(i, j) = FormatNumber(MyMSMember.RSTimeMembers(k).TrendData, 4, TriState.True, TriState.False, TriState.True)
                            Me.SetCellStyle(i, j, style)
                    End Select
                Next
                k += 1
            Next

            Me.AllowMerging = AllowMergingEnum.FixedOnly
            For i = 0 To Me.Cols.Fixed - 1
                Me.Cols(i).AllowMerging = True
            Next
            For i = 0 To Me.Rows.Fixed - 1
                Me.Rows(i).AllowMerging = True
            Next
            For i = 0 To Me.Cols.Count - 1
                Me.AutoSizeCol(i)
            Next

            ' EndUpdate runs inside the Try here, after all rows, merging and sizing are done.
            Me.EndUpdate()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Single-header variant: column 0 holds time member captions and column 1 each member's
    ''' RelativeRank.
    ''' </summary>
    Public Sub InitialiseRankData(ByRef MyMSMember As IRSMember, ByRef MyMeasure As Measure)
        Dim style As CellStyle, styleH As CellStyle, styleTo As CellStyle
        Dim i, j, k As Integer
        Try
            ResetMe()

            If MyMSMember.RSTimeMembers.Count <= 0 Then Return

            styleH = CType(Me.Styles("FixedRowHeaderStyle"), CellStyle)
            styleTo = CType(Me.Styles("FixedColumnHeaderStyle"), CellStyle)
            style = CType(Me.Styles("DataStyle"), CellStyle)

            Me.BeginUpdate()

            If styleH Is Nothing Then
                styleH = Me.Styles.Add("FixedRowHeaderStyle")
                styleH.Font = New System.Drawing.Font(CType(Me.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
                styleH.BackColor = System.Drawing.SystemColors.ControlLight
                styleH.ForeColor = System.Drawing.SystemColors.ControlText
                styleH.TextAlign = TextAlignEnum.CenterCenter
            End If
            If styleTo Is Nothing Then
                styleTo = Me.Styles.Add("FixedColumnHeaderStyle")
                styleTo.Font = New System.Drawing.Font(CType(Me.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
                styleTo.BackColor = System.Drawing.SystemColors.ControlLight
                styleTo.ForeColor = System.Drawing.SystemColors.ControlText
                styleTo.TextAlign = TextAlignEnum.LeftCenter
            End If
            If style Is Nothing Then
                style = Me.Styles.Add("DataStyle")
                style.Font = New System.Drawing.Font(CType(Me.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
                style.BackColor = System.Drawing.Color.White
                style.ForeColor = System.Drawing.SystemColors.ControlText
                style.TextAlign = TextAlignEnum.RightCenter
                style.Border.Color = System.Drawing.SystemColors.Control
            End If

            ' Only one fixed row here, so the grid has time members plus one rows; for example 4
            ' time members give rows 0 to 4.
            Me.Rows.Count = MyMSMember.RSTimeMembers.Count + 1
            Me.Cols.Count = 2
            Me.Rows.Fixed = 1
            Me.Cols.Fixed = 1

            ' This loop also writes "Members" into row 1, which is a data row here; the data loop
            ' below then overwrites that cell with the first time member's caption and its style.
            For i = 0 To 1
                Me.Item(i, 0) = "Members"
                Me.SetCellStyle(i, 0, styleH)
            Next

            ' With two columns this loop runs once, putting the measure caption over the single
            ' data column.
            For i = Me.Cols.Fixed To Me.Cols.Count - 1
                Me.Item(0, i) = MyMeasure.Caption
                Me.SetCellStyle(0, i, styleH)
            Next

            k = 0
            For i = Me.Rows.Fixed To Me.Rows.Count - 1
                For j = 0 To Me.Cols.Count - 1
                    Select Case j
                        Case 0
                            Me.Item(i, j) = MyMSMember.RSTimeMembers(k).Caption
                            Me.SetCellStyle(i, j, styleTo)
                        Case 1
                            ' RelativeRank is shown with no decimals, as in InitialiseTrendRank.
                            Me.Item(i, j) = FormatNumber(MyMSMember.RSTimeMembers(k).RelativeRank, 0, TriState.True, TriState.False, TriState.True)
                            Me.SetCellStyle(i, j, style)
                    End Select
                Next
                k += 1
            Next

            Me.AllowMerging = AllowMergingEnum.FixedOnly
            For i = 0 To Me.Cols.Fixed - 1
                Me.Cols(i).AllowMerging = True
            Next
            For i = 0 To Me.Rows.Fixed - 1
                Me.Rows(i).AllowMerging = True
            Next
            For i = 0 To Me.Cols.Count - 1
                Me.AutoSizeCol(i)
            Next

            Me.EndUpdate()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Draws a rank-by-period matrix: one row per rank from MinRank to MaxRank and one column per
    ''' time member, colouring each cell by where that period's RelativeRank lies relative to the
    ''' row's rank and to the previous period's rank.
    ''' </summary>
    Public Sub InitialiseRankDistibution(ByRef MyCurrent As IRSMember, ByRef MyMeasure As Measure)
        Dim style As CellStyle, styleUp As CellStyle, styleDown As CellStyle, styleP2Y As CellStyle, styleRank As CellStyle, styleTo As CellStyle, styleH As CellStyle
        Dim i, j, k, n As Integer
        Dim MyOlapGrid As RSCurrentMemberGrid
        Try
            ResetMe()

            If MyCurrent.RSTimeMembers.Count <= 0 Then Return

            ' MyOlapGrid doubles as a flag: it is set just before BeginUpdate and cleared after
            ' EndUpdate, so the catch block can tell whether painting was suspended and still
            ' needs resuming.
            MyOlapGrid = Me
            Me.BeginUpdate()

            ' Existing named styles are reused. Missing ones, and the colour styles, are built from
            ' fixed values here.
            styleH = MyOlapGrid.Styles("FixedRowHeaderStyle")
            If styleH Is Nothing Then
                styleH = MyOlapGrid.Styles.Add("FixedRowHeaderStyle")
                styleH.Font = New System.Drawing.Font(CType(MyOlapGrid.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
                styleH.BackColor = System.Drawing.SystemColors.ControlLight
                styleH.ForeColor = System.Drawing.SystemColors.ControlText
                styleH.TextAlign = TextAlignEnum.CenterCenter
            End If

            styleTo = MyOlapGrid.Styles("FixedColumnHeaderStyle")
            If styleTo Is Nothing Then
                styleTo = MyOlapGrid.Styles.Add("FixedColumnHeaderStyle")
                styleTo.Font = New System.Drawing.Font(CType(MyOlapGrid.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
                styleTo.BackColor = System.Drawing.SystemColors.ControlLight
                styleTo.ForeColor = System.Drawing.SystemColors.ControlText
                styleTo.TextAlign = TextAlignEnum.LeftCenter
            End If

            style = MyOlapGrid.Styles("DataStyle")
            If style Is Nothing Then
                style = MyOlapGrid.Styles.Add("DataStyle")
                style.Font = New System.Drawing.Font(CType(MyOlapGrid.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
                style.BackColor = System.Drawing.Color.White
                style.ForeColor = System.Drawing.SystemColors.ControlText
                style.TextAlign = TextAlignEnum.RightCenter
                style.Border.Color = System.Drawing.SystemColors.Control
            End If

            ' The four colour styles are reset to fixed values on every call, even when they
            ' already exist, so their look does not depend on PivotStyles or earlier changes.
            styleRank = MyOlapGrid.Styles("DataStyle_SKYBLUE")
            If styleRank Is Nothing Then styleRank = MyOlapGrid.Styles.Add("DataStyle_SKYBLUE")
            styleRank.Font = New System.Drawing.Font(CType(MyOlapGrid.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
            styleRank.BackColor = System.Drawing.Color.SkyBlue
            styleRank.ForeColor = System.Drawing.SystemColors.ControlText
            styleRank.TextAlign = TextAlignEnum.RightCenter
            styleRank.Border.Color = System.Drawing.SystemColors.Control

            styleDown = MyOlapGrid.Styles("DataStyle_RED")
            If styleDown Is Nothing Then styleDown = MyOlapGrid.Styles.Add("DataStyle_RED")
            styleDown.Font = New System.Drawing.Font(CType(MyOlapGrid.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
            styleDown.BackColor = System.Drawing.Color.Red
            styleDown.ForeColor = System.Drawing.SystemColors.ControlText
            styleDown.TextAlign = TextAlignEnum.RightCenter
            styleDown.Border.Color = System.Drawing.SystemColors.Control

            styleUp = MyOlapGrid.Styles("DataStyle_GREEN")
            If styleUp Is Nothing Then styleUp = MyOlapGrid.Styles.Add("DataStyle_GREEN")
            styleUp.Font = New System.Drawing.Font(CType(MyOlapGrid.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
            styleUp.BackColor = System.Drawing.Color.ForestGreen
            styleUp.ForeColor = System.Drawing.SystemColors.ControlText
            styleUp.TextAlign = TextAlignEnum.RightCenter
            styleUp.Border.Color = System.Drawing.SystemColors.Control

            styleP2Y = MyOlapGrid.Styles("DataStyle_LemonChiffon")
            If styleP2Y Is Nothing Then styleP2Y = MyOlapGrid.Styles.Add("DataStyle_LemonChiffon")
            styleP2Y.Font = New System.Drawing.Font(CType(MyOlapGrid.Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
            styleP2Y.BackColor = System.Drawing.Color.LemonChiffon
            styleP2Y.ForeColor = System.Drawing.SystemColors.ControlText
            styleP2Y.TextAlign = TextAlignEnum.RightCenter
            styleP2Y.Border.Color = System.Drawing.SystemColors.Control

            ' One header row plus one row per rank in MinRank..MaxRank inclusive; for example
            ' MinRank 1 and MaxRank 5 give 6 rows, labelled Rank 1 to Rank 5.
            MyOlapGrid.Rows.Count = MyCurrent.MaxRank - MyCurrent.MinRank + 2
            ' One caption column plus one column per time member, with column i showing
            ' RSTimeMembers(i - 1).
            MyOlapGrid.Cols.Count = MyCurrent.RSTimeMembers.Count + 1
            MyOlapGrid.Rows.Fixed = 1
            MyOlapGrid.Cols.Fixed = 1

            MyOlapGrid.Item(0, 0) = "Ranks"
            MyOlapGrid.SetCellStyle(0, 0, styleH)

            ' Column headers take the time member captions in list order, so the colour comparison
            ' below treats neighbouring columns as consecutive periods.
            For n = MyOlapGrid.Cols.Fixed To MyOlapGrid.Cols.Count - 1
                MyOlapGrid.Item(0, n) = MyCurrent.RSTimeMembers(n - 1).Caption
                MyOlapGrid.SetCellStyle(0, n, styleH)
            Next

            j = 0
            ' k starts at MinRank and rises by one per row, so row n is labelled with rank n +
            ' MinRank - 1, the same value the colour test compares against.
            k = MyCurrent.MinRank
            For n = MyOlapGrid.Rows.Fixed To MyOlapGrid.Rows.Count - 1
                ' Rows get a fixed height of the header font's height plus 4 so the coloured bands
                ' are even.
                MyOlapGrid.Rows(n).Height = styleH.Font.Height + 4
                MyOlapGrid.Item(n, 0) = "Rank " & k.ToString
                MyOlapGrid.SetCellStyle(n, 0, styleTo)
                For i = MyOlapGrid.Cols.Fixed To MyOlapGrid.Cols.Count - 1
                    ' Each cell's row rank, n + MinRank - 1, is compared with that column's
                    ' RelativeRank; the equal case marks the member's position in that period.
                    If n + MyCurrent.MinRank - 1 = MyCurrent.RSTimeMembers(i - 1).RelativeRank Then
                        ' The first period has nothing to compare with, so its position is always
                        ' sky blue.
                        If i = 1 Then
                            MyOlapGrid.SetCellStyle(n, i, styleRank)
                        ElseIf MyCurrent.RSTimeMembers(i - 1).RelativeRank > MyCurrent.RSTimeMembers(i - 2).RelativeRank Then
                            MyOlapGrid.SetCellStyle(n, i, styleDown)
                        ElseIf MyCurrent.RSTimeMembers(i - 1).RelativeRank = MyCurrent.RSTimeMembers(i - 2).RelativeRank Then
                            MyOlapGrid.SetCellStyle(n, i, styleRank)
                        Else
                            MyOlapGrid.SetCellStyle(n, i, styleUp)
                        End If
                    ElseIf n + MyCurrent.MinRank - 1 > MyCurrent.RSTimeMembers(i - 1).RelativeRank Then
                        MyOlapGrid.SetCellStyle(n, i, style)
                    Else
                        MyOlapGrid.SetCellStyle(n, i, styleP2Y)
                    End If
                Next
                j += 1
                k += 1
            Next

            ' As in the other layouts, only the fixed "Ranks" header cells and caption cells are
            ' allowed to merge.
            MyOlapGrid.AllowMerging = AllowMergingEnum.FixedOnly
            For n = 0 To MyOlapGrid.Cols.Fixed - 1
                MyOlapGrid.Cols(n).AllowMerging = True
            Next
            For n = 0 To MyOlapGrid.Rows.Fixed - 1
                MyOlapGrid.Rows(n).AllowMerging = True
            Next
            For n = 0 To MyOlapGrid.Cols.Count - 1
                MyOlapGrid.AutoSizeCol(n)
            Next

            ' MyOlapGrid is set to Nothing right after EndUpdate so the catch block does not call
            ' EndUpdate a second time.
            Me.EndUpdate()
            MyOlapGrid = Nothing
        Catch ex As Exception
            If MyOlapGrid IsNot Nothing Then Me.EndUpdate()
        End Try
    End Sub
    ''' <summary>
    ''' Changing the schema rebuilds the named styles through PrepareTableStyles, then hands the
    ''' grid to GridCommon's schema calls; assigning the current value does nothing.
    ''' </summary>
    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            ColorSchema = mvarColorSchema
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            ' Equals on the enum makes a repeated assignment a no-op, so styles are not rebuilt
            ' needlessly.
            If mvarColorSchema.Equals(MyValue) Then Exit Property

            mvarColorSchema = MyValue

            ' Named styles are rebuilt before the GridCommon calls, so those calls see the
            ' restored or default style definitions rather than ones left from the previous
            ' schema.
            PrepareTableStyles()
            GridCommon.SetColorSchema(Me, Me)
            GridCommon.AdjustColorSchema(Me, Me)
        End Set
    End Property

#End Region
End Class
End Namespace
