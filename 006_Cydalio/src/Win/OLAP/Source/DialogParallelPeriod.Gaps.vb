Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Namespace Win.OLAP.Source
    ''' <summary>
    ''' Members the dialog's callers and pieces need that no piece declares, written over the
    ''' controls its InitializeComponent creates: the member (txtMember), the grid of parallel
    ''' periods in HostFlexGrid1 (No., Level, Lag, Option, Aggregate Name), the Add/Remove/Clear all
    ''' buttons and the aggregate name (txtAggregateName). The periods are read into the model
    ''' CVParallelPeriods holds: one CVParallelPeriod per row (member or range member, level, lag,
    ''' PP_Single or PP_Aggregate; an aggregate row's name is the period's Name), and the aggregate
    ''' name as its DefaultAggregateName.
    ''' </summary>
    Partial Public Class DialogParallelPeriod

        ''' <summary>Opens the dialog on a time member, with the parallel periods it holds.</summary>
        Public Sub New(ByRef MyMember As CVTimeMember, ByVal myColorSchema As ColorSchemaEnum)
            MyBase.New()
            InitializeComponent()
            mvarMember = MyMember.Member
            mvarRangeMember = Nothing
            mvarLevel = MyMember.Level
            txtMember.Text = MyMember.UniqueName
            txtAggregateName.Text = MyMember.DefaultAggregateName
            mvarIsPTDDefined = MyMember.CVPeriodsToDates IsNot Nothing AndAlso MyMember.CVPeriodsToDates.Count > 0
            If mvarIsPTDDefined Then mvarPTDLevel = MyMember.CVPeriodsToDates(0).Level
            If MyMember.DefaultAction = ParallelPeriodOption.PP_Aggregate Then
                mvarDefaultAction = ParallelPeriodOption.PP_Aggregate
            End If
            Me.ColorSchema = myColorSchema
            InitialiseControls(MyMember.CVParallelPeriods, "")
        End Sub

        ''' <summary>Opens the dialog on a range member, with the parallel periods it holds.</summary>
        Public Sub New(ByRef MyRangeMember As CVRangeMember, ByVal myColorSchema As ColorSchemaEnum)
            MyBase.New()
            InitializeComponent()
            mvarMember = Nothing
            mvarRangeMember = MyRangeMember
            mvarLevel = MyRangeMember.Level
            txtMember.Text = MyRangeMember.UniqueName
            txtAggregateName.Text = MyRangeMember.DefaultAggregateName
            mvarIsPTDDefined = MyRangeMember.CVPeriodsToDates IsNot Nothing AndAlso MyRangeMember.CVPeriodsToDates.Count > 0
            If mvarIsPTDDefined Then mvarPTDLevel = MyRangeMember.CVPeriodsToDates(0).Level
            If MyRangeMember.DefaultAction = ParallelPeriodOption.PP_Aggregate Then
                mvarDefaultAction = ParallelPeriodOption.PP_Aggregate
            End If
            Me.ColorSchema = myColorSchema
            InitialiseControls(MyRangeMember.CVParallelPeriods, "")
        End Sub

        Private ReadOnly Property Grid() As C1FlexGrid
            Get
                Return HostFlexGrid1.C1FlexGrid
            End Get
        End Property

        ''' <summary>
        ''' Lays out the grid (a header row and a number column; the level, lag and option columns
        ''' pick from lists) and puts in one row per given parallel period. MyLevelNames lists the
        ''' levels offered, separated by "|"; when empty the levels of the member's hierarchy are
        ''' offered.
        ''' </summary>
        Private Sub InitialiseControls(Optional ByRef MyCPParallelPeriods As CVParallelPeriods = Nothing,
                                       Optional ByRef MyLevelNames As String = "")
            mvarLevelNames = MyLevelNames
            If String.IsNullOrEmpty(mvarLevelNames) AndAlso mvarLevel IsNot Nothing AndAlso mvarLevel.Hierarchy IsNot Nothing AndAlso mvarLevel.Hierarchy.Levels IsNot Nothing Then
                mvarLevelNames = String.Join("|", mvarLevel.Hierarchy.Levels.Cast(Of Level)().Select(Function(l) l.Name))
            End If
            mvarNumbers = String.Join("|", Enumerable.Range(1, 100))
            mvarOptions = If(mvarDefaultAction = ParallelPeriodOption.PP_Aggregate, "Aggregate", "Single|Aggregate")

            With Grid
                .Rows.Count = 1
                .Cols.Count = 5
                .Rows.Fixed = 1
                .Cols.Fixed = 1
                .Cols(COLUMN_NUMBER).Width = 30
                .Cols(COLUMN_LEVEL).Width = 150
                .Cols(COLUMN_LAG).Width = 45
                .Cols(COLUMN_OPTION).Width = 100
                .Cols(COLUMN_NAME).Width = 200
                .SetData(0, COLUMN_NUMBER, "No.")
                .SetData(0, COLUMN_LEVEL, "Level")
                .SetData(0, COLUMN_LAG, "Lag")
                .SetData(0, COLUMN_OPTION, "Option")
                .SetData(0, COLUMN_NAME, "Aggregate Name")
                .Cols(COLUMN_LEVEL).ComboList = mvarLevelNames
                .Cols(COLUMN_LAG).ComboList = mvarNumbers
                .Cols(COLUMN_OPTION).ComboList = mvarOptions
            End With

            If MyCPParallelPeriods IsNot Nothing Then
                For Each MyPeriod As CVParallelPeriod In MyCPParallelPeriods
                    Dim MyRow As Integer = AddRow()
                    Grid.SetData(MyRow, COLUMN_LEVEL, If(MyPeriod.Level Is Nothing, VALUE_UNDEFINED, MyPeriod.Level.Name))
                    Grid.SetData(MyRow, COLUMN_LAG, MyPeriod.Lag.ToString())
                    If MyPeriod.ParallelPeriodOption = ParallelPeriodOption.PP_Aggregate Then
                        Grid.SetData(MyRow, COLUMN_OPTION, "Aggregate")
                        Grid.SetData(MyRow, COLUMN_NAME, MyPeriod.Name)
                    End If
                Next
            End If

            RemoveHandler Grid.CellChanged, AddressOf OnGridCellChanged
            AddHandler Grid.CellChanged, AddressOf OnGridCellChanged
            UpdateFilters()
            CheckValues()
        End Sub

        ''' <summary>
        ''' Appends a row for the member's level, lag 1 and the default option (an aggregate row is
        ''' named after its level, member and lag) and returns its index.
        ''' </summary>
        Private Function AddRow() As Integer
            Dim MyRow As Integer
            With Grid
                .Rows.Count = .Rows.Count + 1
                MyRow = .Rows.Count - 1
                .SetData(MyRow, COLUMN_NUMBER, MyRow.ToString())
                .SetData(MyRow, COLUMN_LEVEL, If(mvarLevel Is Nothing, VALUE_UNDEFINED, mvarLevel.Name))
                .SetData(MyRow, COLUMN_LAG, "1")
                If mvarDefaultAction = ParallelPeriodOption.PP_Aggregate Then
                    .SetData(MyRow, COLUMN_OPTION, "Aggregate")
                    .SetData(MyRow, COLUMN_NAME, AggregateRowName(MyRow))
                Else
                    .SetData(MyRow, COLUMN_OPTION, "Single")
                    .SetData(MyRow, COLUMN_NAME, VALUE_NOT_APPLICABLE)
                End If
            End With
            Return MyRow
        End Function

        ''' <summary>"PP_" with the row's level, the member (or the range's ends) and the lag.</summary>
        Private Function AggregateRowName(ByVal MyRow As Integer) As String
            Dim MyMemberName As String = String.Empty
            If mvarMember IsNot Nothing Then MyMemberName = mvarMember.Name
            If mvarRangeMember IsNot Nothing Then MyMemberName = mvarRangeMember.StartMember.Name & "_" & mvarRangeMember.EndMember.Name
            Return "PP_" & CStr(Grid.GetData(MyRow, COLUMN_LEVEL)) & "_" & MyMemberName & "_" & CStr(Grid.GetData(MyRow, COLUMN_LAG))
        End Function

        Private Sub OnAddRowClick(ByVal MySender As Object, ByVal e As EventArgs) Handles LabelAddFilter.Click
            Grid.Row = AddRow()
            UpdateFilters()
            UpdateOKButton()
        End Sub

        Private Sub OnGridCellChanged(ByVal MySender As Object, ByVal e As RowColEventArgs)
            If e.Row < Grid.Rows.Fixed Then Exit Sub
            If e.Col = COLUMN_OPTION OrElse e.Col = COLUMN_LEVEL OrElse e.Col = COLUMN_LAG Then
                If CStr(Grid.GetData(e.Row, COLUMN_OPTION)) = "Aggregate" Then
                    Grid.SetData(e.Row, COLUMN_NAME, AggregateRowName(e.Row))
                Else
                    Grid.SetData(e.Row, COLUMN_NAME, VALUE_NOT_APPLICABLE)
                End If
            End If
            UpdateOKButton()
        End Sub

        ''' <summary>
        ''' Numbers the rows and sets the buttons: Add while fewer than MAX_FILTER_CONDITIONS rows,
        ''' Remove and Clear all while there is a row.
        ''' </summary>
        Private Sub UpdateFilters()
            Dim MyCount As Integer = Grid.Rows.Count - Grid.Rows.Fixed
            For MyRow As Integer = Grid.Rows.Fixed To Grid.Rows.Count - 1
                Grid.SetData(MyRow, COLUMN_NUMBER, MyRow.ToString())
            Next
            LabelAddFilter.Enabled = MyCount < MAX_FILTER_CONDITIONS
            LabelRemoveFilter.Enabled = MyCount > 0
            LabelClearAllFilters.Enabled = MyCount > 0
        End Sub

        Private Sub UpdateOKButton()
            CheckValues()
        End Sub

        ''' <summary>
        ''' Accept is enabled when there is a row and every row names its level, lag and option, and
        ''' an aggregate row its name.
        ''' </summary>
        Private Sub CheckValues()
            Dim MyValid As Boolean = Grid.Rows.Count > Grid.Rows.Fixed
            For MyRow As Integer = Grid.Rows.Fixed To Grid.Rows.Count - 1
                MyValid = MyValid AndAlso FindLevel(CStr(Grid.GetData(MyRow, COLUMN_LEVEL))) IsNot Nothing
                MyValid = MyValid AndAlso IsNumeric(Grid.GetData(MyRow, COLUMN_LAG))
                MyValid = MyValid AndAlso Not String.IsNullOrEmpty(CStr(Grid.GetData(MyRow, COLUMN_OPTION)))
                If CStr(Grid.GetData(MyRow, COLUMN_OPTION)) = "Aggregate" Then
                    MyValid = MyValid AndAlso Not String.IsNullOrEmpty(CStr(Grid.GetData(MyRow, COLUMN_NAME)))
                End If
            Next
            ButtonOK.Enabled = MyValid
        End Sub

        ''' <summary>The level of the member's hierarchy with this name, Nothing when there is none.</summary>
        Private Function FindLevel(ByVal MyName As String) As Level
            If String.IsNullOrEmpty(MyName) OrElse mvarLevel Is Nothing OrElse mvarLevel.Hierarchy Is Nothing OrElse mvarLevel.Hierarchy.Levels Is Nothing Then Return Nothing
            Return mvarLevel.Hierarchy.Levels.Cast(Of Level)().FirstOrDefault(Function(l) l.Name = MyName)
        End Function

        ''' <summary>
        ''' Reads the grid into CVParallelPeriods: one period per row of the member (or range
        ''' member), its level and lag, PP_Aggregate with the row's name for an aggregate row; the
        ''' aggregate name box gives the periods' DefaultAggregateName.
        ''' </summary>
        Private Sub SaveParallelPeriod()
            mvarCPParallelPeriods = New CVParallelPeriods()
            For MyRow As Integer = Grid.Rows.Fixed To Grid.Rows.Count - 1
                Dim MyLevel As Level = FindLevel(CStr(Grid.GetData(MyRow, COLUMN_LEVEL)))
                If MyLevel Is Nothing OrElse Not IsNumeric(Grid.GetData(MyRow, COLUMN_LAG)) Then Continue For
                Dim MyLag As Integer = CInt(Grid.GetData(MyRow, COLUMN_LAG))
                Dim MyOption As ParallelPeriodOption = If(CStr(Grid.GetData(MyRow, COLUMN_OPTION)) = "Aggregate", ParallelPeriodOption.PP_Aggregate, ParallelPeriodOption.PP_Single)
                Dim MyPeriod As CVParallelPeriod
                If mvarRangeMember IsNot Nothing Then
                    MyPeriod = New CVParallelPeriod(mvarRangeMember, MyLevel, MyLag, MyOption)
                Else
                    MyPeriod = New CVParallelPeriod(mvarMember, MyLevel, MyLag, MyOption)
                End If
                If MyOption = ParallelPeriodOption.PP_Aggregate Then MyPeriod.Name = CStr(Grid.GetData(MyRow, COLUMN_NAME))
                mvarCPParallelPeriods.Add(MyPeriod)
            Next
            mvarCPParallelPeriods.DefaultAggregateName = txtAggregateName.Text
        End Sub

    End Class
End Namespace
