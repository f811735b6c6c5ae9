' Displays rank-stability figures for one member of an owning control in a read-only FlexGrid. Its
' cell styles are kept as strings in a PivotStyles collection. The constructor fixes the grid's
' look and builds nine named cell styles through PrepareTableStyles, either from defaults that are
' then written back to PivotStyles or by parsing strings already stored there, and leaves the grid
' with no rows or columns. ExecuteQuery later reads the owner's RSData, picks one member and, for
' the RankTrendData grid type, fills one row per time member through InitialiseRankTrendData.
' InitialiseRankDistribution draws a rank-by-period chart from the same named styles.
Imports System.ComponentModel
Imports Cydalio.Common.Constants

Namespace Win.OLAP
    Partial Public Class CurrentMemberGrid
        Inherits C1.Win.C1FlexGrid.C1FlexGrid
        Implements Cydalio.Olap.Data.IPivotStyle,
                    Common.IColorSchema,
                    IRemoveFromOwner,
                    Solutions.IQuery
        ''' <summary>
        ''' Control that hosts the grid, set once in the constructor. ExecuteQuery reads its RSData
        ''' only when the owner's direct base class is RankTrendTable, and both ExecuteQuery and
        ''' Remove return at once when it is Nothing.
        ''' </summary>
        Private mvarOwner As Object
        ''' <summary>
        ''' Grid kind fixed at construction and exposed read-only through Type; ExecuteQuery
        ''' branches on it to choose which layout to draw.
        ''' </summary>
        Private mvarType As Solutions.CurrentMemberGridType
        ''' <summary>
        ''' Created on first read of PivotStyles. It holds each named cell style as the text
        ''' produced by CellStyle.BuildString, keyed by style name, and PrepareTableStyles turns
        ''' that text back into styles with ParseString.
        ''' </summary>
        Private mvarPivotStyles As Cydalio.Olap.Data.PivotStyles
        ''' <summary>
        ''' The constructor assigns this field directly, so the ColorSchema setter and its
        ''' GridCommon calls are not run for the initial Blue value. The setter compares new values
        ''' against this field to skip repeated assignments.
        ''' </summary>
        Private mvarColorSchema As ColorSchemaEnum
        ''' <summary>
        ''' Created on first read of PivotParameters.
        ''' </summary>
        Private mvarPivotParameters As Solutions.PivotParameters
        ''' <summary>
        ''' Runs only the base FlexGrid construction; the public constructor calls it through
        ''' MyClass.New before applying its own settings.
        ''' </summary>
        Protected Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Builds an empty, read-only grid for the given owner and grid type. The font is set
        ''' before PrepareTableStyles runs because every default style built there copies Me.Font.
        ''' </summary>
        Public Sub New(ByVal MyOwner As Object, ByVal MyType As Solutions.CurrentMemberGridType)
            MyClass.New()
            Me.Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
            Me.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
            mvarOwner = MyOwner
            mvarType = MyType
            GridCommon.ClearGrid(Me)
            Me.AllowAddNew = False
            Me.AllowDelete = False
            Me.AllowDrop = True
            Me.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            Me.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            ' Free merging is only the starting mode; both Initialise methods switch to FixedOnly
            ' once their headers are in place.
            Me.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
            Me.AllowEditing = False
            Me.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
            Me.Styles.EmptyArea.BackColor = Color.FromArgb(234, 241, 250)
            ' Clear drops the highlight style's current settings, so only the colours assigned on
            ' the next two lines apply to selected cells.
            Me.Styles.Highlight.Clear()
            ' An alpha of 180 out of 255 makes the selection fill a partly transparent version of
            ' GradientInactiveCaption.
            Me.Styles.Highlight.BackColor = Color.FromArgb(180, SystemColors.GradientInactiveCaption)
            Me.Styles.Highlight.ForeColor = Color.Black
            Me.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Default
            mvarColorSchema = ColorSchemaEnum.Blue
            Me.PrepareTableStyles()
            GridCommon.AdjustColorSchema(Me, Me)
            ' The shape changes are batched between BeginUpdate and EndUpdate. With zero rows,
            ' columns and fixed lines the grid stays blank until a layout method runs.
            Me.BeginUpdate()
            Me.Cols.Count = 0
            Me.Rows.Count = 0
            Me.Rows.Fixed = 0
            Me.Cols.Fixed = 0
            Me.EndUpdate()
        End Sub

        ''' <summary>
        ''' Builds the nine named cell styles that the layout methods use. For each name, a
        ''' non-empty string stored in PivotStyles is parsed into a fresh style. Otherwise a default
        ''' style is built and its BuildString text is written back under the same name that the
        ''' lookup reads.
        ''' </summary>
        Private Sub PrepareTableStyles()
            Dim tmpStyle As Cydalio.Olap.Data.PivotStyle
            Dim tmpCell As C1.Win.C1FlexGrid.CellStyle

            ' Existing styles are removed first so that each Add below creates the style anew,
            ' from either the stored string or the defaults, with nothing carried over from an
            ' earlier call.
            If Not Me.Styles("FixedRowHeaderStyle") Is Nothing Then Me.Styles.Remove("FixedRowHeaderStyle")
            If Not Me.Styles("FixedColumnHeaderStyle") Is Nothing Then Me.Styles.Remove("FixedColumnHeaderStyle")
            If Not Me.Styles("DataStyle") Is Nothing Then Me.Styles.Remove("DataStyle")
            If Not Me.Styles("FixedRowHeaderStyleLine") Is Nothing Then Me.Styles.Remove("FixedRowHeaderStyleLine")
            If Not Me.Styles("FixedColumnHeaderStyleLine") Is Nothing Then Me.Styles.Remove("FixedColumnHeaderStyleLine")
            If Not Me.Styles("DataStyle_SKYBLUE") Is Nothing Then Me.Styles.Remove("DataStyle_SKYBLUE")
            If Not Me.Styles("DataStyle_RED") Is Nothing Then Me.Styles.Remove("DataStyle_RED")
            If Not Me.Styles("DataStyle_GREEN") Is Nothing Then Me.Styles.Remove("DataStyle_GREEN")
            If Not Me.Styles("DataStyle_LemonChiffon") Is Nothing Then Me.Styles.Remove("DataStyle_LemonChiffon")

            tmpStyle = Nothing
            tmpCell = Nothing

            tmpStyle = Me.PivotStyles("FixedRowHeaderStyle")
            ' A missing entry, a Nothing value and an empty string all count as absent and lead to
            ' the defaults. The same three-way test guards every style below.
            If tmpStyle Is Nothing OrElse tmpStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(tmpStyle.Value)) Then
                tmpCell = Me.Styles.Add("FixedRowHeaderStyle")
                tmpCell.Font = New Font(Me.Font, FontStyle.Regular)
                tmpCell.BackColor = SystemColors.ControlLight
                tmpCell.ForeColor = SystemColors.ControlText
                tmpCell.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                tmpCell.WordWrap = True
                tmpCell.Border.Color = Color.DarkGray
                tmpCell.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                tmpCell.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                tmpCell.Border.Width = 1
                ' Writes the default back under the name the lookup above reads, so the stored
                ' text and the built style describe the same look.
                Me.PivotStyles.SetProperty("FixedRowHeaderStyle", GetType(String), tmpCell.BuildString)
            Else
                tmpCell = Me.Styles.Add("FixedRowHeaderStyle")
                ' In this branch the style comes entirely from the saved string, and none of the
                ' defaults above apply.
                tmpCell.ParseString(CStr(tmpStyle.Value))
            End If

            tmpStyle = Me.PivotStyles("FixedRowHeaderStyleLine")
            If tmpStyle Is Nothing OrElse tmpStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(tmpStyle.Value)) Then
                tmpCell = Me.Styles.Add("FixedRowHeaderStyleLine")
                tmpCell.Font = New Font(Me.Font, FontStyle.Regular)
                ' The Line variants differ from the plain headers by a light blue-grey fill and a
                ' blue border. In the column-header case the Line variant also centres the text
                ' where the plain style aligns it left.
                tmpCell.BackColor = Color.FromArgb(234, 239, 247)
                tmpCell.ForeColor = SystemColors.ControlText
                tmpCell.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                tmpCell.WordWrap = True
                tmpCell.Border.Color = Color.FromArgb(152, 186, 230)
                tmpCell.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                tmpCell.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                tmpCell.Border.Width = 1
                Me.PivotStyles.SetProperty("FixedRowHeaderStyleLine", GetType(String), tmpCell.BuildString)
            Else
                tmpCell = Me.Styles.Add("FixedRowHeaderStyleLine")
                tmpCell.ParseString(CStr(tmpStyle.Value))
            End If

            tmpStyle = Me.PivotStyles("FixedColumnHeaderStyle")
            If tmpStyle Is Nothing OrElse tmpStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(tmpStyle.Value)) Then
                tmpCell = Me.Styles.Add("FixedColumnHeaderStyle")
                tmpCell.Font = New Font(Me.Font, FontStyle.Regular)
                tmpCell.BackColor = SystemColors.ControlLight
                tmpCell.ForeColor = SystemColors.ControlText
                tmpCell.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                tmpCell.WordWrap = True
                tmpCell.Border.Color = Color.DarkGray
                tmpCell.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                tmpCell.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                tmpCell.Border.Width = 1
                Me.PivotStyles.SetProperty("FixedColumnHeaderStyle", GetType(String), tmpCell.BuildString)
            Else
                tmpCell = Me.Styles.Add("FixedColumnHeaderStyle")
                tmpCell.ParseString(CStr(tmpStyle.Value))
            End If

            tmpStyle = Me.PivotStyles("FixedColumnHeaderStyleLine")
            If tmpStyle Is Nothing OrElse tmpStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(tmpStyle.Value)) Then
                tmpCell = Me.Styles.Add("FixedColumnHeaderStyleLine")
                tmpCell.Font = New Font(Me.Font, FontStyle.Regular)
                tmpCell.BackColor = Color.FromArgb(234, 239, 247)
                tmpCell.ForeColor = SystemColors.ControlText
                tmpCell.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                tmpCell.WordWrap = True
                tmpCell.Border.Color = Color.FromArgb(152, 186, 230)
                tmpCell.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                tmpCell.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                tmpCell.Border.Width = 1
                Me.PivotStyles.SetProperty("FixedColumnHeaderStyleLine", GetType(String), tmpCell.BuildString)
            Else
                tmpCell = Me.Styles.Add("FixedColumnHeaderStyleLine")
                tmpCell.ParseString(CStr(tmpStyle.Value))
            End If

            ' DataStyle must be built before the four coloured styles below, because each of them
            ' starts by calling MergeWith on it.
            tmpStyle = Me.PivotStyles("DataStyle")
            If tmpStyle Is Nothing OrElse tmpStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(tmpStyle.Value)) Then
                tmpCell = Me.Styles.Add("DataStyle")
                tmpCell.Font = New Font(Me.Font, FontStyle.Regular)
                tmpCell.BackColor = Color.White
                tmpCell.ForeColor = SystemColors.ControlText
                ' Right alignment lines up the numbers in the data cells.
                tmpCell.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                tmpCell.Border.Color = Color.LightGray
                tmpCell.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                tmpCell.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                tmpCell.Border.Width = 1
                Me.PivotStyles.SetProperty("DataStyle", GetType(String), tmpCell.BuildString)
            Else
                tmpCell = Me.Styles.Add("DataStyle")
                tmpCell.ParseString(CStr(tmpStyle.Value))
            End If

            tmpStyle = Me.PivotStyles("DataStyle_SKYBLUE")
            If tmpStyle Is Nothing OrElse tmpStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(tmpStyle.Value)) Then
                tmpCell = Me.Styles.Add("DataStyle_SKYBLUE")
                ' MergeWith first takes on DataStyle's settings. The coloured variant therefore
                ' keeps the data font and right alignment, and changes only the fill, text colour,
                ' border colour and border style.
                tmpCell.MergeWith(Me.Styles("DataStyle"))
                tmpCell.BackColor = Color.SkyBlue
                tmpCell.ForeColor = Color.Black
                tmpCell.Border.Color = Color.DarkGray
                tmpCell.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                Me.PivotStyles.SetProperty("DataStyle_SKYBLUE", GetType(String), tmpCell.BuildString)
            Else
                tmpCell = Me.Styles.Add("DataStyle_SKYBLUE")
                tmpCell.ParseString(CStr(tmpStyle.Value))
            End If

            tmpStyle = Me.PivotStyles("DataStyle_RED")
            If tmpStyle Is Nothing OrElse tmpStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(tmpStyle.Value)) Then
                tmpCell = Me.Styles.Add("DataStyle_RED")
                tmpCell.MergeWith(Me.Styles("DataStyle"))
                tmpCell.BackColor = Color.Red
                tmpCell.ForeColor = Color.Black
                tmpCell.Border.Color = Color.DarkGray
                tmpCell.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                Me.PivotStyles.SetProperty("DataStyle_RED", GetType(String), tmpCell.BuildString)
            Else
                tmpCell = Me.Styles.Add("DataStyle_RED")
                tmpCell.ParseString(CStr(tmpStyle.Value))
            End If

            tmpStyle = Me.PivotStyles("DataStyle_GREEN")
            If tmpStyle Is Nothing OrElse tmpStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(tmpStyle.Value)) Then
                tmpCell = Me.Styles.Add("DataStyle_GREEN")
                tmpCell.MergeWith(Me.Styles("DataStyle"))
                tmpCell.BackColor = Color.ForestGreen
                tmpCell.ForeColor = Color.Black
                tmpCell.Border.Color = Color.DarkGray
                tmpCell.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                Me.PivotStyles.SetProperty("DataStyle_GREEN", GetType(String), tmpCell.BuildString)
            Else
                tmpCell = Me.Styles.Add("DataStyle_GREEN")
                tmpCell.ParseString(CStr(tmpStyle.Value))
            End If

            tmpStyle = Me.PivotStyles("DataStyle_LemonChiffon")
            If tmpStyle Is Nothing OrElse tmpStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(tmpStyle.Value)) Then
                tmpCell = Me.Styles.Add("DataStyle_LemonChiffon")
                tmpCell.MergeWith(Me.Styles("DataStyle"))
                tmpCell.BackColor = Color.LemonChiffon
                tmpCell.ForeColor = Color.Black
                tmpCell.Border.Color = Color.DarkGray
                tmpCell.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                Me.PivotStyles.SetProperty("DataStyle_LemonChiffon", GetType(String), tmpCell.BuildString)
            Else
                tmpCell = Me.Styles.Add("DataStyle_LemonChiffon")
                tmpCell.ParseString(CStr(tmpStyle.Value))
            End If
        End Sub
#Region "  Properties  "
        ''' <summary>
        ''' Lazily created, so callers, including PrepareTableStyles during construction, always
        ''' receive a collection to read and write.
        ''' </summary>
        <Browsable(False)> _
        Public ReadOnly Property PivotStyles() As Cydalio.Olap.Data.PivotStyles Implements Cydalio.Olap.Data.IPivotStyle.PivotStyles
            Get
                If mvarPivotStyles Is Nothing Then mvarPivotStyles = New Cydalio.Olap.Data.PivotStyles
                Return mvarPivotStyles
            End Get
        End Property
        ''' <summary>
        ''' Assigning the current value returns at once. A new value is stored first, and then
        ''' GridCommon.SetColorSchema and GridCommon.AdjustColorSchema run in that order, each
        ''' receiving this grid twice.
        ''' </summary>
        <Browsable(False)> _
        Public Property ColorSchema() As ColorSchemaEnum Implements Common.IColorSchema.ColorSchema
            Get
                Return mvarColorSchema
            End Get
            Set(ByVal MyValue As ColorSchemaEnum)
                If mvarColorSchema.Equals(MyValue) Then Return

                mvarColorSchema = MyValue
                GridCommon.SetColorSchema(Me, Me)
                GridCommon.AdjustColorSchema(Me, Me)
            End Set
        End Property
        ''' <summary>
        ''' Grid kind passed to the constructor; it cannot be changed afterwards.
        ''' </summary>
        Public ReadOnly Property Type() As Solutions.CurrentMemberGridType
            Get
                Return mvarType
            End Get
        End Property
        Public Sub CancelQuery() Implements Solutions.IQuery.CancelQuery

        End Sub
        ''' <summary>
        ''' Auto-implemented; the grid only stores the value.
        ''' </summary>
        <Browsable(False)> _
        Public Property CanFireEvents() As Boolean Implements Solutions.IQuery.CanFireEvents
        Public Sub ChangeDataSource(ByVal MyDataSource As Solutions.DataSource) Implements Solutions.IQuery.ChangeDataSource

        End Sub
        Public Function ChangeValue(ByRef MyPivotParameter As Solutions.PivotParameter) As Boolean Implements Solutions.IQuery.ChangeValue

        End Function
        ''' <summary>
        ''' Always an empty string.
        ''' </summary>
        <Browsable(False)> _
        Public ReadOnly Property CommandText() As String Implements Solutions.IQuery.CommandText
            Get
                Return String.Empty
            End Get
        End Property
        Public Sub ExecuteParameters() Implements Solutions.IQuery.ExecuteParameters

        End Sub
        ''' <summary>
        ''' Fills the grid from the owner's rank-stability data. Only an owner whose direct base
        ''' class is RankTrendTable leads to any drawing. Owners derived directly from PivotTable or
        ''' SegmentationControl, and any other owner, leave the grid unchanged.
        ''' </summary>
        Public Sub ExecuteQuery() Implements Solutions.IQuery.ExecuteQuery
            If mvarOwner Is Nothing Then Return
            ' Holds the member to display; it stays Nothing until the loop or the fallback below
            ' sets it.
            Dim tmpObject As BIAnalysis.RankStability.IRSMember = Nothing
            ' Any exception, including a failed cast of RSMembers to List, is caught here. The
            ' grid is then cleared and the error is written to the trace log.
            Try
                ' BaseType looks exactly one level up. A class that derives from a subclass of
                ' these types, or an object whose own type is one of them, therefore matches none
                ' of the branches.
                If mvarOwner.GetType.BaseType Is GetType(PivotTable) Then
                    'Do nothing
                ElseIf mvarOwner.GetType.BaseType Is GetType(Cydalio.BIAnalysis.Segmentation.SegmentationControl) Then
                    'Do nothing
                ElseIf mvarOwner.GetType.BaseType Is GetType(RankTrendTable) Then
                    Dim tmpOwner As RankTrendTable = CType(mvarOwner, RankTrendTable)
                    ' Each missing piece of RSData ends the call without a change, leaving the
                    ' grid's previous contents in place.
                    If tmpOwner.RSData Is Nothing Then Return
                    If tmpOwner.RSData.Measure Is Nothing Then Return
                    If tmpOwner.RSData.RSMembers Is Nothing Then Return
                    ' The loop does not stop at the first match, so when several members are
                    ' flagged Current the last one in list order wins. For members A (not
                    ' current), B (current) and C (current), C is shown.
                    For Each myItem As BIAnalysis.RankStability.IRSMember In CType(tmpOwner.RSData.RSMembers, List(Of BIAnalysis.RankStability.IRSMember))
                        If myItem.Current Then
                            tmpObject = myItem
                        End If
                    Next
                    ' With no Current member, the first member is used. An empty list makes index
                    ' 0 throw, and the Catch below then clears the grid.
                    If tmpObject Is Nothing Then tmpObject = CType(tmpOwner.RSData.RSMembers, List(Of BIAnalysis.RankStability.IRSMember))(0)
                    If Not tmpObject Is Nothing Then
                        ' Only the RankTrendData type leads to a layout call here.
                        Select Case Me.Type
                            Case Solutions.CurrentMemberGridType.RankTrendData
                                Call Me.InitialiseRankTrendData(tmpObject, tmpOwner.RSData.Measure)

                            Case Solutions.CurrentMemberGridType.RankDistribution

                            Case Else

                        End Select
                    End If
                End If
            Catch ex As Exception
                GridCommon.ClearGrid(Me)
                System.Diagnostics.Trace.TraceError(ex.ToString())
            End Try
        End Sub
        <Browsable(False)> _
        Public ReadOnly Property IsExecuting() As Boolean Implements Solutions.IQuery.IsExecuting
            Get
            End Get
        End Property
        ''' <summary>
        ''' Lazily created, so a collection is always returned.
        ''' </summary>
        <Browsable(False)> _
        Public ReadOnly Property PivotParameters() As Solutions.PivotParameters Implements Solutions.IQuery.PivotParameters
            Get
                If mvarPivotParameters Is Nothing Then mvarPivotParameters = New Solutions.PivotParameters
                Return mvarPivotParameters
            End Get
        End Property
        ''' <summary>
        ''' Always Nothing.
        ''' </summary>
        <Browsable(False)> _
        Public ReadOnly Property QueryDataSource() As Solutions.DataSource Implements Solutions.IQuery.QueryDataSource
            Get
                Return Nothing
            End Get
        End Property
        <Browsable(False)> _
        Public ReadOnly Property QueryType() As Solutions.QueryTypeEnum Implements Solutions.IQuery.QueryType
            Get
            End Get
        End Property
        <Browsable(False)> _
        Public Property QueryUsageMode() As Solutions.QueryUsageMode Implements Solutions.IQuery.QueryUsageMode
        Public Sub RefreshQuery() Implements Solutions.IQuery.RefreshQuery

        End Sub
        Public Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True) Implements Solutions.IQuery.SaveQuery

        End Sub
        ''' <summary>
        ''' Lays out one header column and two header rows above one data row per time member of the
        ''' chosen member. Column 0 shows the period caption. Columns 1 to 4 show RelativeRank,
        ''' RankData, ActualValue and TrendData under the titles Relative Rank, Rank Trend, Actual
        ''' Values and Trend Values.
        ''' </summary>
        Private Sub InitialiseRankTrendData(ByRef MyCurrent As BIAnalysis.RankStability.IRSMember, ByRef MyMeasure As Connectors.Olap.Measure)

            Dim i, j As Integer
            Dim njCounter As Integer
            Dim tmpStyle, tmpHeaderStyle, tmpFixedStyle As C1.Win.C1FlexGrid.CellStyle
            ' The grid is cleared before the guards, so a Nothing member, or one with no time
            ' members, leaves an empty grid. Both exits come before BeginUpdate, so no update
            ' batch is left open.
            GridCommon.ClearGrid(Me)
            If MyCurrent Is Nothing Then Exit Sub
            ' RSTimeMembers is cast to List each time it is read, and a collection of another type
            ' makes the cast throw. When called from ExecuteQuery, that exception reaches
            ' ExecuteQuery's Catch, which clears the grid.
            If CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember)).Count <= 0 Then Exit Sub
            Me.BeginUpdate()

            Try
                ' These styles normally exist from PrepareTableStyles, so the fallbacks below run
                ' only when a style is missing at this point. They set fewer properties than the
                ' constructor's defaults: no word wrap, and only the data style gets a border
                ' colour.
                tmpHeaderStyle = CType(Me.Styles("FixedRowHeaderStyle"), C1.Win.C1FlexGrid.CellStyle)
                tmpFixedStyle = CType(Me.Styles("FixedColumnHeaderStyle"), C1.Win.C1FlexGrid.CellStyle)
                tmpStyle = CType(Me.Styles("DataStyle"), C1.Win.C1FlexGrid.CellStyle)
                If tmpHeaderStyle Is Nothing Then
                    tmpHeaderStyle = Me.Styles.Add("FixedRowHeaderStyle")
                    tmpHeaderStyle.Font = New Font(Me.Font, FontStyle.Regular)
                    tmpHeaderStyle.BackColor = SystemColors.ControlLight
                    tmpHeaderStyle.ForeColor = SystemColors.ControlText
                    tmpHeaderStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                End If
                If tmpFixedStyle Is Nothing Then
                    tmpFixedStyle = Me.Styles.Add("FixedColumnHeaderStyle")
                    tmpFixedStyle.Font = New Font(Me.Font, FontStyle.Regular)
                    tmpFixedStyle.BackColor = SystemColors.ControlLight
                    tmpFixedStyle.ForeColor = SystemColors.ControlText
                    tmpFixedStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                End If
                If tmpStyle Is Nothing Then
                    tmpStyle = Me.Styles.Add("DataStyle")
                    tmpStyle.Font = New Font(Me.Font, FontStyle.Regular)
                    tmpStyle.BackColor = Color.White
                    tmpStyle.ForeColor = SystemColors.ControlText
                    tmpStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    tmpStyle.Border.Color = SystemColors.Control
                End If

                ' The two extra rows hold the measure caption and the column titles. For three
                ' time members the grid has 5 rows, and rows 2, 3 and 4 show time members 0, 1 and
                ' 2.
                Me.Rows.Count = CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember)).Count + 2
                Me.Cols.Count = 5
                Me.Rows.Fixed = 2
                Me.Cols.Fixed = 1

                ' Writing Members into both header rows of column 0 lets the merge settings below
                ' join them into one tall cell.
                For i = 0 To 1
                    Me.Item(i, 0) = "Members"
                    Me.SetCellStyle(i, 0, tmpHeaderStyle)
                Next

                ' The measure caption is repeated across row 0 so that the equal adjacent fixed
                ' cells merge into one span over columns 1 to 4. Row 1 names each column, chosen
                ' by i - 1 so that column 1 maps to case 0.
                For i = Me.Cols.Fixed To Me.Cols.Count - 1
                    Me.Item(0, i) = MyMeasure.Caption
                    Me.SetCellStyle(0, i, tmpHeaderStyle)
                    Select Case i - 1
                        Case 0
                            Me.Item(1, i) = "Relative Rank"
                            Me.SetCellStyle(1, i, tmpHeaderStyle)
                        Case 1
                            Me.Item(1, i) = "Rank Trend"
                            Me.SetCellStyle(1, i, tmpHeaderStyle)
                        Case 2
                            Me.Item(1, i) = "Actual Values"
                            Me.SetCellStyle(1, i, tmpHeaderStyle)
                        Case 3
                            Me.Item(1, i) = "Trend Values"
                            Me.SetCellStyle(1, i, tmpHeaderStyle)
                    End Select
                Next

                ' njCounter walks the time-member list in step with the data rows, so row i shows
                ' time member i - 2.
                njCounter = 0
                For i = Me.Rows.Fixed To Me.Rows.Count - 1
                    For j = 0 To Me.Cols.Count - 1
                        Select Case j
                            Case 0
                                Me.Item(i, j) = CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember))(njCounter).Caption
                                Me.SetCellStyle(i, j, tmpFixedStyle)
                            Case 1
                                ' The FormatNumber arguments are digit count, leading zero
                                ' included, no parentheses for negatives and digits grouped. Ranks
                                ' get 0 decimals while actual and trend values get 4, so 1234.5
                                ' appears as 1,234.5000 with the current culture's separators.
                                Me.Item(i, j) = FormatNumber(CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember))(njCounter).RelativeRank, 0, TriState.True, TriState.False, TriState.True)
                                Me.SetCellStyle(i, j, tmpStyle)
                            Case 2
                                Me.Item(i, j) = FormatNumber(CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember))(njCounter).RankData, 0, TriState.True, TriState.False, TriState.True)
                                Me.SetCellStyle(i, j, tmpStyle)
                            Case 3
                                Me.Item(i, j) = FormatNumber(CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember))(njCounter).ActualValue, 4, TriState.True, TriState.False, TriState.True)
                                Me.SetCellStyle(i, j, tmpStyle)
                            Case 4
                                Me.Item(i, j) = FormatNumber(CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember))(njCounter).TrendData, 4, TriState.True, TriState.False, TriState.True)
                                Me.SetCellStyle(i, j, tmpStyle)
                        End Select
                    Next
                    njCounter += 1
                Next

                ' FixedOnly, together with AllowMerging set on each fixed row and column, limits
                ' merging to the header area, where neighbouring cells with equal text join. Data
                ' cells never merge.
                Me.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
                For i = 0 To Me.Cols.Fixed - 1
                    Me.Cols(i).AllowMerging = True
                Next
                For i = 0 To Me.Rows.Fixed - 1
                    Me.Rows(i).AllowMerging = True
                Next
                ' Columns are sized after all text is written, so the widths fit the final
                ' captions and numbers.
                For i = 0 To Me.Cols.Count - 1
                    Me.AutoSizeCol(i)
                Next

            Catch ex As Exception

            End Try
            ' EndUpdate sits after the Try, so it runs whether or not the fill finished and
            ' matches the BeginUpdate above.
            Me.EndUpdate()
        End Sub
        ''' <summary>
        ''' Draws a rank-by-period chart with one row per rank from MinRank to MaxRank and one
        ''' column per time member. The colour of a cell, not its text, marks where the member
        ''' ranked; only the fixed row and column carry text.
        ''' </summary>
        Private Sub InitialiseRankDistribution(ByRef MyCurrent As BIAnalysis.RankStability.IRSMember, ByRef MyMeasure As Connectors.Olap.Measure)
            Dim i, j, njLevel As Integer
            Dim tmpHeaderStyle, tmpFixedStyle, tmpDataStyle As C1.Win.C1FlexGrid.CellStyle
            Dim tmpSkyBlueStyle, tmpRedStyle, tmpGreenStyle, tmpLemonStyle As C1.Win.C1FlexGrid.CellStyle
            Dim njRank As Integer
            GridCommon.ClearGrid(Me)
            If MyCurrent Is Nothing Then Exit Sub
            ' Uses the same guards as InitialiseRankTrendData: the grid is cleared first, and both
            ' exits come before BeginUpdate.
            If CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember)).Count <= 0 Then Exit Sub
            Me.BeginUpdate()

            Try
                ' If any of these styles is missing, the fallbacks below build it from scratch
                ' rather than merging from DataStyle. They use ControlText as the text colour and
                ' SystemColors.Control as the border colour.
                tmpHeaderStyle = CType(Me.Styles("FixedRowHeaderStyle"), C1.Win.C1FlexGrid.CellStyle)
                tmpFixedStyle = CType(Me.Styles("FixedColumnHeaderStyle"), C1.Win.C1FlexGrid.CellStyle)
                tmpDataStyle = CType(Me.Styles("DataStyle"), C1.Win.C1FlexGrid.CellStyle)
                tmpSkyBlueStyle = CType(Me.Styles("DataStyle_SKYBLUE"), C1.Win.C1FlexGrid.CellStyle)
                tmpRedStyle = CType(Me.Styles("DataStyle_RED"), C1.Win.C1FlexGrid.CellStyle)
                tmpGreenStyle = CType(Me.Styles("DataStyle_GREEN"), C1.Win.C1FlexGrid.CellStyle)
                tmpLemonStyle = CType(Me.Styles("DataStyle_LemonChiffon"), C1.Win.C1FlexGrid.CellStyle)
                If tmpHeaderStyle Is Nothing Then
                    tmpHeaderStyle = Me.Styles.Add("FixedRowHeaderStyle")
                    tmpHeaderStyle.Font = New Font(Me.Font, FontStyle.Regular)
                    tmpHeaderStyle.BackColor = SystemColors.ControlLight
                    tmpHeaderStyle.ForeColor = SystemColors.ControlText
                    tmpHeaderStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                End If
                If tmpFixedStyle Is Nothing Then
                    tmpFixedStyle = Me.Styles.Add("FixedColumnHeaderStyle")
                    tmpFixedStyle.Font = New Font(Me.Font, FontStyle.Regular)
                    tmpFixedStyle.BackColor = SystemColors.ControlLight
                    tmpFixedStyle.ForeColor = SystemColors.ControlText
                    tmpFixedStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                End If
                If tmpDataStyle Is Nothing Then
                    tmpDataStyle = Me.Styles.Add("DataStyle")
                    tmpDataStyle.Font = New Font(Me.Font, FontStyle.Regular)
                    tmpDataStyle.BackColor = Color.White
                    tmpDataStyle.ForeColor = SystemColors.ControlText
                    tmpDataStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    tmpDataStyle.Border.Color = SystemColors.Control
                End If
                If tmpSkyBlueStyle Is Nothing Then
                    tmpSkyBlueStyle = Me.Styles.Add("DataStyle_SKYBLUE")
                    tmpSkyBlueStyle.Font = New Font(Me.Font, FontStyle.Regular)
                    tmpSkyBlueStyle.BackColor = Color.SkyBlue
                    tmpSkyBlueStyle.ForeColor = SystemColors.ControlText
                    tmpSkyBlueStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    tmpSkyBlueStyle.Border.Color = SystemColors.Control
                End If
                If tmpRedStyle Is Nothing Then
                    tmpRedStyle = Me.Styles.Add("DataStyle_RED")
                    tmpRedStyle.Font = New Font(Me.Font, FontStyle.Regular)
                    tmpRedStyle.BackColor = Color.Red
                    tmpRedStyle.ForeColor = SystemColors.ControlText
                    tmpRedStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    tmpRedStyle.Border.Color = SystemColors.Control
                End If
                If tmpGreenStyle Is Nothing Then
                    tmpGreenStyle = Me.Styles.Add("DataStyle_GREEN")
                    tmpGreenStyle.Font = New Font(Me.Font, FontStyle.Regular)
                    tmpGreenStyle.BackColor = Color.ForestGreen
                    tmpGreenStyle.ForeColor = SystemColors.ControlText
                    tmpGreenStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    tmpGreenStyle.Border.Color = SystemColors.Control
                End If
                If tmpLemonStyle Is Nothing Then
                    tmpLemonStyle = Me.Styles.Add("DataStyle_LemonChiffon")
                    tmpLemonStyle.Font = New Font(Me.Font, FontStyle.Regular)
                    tmpLemonStyle.BackColor = Color.LemonChiffon
                    tmpLemonStyle.ForeColor = SystemColors.ControlText
                    tmpLemonStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    tmpLemonStyle.Border.Color = SystemColors.Control
                End If

                ' The count is MaxRank - MinRank + 1 rank rows plus one header row; for MinRank 1
                ' and MaxRank 3 that is 4 rows.
                Me.Rows.Count = MyCurrent.MaxRank - MyCurrent.MinRank + 2
                ' One column per time member plus the fixed label column.
                Me.Cols.Count = CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember)).Count + 1
                Me.Rows.Fixed = 1
                Me.Cols.Fixed = 1
                Me.Item(0, 0) = "Ranks"
                Me.SetCellStyle(0, 0, tmpHeaderStyle)

                For i = Me.Cols.Fixed To Me.Cols.Count - 1
                    ' Column i shows time member i - 1, the same offset the colouring loop below
                    ' uses.
                    Me.Item(0, i) = CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember))(i - 1).Caption
                    Me.SetCellStyle(0, i, tmpHeaderStyle)
                Next

                njLevel = 0
                njRank = MyCurrent.MinRank
                ' Example: with MinRank 1, MaxRank 3 and ranks 2, 3 and 1 over three periods,
                ' reading ranks 1 to 3 downward, column 1 is lemon, sky blue, white. Column 2 is
                ' lemon, lemon, red. Column 3 is green, white, white.
                For i = Me.Rows.Fixed To Me.Rows.Count - 1
                    ' The row height follows the header font height plus 4 pixels, giving every
                    ' rank row the same height.
                    Me.Rows(i).Height = tmpHeaderStyle.Font.Height + 4
                    ' njRank starts at MinRank and rises by one per row, so row i is labelled with
                    ' rank MinRank + i - 1, the same value the comparison below computes.
                    Me.Item(i, 0) = "Rank " & njRank.ToString
                    Me.SetCellStyle(i, 0, tmpFixedStyle)
                    For j = Me.Cols.Fixed To Me.Cols.Count - 1
                        ' The row's rank is compared with the period's RelativeRank. At the
                        ' matching cell, a later period is red when the rank number rose against
                        ' the previous period, sky blue when unchanged and green when it fell.
                        ' Rows with a larger rank number than the match get the white DataStyle,
                        ' and rows with a smaller one get lemon.
                        If i + MyCurrent.MinRank - 1 = CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember))(j - 1).RelativeRank Then
                            ' The first column is tested first because it has no previous period;
                            ' the lookup at j - 2 would be out of range there.
                            If j = 1 Then
                                Me.SetCellStyle(i, j, tmpSkyBlueStyle)
                            ElseIf CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember))(j - 1).RelativeRank > CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember))(j - 2).RelativeRank Then
                                Me.SetCellStyle(i, j, tmpRedStyle)
                            ElseIf CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember))(j - 1).RelativeRank = CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember))(j - 2).RelativeRank Then
                                Me.SetCellStyle(i, j, tmpSkyBlueStyle)
                            Else
                                Me.SetCellStyle(i, j, tmpGreenStyle)
                            End If
                        ElseIf i + MyCurrent.MinRank - 1 > CType(MyCurrent.RSTimeMembers, List(Of BIAnalysis.RankStability.IRSTimeMember))(j - 1).RelativeRank Then
                            Me.SetCellStyle(i, j, tmpDataStyle)
                        Else
                            Me.SetCellStyle(i, j, tmpLemonStyle)
                        End If
                    Next
                    njLevel += 1
                    njRank += 1
                Next

                ' Only row 0 and column 0 are fixed, so merging can only join equal neighbouring
                ' labels, such as period captions that repeat side by side.
                Me.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
                For i = 0 To Me.Cols.Fixed - 1
                    Me.Cols(i).AllowMerging = True
                Next
                For i = 0 To Me.Rows.Fixed - 1
                    Me.Rows(i).AllowMerging = True
                Next
                For i = 0 To Me.Cols.Count - 1
                    Me.AutoSizeCol(i)
                Next

            Catch ex As Exception
            End Try
            ' Runs after the Try whether or not the layout finished, closing the BeginUpdate
            ' above.
            Me.EndUpdate()
        End Sub

        ''' <summary>
        ''' Returns at once when there is no owner. Otherwise Select Case True runs the first Case
        ''' whose expression is True, classifying the owner by its own type or by its direct base
        ''' type.
        ''' </summary>
        Public Sub Remove() Implements IRemoveFromOwner.Remove
            If mvarOwner Is Nothing Then Exit Sub
            Dim tmpBoolean As Boolean = True
            Select Case tmpBoolean
                Case mvarOwner.GetType.BaseType Is GetType(PivotTable) OrElse mvarOwner.GetType.BaseType Is GetType(PivotTable)
                Case mvarOwner.GetType.BaseType Is GetType(Cydalio.BIAnalysis.Segmentation.SegmentationControl) OrElse mvarOwner.GetType Is GetType(Cydalio.BIAnalysis.Segmentation.SegmentationControl)
                Case mvarOwner.GetType.BaseType Is GetType(RankTrendTable) OrElse mvarOwner.GetType Is GetType(RankTrendTable)
            End Select
        End Sub
#End Region

    End Class
End Namespace
