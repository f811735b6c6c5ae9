' Represents one OLAP member in a rank-stability analysis, holding its per-period time members,
' summary rank statistics assigned by callers, a drawing rectangle and a quadrant. CalculateTrend
' fits a least-squares line to the relative ranks of the time members and writes the fitted rank
' back into each one's RankData. PrepareCurrentMemberTrend runs that fit first, then builds and
' executes one MDX query that uses LinRegPoint to forecast the measure once per period, and stores
' the results in each time member's TrendData. DataTooltip and RankTooltip turn those per-period
' values into cached tooltip tables, so they show the data only as it stood when each was first
' read.
Option Strict On
Option Explicit On

Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports System.Text
Imports System.Math
Imports Cydalio.Olap
Imports Cydalio.BIAnalysis.RankStability
Imports System.Data

Namespace Global.Cydalio.BIAnalysis.RankStability
''' <summary>
''' Most rank statistics here are plain stored values that callers compute and assign; only the
''' per-period fitted ranks and forecasts are computed in this class.
''' </summary>
Public Class RSMember
    Implements IRSMember

    ''' <summary>
    ''' ADOMD member being wrapped; UniqueName and Caption read straight through it, so both throw
    ''' if it is Nothing.
    ''' </summary>
    Private mvarMember As Microsoft.AnalysisServices.AdomdClient.Member
    ''' <summary>
    ''' Per-period children, created empty here and filled by callers; both the rank fit and the
    ''' forecast query treat positions 1..n in iteration order as periods in time order.
    ''' </summary>
    Private mvarRSTimeMembers As RSTimeMembers
    Private mvarRelativeRank As Integer
    Private mvarMaxRank As Integer
    Private mvarMinRank As Integer
    Private mvarAverageRank As Double
    Private mvarOscillation As Integer
    Private mvarStabilityRank As Double
    Private mvarBounds As System.Drawing.RectangleF
    Private mvarY As Double
    Private mvarQuadrant As RSQuadrantEnum
    Private mvarCurrent As Boolean
    ''' <summary>
    ''' Cached tooltip markup, built on the first read of DataTooltip or RankTooltip and refilled
    ''' only while empty.
    ''' </summary>
    Private mvarDataTooltip As String
    Private mvarRankTooltip As String

    Public Sub New(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member)
        MyBase.New()
        mvarMember = MyMember
        mvarRSTimeMembers = New RSTimeMembers
        ' Assigning Nothing to a Double stores 0.0.
        mvarY = Nothing
        ' Quadrant stays Unknown until a caller classifies the member.
        mvarQuadrant = RSQuadrantEnum.Unknown
        mvarCurrent = False
    End Sub
    Public Property Bounds() As System.Drawing.RectangleF Implements IRSMember.Bounds
        Get
            Bounds = mvarBounds
        End Get
        Set(ByVal value As System.Drawing.RectangleF)
            mvarBounds = value
        End Set
    End Property
    Public ReadOnly Property RSTimeMembers() As RSTimeMembers Implements IRSMember.RSTimeMembers
        Get
            RSTimeMembers = mvarRSTimeMembers
        End Get
    End Property
    ''' <summary>
    ''' Exposes the wrapped ADOMD member directly; this property is not part of IRSMember.
    ''' </summary>
    Public ReadOnly Property Member() As Microsoft.AnalysisServices.AdomdClient.Member
        Get
            Member = mvarMember
        End Get
    End Property
    Public ReadOnly Property UniqueName() As String Implements IRSMember.UniqueName
        Get
            UniqueName = Member.UniqueName
        End Get
    End Property
    Public ReadOnly Property Caption() As String Implements IRSMember.Caption
        Get
            Caption = Member.Caption
        End Get
    End Property
    ''' <summary>
    ''' RelativeRank, MaxRank, MinRank, AverageRank, Oscillation and StabilityRank are only stored
    ''' here; no code in this class reads them.
    ''' </summary>
    Public Property RelativeRank() As Integer Implements IRSMember.RelativeRank
        Get
            RelativeRank = mvarRelativeRank
        End Get
        Set(ByVal value As Integer)
            mvarRelativeRank = value
        End Set
    End Property
    Public Property MaxRank() As Integer Implements IRSMember.MaxRank
        Get
            MaxRank = mvarMaxRank
        End Get
        Set(ByVal value As Integer)
            mvarMaxRank = value
        End Set
    End Property
    Public Property MinRank() As Integer Implements IRSMember.MinRank
        Get
            MinRank = mvarMinRank
        End Get
        Set(ByVal value As Integer)
            mvarMinRank = value
        End Set
    End Property
    Public Property AverageRank() As Double Implements IRSMember.AverageRank
        Get
            AverageRank = mvarAverageRank
        End Get
        Set(ByVal value As Double)
            mvarAverageRank = value
        End Set
    End Property

    Public Property Oscillation() As Integer Implements IRSMember.Oscillation
        Get
            Oscillation = mvarOscillation
        End Get
        Set(ByVal value As Integer)
            mvarOscillation = value
        End Set
    End Property

    Public Property StabilityRank() As Double Implements IRSMember.StabilityRank
        Get
            StabilityRank = mvarStabilityRank
        End Get
        Set(ByVal value As Double)
            mvarStabilityRank = value
        End Set
    End Property
    Public Property Quadrant() As RSQuadrantEnum Implements IRSMember.Quadrant
        Get
            Quadrant = mvarQuadrant
        End Get
        Set(ByVal value As RSQuadrantEnum)
            mvarQuadrant = value
        End Set
    End Property
    Public Property Current() As Boolean Implements IRSMember.Current
        Get
            Current = mvarCurrent
        End Get
        Set(ByVal value As Boolean)
            mvarCurrent = value
        End Set
    End Property

    ''' <summary>
    ''' Ordinary least-squares fit with x as the 1-based position i and y as each time member's
    ''' RelativeRank, accumulated in sumX despite its name. Slope b = (Σxy − n·x̄·ȳ)/(Σx² − n·x̄²),
    ''' intercept a = (ȳ·Σx² − x̄·Σxy)/(Σx² − n·x̄²), and each time member gets RankData = b·i + a.
    ''' Example: ranks 3, 2, 1 give Σy=6, Σxy=10, Σx²=14, x̄=ȳ=2, denominator 2, b=−1, a=4, so
    ''' RankData becomes 3, 2, 1.
    ''' </summary>
    Public Sub CalculateTrend() Implements IRSMember.CalculateTrend
        Dim i As Integer, sumXY As Double
        Dim sumX As Double, sumX2 As Double
        Dim a As Double, b As Double
        Dim meanX As Double, meanY As Double, denominator As Double

        'First calculate sum of X and sum of Y
        i = 0
        For Each t As RSTimeMember In RSTimeMembers
            i += 1
            sumX += t.RelativeRank
            sumXY += (t.RelativeRank * i)
            sumX2 += (i ^ 2)
        Next t
        ' The mean of positions 1..n is (n+1)/2, so no separate sum of x is needed.
        meanX = (RSTimeMembers.Count + 1) / 2
        meanY = sumX / RSTimeMembers.Count
        ' With one time member the denominator is 1 − 1·1 = 0 and both numerators are 0, so Double
        ' division gives NaN for a and b without throwing, and RankData becomes NaN. With none,
        ' meanY is 0/0 = NaN and the second loop writes nothing.
        denominator = sumX2 - RSTimeMembers.Count * (meanX ^ 2)
        b = (sumXY - RSTimeMembers.Count * (meanX * meanY)) / denominator
        a = (meanY * sumX2 - meanX * sumXY) / denominator
        i = 0
        ' A second pass is needed because slope and intercept depend on sums taken over the whole
        ' first pass.
        For Each t As RSTimeMember In RSTimeMembers
            i += 1
            t.RankData = b * i + a
        Next t
    End Sub

    ''' <summary>
    ''' Fills TrendData on every time member with one measure forecast per period for this member,
    ''' taken from a single MDX query, after refreshing RankData through CalculateTrend. Requires
    ''' MyRSData.Measure, EndMember and EndMemberUniqueName to be set, and MyCube to reach a
    ''' database connection.
    ''' </summary>
    Public Sub PrepareCurrentMemberTrend(ByRef MyRSData As RSData, _
                                         ByRef MyCube As Cydalio.Connectors.Olap.Cube) Implements IRSMember.PrepareCurrentMemberTrend

        Dim sb As StringBuilder
        Dim MdxSelect As String, MdxMember As String, MdxRank As String
        Dim RelatedWithExpression As String, Mdx As String
        Dim WithMdx As String, MdxWhere As String
        Dim ListString As List(Of String)
        Dim Str As String
        Dim MyParser As Parser
        Dim HorizonString As String, i As Integer
        Dim CS As Microsoft.AnalysisServices.AdomdClient.CellSet
        Dim j As Integer

        ' Any failure in the rank fit is swallowed so that the measure forecast below still runs.
        Try
            CalculateTrend()
        Catch ex As Exception
        End Try

        'MDX Extraction
        WithMdx = ""
        MdxWhere = ""
        ' Without a measure there is nothing to forecast, so TrendData is left untouched.
        If MyRSData.Measure Is Nothing Then Exit Sub
        ' A user-defined measure needs its WITH MEMBER definition in the query; a related
        ' expression it depends on is placed ahead of it, joined by the '|' separator used
        ' throughout this query text.
        If MyRSData.Measure.Scope = MeasureScopeEnum.UserDefined AndAlso MyRSData.Measure.WithMemberExpression <> "" Then
            WithMdx = WithMdx & MyRSData.Measure.WithMemberExpression
            'Relate measures when defining calculated measure and its related measure
            RelatedWithExpression = MyRSData.Measure.ExtractRelatedWithExpression()
            If Not String.IsNullOrEmpty(RelatedWithExpression) Then WithMdx = RelatedWithExpression & "|" & WithMdx
        End If
        ' Filters become the slicer: the parser yields the WHERE set plus any calculated members
        ' that set needs.
        If MyRSData.FilterData.Count > 0 Then
            MyParser = Parser.CreateInstance(PivotAxisIndex.Slicer, MyRSData.FilterData, False)
            MyParser.PrepareWhereMdx(False)
            MdxWhere = MyParser.SelectMdx
            WithMdx = WithMdx & MyParser.WithMdx
        End If
        ' This member's unique name is always appended to the slicer tuple, so every forecast is
        ' evaluated for this member alone; a filter set F gives WHERE (F,<member>), and no filters
        ' give WHERE (<member>).
        If Not String.IsNullOrEmpty(MdxWhere) Then MdxWhere = MdxWhere & ","
        MdxWhere = MdxWhere & Me.UniqueName
        MdxWhere = "WHERE (" & MdxWhere & ")"

        ' Template for one calculated measure: LinRegPoint evaluates, at x = horizon, the
        ' regression of the measure over the last n periods ending at the end member, where x is
        ' each period's rank within that set.
        HorizonString = "MEMBER" & vbCrLf & "<<CalculatedMember>>" & vbCrLf & "AS" & vbCrLf
        HorizonString = HorizonString & "'LinRegPoint(<<Horizon>>, LastPeriods(<<TimePeriods>>, <<TimeMember>>), <<MeasureName>>, "
        HorizonString = HorizonString & "RANK(<<TimeDimension>>.CurrentMember, LastPeriods(<<TimePeriods>>, <<TimeMember>>)))'"

        sb = New StringBuilder("")
        ListString = New List(Of String)
        ' One calculated measure per time member, named FORECAST i with horizon i; for n = 3 this
        ' defines FORECAST 1, 2 and 3, each over LastPeriods(3, end member) and evaluated at x =
        ' 1, 2 and 3.
        For i = 1 To Me.RSTimeMembers.Count
            MdxSelect = "[Measures].[FORECAST " & CStr(i) & "]"
            ListString.Add(MdxSelect)
            MdxMember = CStr(i)
            MdxRank = HorizonString
            'Now search and replace elements defined in the measure
            MdxRank = Replace(MdxRank, "<<MeasureName>>", MyRSData.Measure.UniqueName, 1, -1, CompareMethod.Binary)
            ' Replacement is case-sensitive and covers every occurrence; <<TimePeriods>> and
            ' <<TimeMember>> each appear twice in the template.
            MdxRank = Replace(MdxRank, "<<CalculatedMember>>", MdxSelect, 1, -1, CompareMethod.Binary)
            MdxRank = Replace(MdxRank, "<<TimeDimension>>", MyRSData.EndMember.Hierarchy.UniqueName, 1, -1, CompareMethod.Binary)
            MdxRank = Replace(MdxRank, "<<TimeMember>>", MyRSData.EndMemberUniqueName, 1, -1, CompareMethod.Binary)
            MdxRank = Replace(MdxRank, "<<TimePeriods>>", CStr(Me.RSTimeMembers.Count), 1, -1, CompareMethod.Binary)
            'Replace Horizon with period after the End Member
            MdxRank = Replace(MdxRank, "<<Horizon>>", MdxMember, 1, -1, CompareMethod.Binary)
            sb.Append(MdxRank)
        Next i

        ' This is false only when there are no time members, since each iteration appends a
        ' non-empty definition.
        If sb.Length > 0 Then
            MdxSelect = String.Empty
            ' The column list keeps FORECAST order, so result cell j belongs to time member j.
            For Each Str In ListString
                If Not String.IsNullOrEmpty(MdxSelect) Then MdxSelect = MdxSelect & ","
                MdxSelect = MdxSelect & Str
            Next Str
            MdxRank = sb.ToString()
            Mdx = ""
            Mdx = MdxRank & vbCrLf
            Mdx = Mdx & vbCrLf & "SELECT" & vbCrLf
            Mdx = Mdx & "{" & vbCrLf
            Mdx = Mdx & MdxSelect & vbCrLf
            Mdx = Mdx & "}" & vbCrLf
            Mdx = Mdx & "ON AXIS(0)" & vbCrLf
            Mdx = Mdx & vbCrLf & "FROM" & vbCrLf
            Mdx = Mdx & "[" & MyCube.Name & "]"
            ' Either the processed definitions or a bare 'WITH|' must come first, because the
            ' forecast MEMBER definitions always need a WITH ahead of them.
            If Not String.IsNullOrEmpty(WithMdx) Then WithMdx = MyRSData.GetWithMdx(WithMdx)
            If Not String.IsNullOrEmpty(WithMdx) Then
                Mdx = WithMdx & "|" & Mdx
            Else
                Mdx = "WITH|" & Mdx
            End If
            ' The slicer is added last, after the FROM clause.
            If Not String.IsNullOrEmpty(MdxWhere) Then Mdx = Mdx & MdxWhere
            Mdx = Cydalio.Common.Constants.CommonRoutines.OptimizeMdxCommand(Mdx)
            CS = Nothing
            ' Any exception while connecting or executing, even after some cells were already
            ' copied, sends every period to NaN in the handler below.
            Try
                Using MyConnection As New Microsoft.AnalysisServices.AdomdClient.AdomdConnection
                    ' The database connection string is filled in lazily, the first time it is
                    ' needed.
                    If MyCube.Database.ConnectionString = "" Then MyCube.Database.SetCurrentDatabaseConnectString()
                    MyConnection.ConnectionString = MyCube.Database.ConnectionString
                    MyConnection.Open()
                    ' If the connection does not report Open, no query runs and TrendData keeps
                    ' its previous values.
                    If MyConnection.State = ConnectionState.Open Then
                        Using MyCommand As New Microsoft.AnalysisServices.AdomdClient.AdomdCommand(Mdx, MyConnection)
                            MyCommand.CommandType = CommandType.Text
                            ' By the ADO.NET convention, 0 means the command waits with no time
                            ' limit.
                            MyCommand.CommandTimeout = 0
                            CS = MyCommand.ExecuteCellSet()
                            ' Results are copied only when there is exactly one cell per time
                            ' member; otherwise TrendData keeps whatever it held before.
                            If CS IsNot Nothing AndAlso CS.Cells IsNot Nothing AndAlso CS.Cells.Count > 0 AndAlso CS.Cells.Count = Me.RSTimeMembers.Count Then
                                'Add standard data
                                For j = 0 To Me.RSTimeMembers.Count - 1
                                    ' Cell j is the FORECAST j+1 column.
                                    Me.RSTimeMembers(j).TrendData = GetCellValue(CS.Cells(j))
                                Next j
                            End If
                        End Using
                    End If
                End Using
            Catch ex As Exception
                ' When the forecast cannot be read, the trend values are marked as unavailable.
                For j = 0 To Me.RSTimeMembers.Count - 1
                    Me.RSTimeMembers(j).TrendData = Double.NaN
                Next j
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Converts a cell value to Double. The listed numeric primitive types go through CDbl, while
    ''' Nothing, Boolean, String, DateTime, Guid and every other type give 0. Select Case True takes
    ''' the first branch whose exact runtime-type comparison matches.
    ''' </summary>
    Private Function GetCellValue(ByRef MyCell As Microsoft.AnalysisServices.AdomdClient.Cell) As Double
        Dim DataValue As Double

        DataValue = 0.0#
        If MyCell IsNot Nothing AndAlso MyCell.Value IsNot Nothing Then
            Select Case True
                Case MyCell.Value.GetType Is GetType(Boolean)
                    Return DataValue
                Case MyCell.Value.GetType Is GetType(String)
                    Return DataValue
                Case MyCell.Value.GetType Is GetType(Double)
                    DataValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Decimal)
                    DataValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Single)
                    DataValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Short)
                    DataValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Integer)
                    DataValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Long)
                    DataValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(UShort)
                    DataValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(UInteger)
                    DataValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(ULong)
                    DataValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Byte)
                    DataValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(SByte)
                    DataValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(DateTime)
                    Return DataValue
                Case MyCell.Value.GetType Is GetType(Guid)
                    Return DataValue
                Case Else
                    ' Types not listed above return 0 whether or not IsNumeric accepts them.
                    If IsNumeric(MyCell.Value) Then DataValue = 0.0#
            End Select
        End If
        GetCellValue = DataValue
    End Function
    ''' <summary>
    ''' Builds a title row with the caption, then a rule, then a table of period caption,
    ''' ActualValue and TrendData, each number shown with 2 decimals, a leading zero, no parentheses
    ''' for negatives, and digit grouping. The result is cached and never cleared here, so read it
    ''' only after ActualValue and TrendData are filled.
    ''' </summary>
    Public ReadOnly Property DataTooltip() As String
        Get
            Dim s As String
            Dim td As RSTimeMember, j As Integer, k As Integer, LastYear As Integer

            If String.IsNullOrEmpty(mvarDataTooltip) Then
                mvarDataTooltip = String.Empty
                mvarDataTooltip = mvarDataTooltip & "<table><tr><td><parm><img src='res://Member'></parm></td>"
                mvarDataTooltip = mvarDataTooltip & "<td><parm></parm></td>"
                mvarDataTooltip = mvarDataTooltip & "<td><b><parm>@Title</parm></b></td></tr></table>"
                mvarDataTooltip = Replace(mvarDataTooltip, "@Title", Me.Caption, 1, -1, CompareMethod.Binary)
                mvarDataTooltip = mvarDataTooltip & "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
                If Me.RSTimeMembers.Count > 0 Then
                    mvarDataTooltip = mvarDataTooltip & "<table>"
                    s = "<tr><td><b><parm>@PropertyName</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td>" & _
                        "<td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                    s = Replace(s, "@PropertyName", "Name", 1, -1, CompareMethod.Binary)
                    s = Replace(s, "@ActualValue", "Actual Value", 1, -1, CompareMethod.Binary)
                    s = Replace(s, "@TrendData", "Trend Value", 1, -1, CompareMethod.Binary)
                    mvarDataTooltip = mvarDataTooltip & s
                    ' An empty row separates the header from the data rows.
                    s = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td>" & _
                        "<td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                    s = Replace(s, "@PropertyName", "", 1, -1, CompareMethod.Binary)
                    s = Replace(s, "@ActualValue", "", 1, -1, CompareMethod.Binary)
                    s = Replace(s, "@TrendData", "", 1, -1, CompareMethod.Binary)
                    mvarDataTooltip = mvarDataTooltip & s
                    LastYear = Me.RSTimeMembers.Count
                    ' Up to 24 periods are listed in full; longer series show the first 10, an
                    ' ellipsis row, then the last 11. For 30 periods that is indexes 0–9, then
                    ' 19–29.
                    If LastYear <= 24 Then
                        For Each td In Me.RSTimeMembers
                            s = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td>" & _
                                "<td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                            s = Replace(s, "@PropertyName", td.Caption, 1, -1, CompareMethod.Binary)
                            s = Replace(s, "@ActualValue", FormatNumber(td.ActualValue, 2, TriState.True, TriState.False, TriState.True), 1, -1, CompareMethod.Binary)
                            s = Replace(s, "@TrendData", FormatNumber(td.TrendData, 2, TriState.True, TriState.False, TriState.True), 1, -1, CompareMethod.Binary)
                            mvarDataTooltip = mvarDataTooltip & s
                        Next td
                    Else
                        For j = 0 To 9
                            s = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td>" & _
                                "<td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                            s = Replace(s, "@PropertyName", Me.RSTimeMembers(j).Caption, 1, -1, CompareMethod.Binary)
                            s = Replace(s, "@ActualValue", FormatNumber(Me.RSTimeMembers(j).ActualValue, 2, TriState.True, TriState.False, TriState.True), 1, -1, CompareMethod.Binary)
                            s = Replace(s, "@TrendData", FormatNumber(Me.RSTimeMembers(j).TrendData, 2, TriState.True, TriState.False, TriState.True), 1, -1, CompareMethod.Binary)
                            mvarDataTooltip = mvarDataTooltip & s
                        Next j
                        s = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td>" & _
                            "<td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                        s = Replace(s, "@PropertyName", "...", 1, -1, CompareMethod.Binary)
                        s = Replace(s, "@ActualValue", "...", 1, -1, CompareMethod.Binary)
                        s = Replace(s, "@TrendData", "...", 1, -1, CompareMethod.Binary)
                        mvarDataTooltip = mvarDataTooltip & s
                        For k = Me.RSTimeMembers.Count - 11 To Me.RSTimeMembers.Count - 1
                            s = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td>" & _
                                "<td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                            s = Replace(s, "@PropertyName", Me.RSTimeMembers(k).Caption, 1, -1, CompareMethod.Binary)
                            s = Replace(s, "@ActualValue", FormatNumber(Me.RSTimeMembers(k).ActualValue, 2, TriState.True, TriState.False, TriState.True), 1, -1, CompareMethod.Binary)
                            s = Replace(s, "@TrendData", FormatNumber(Me.RSTimeMembers(k).TrendData, 2, TriState.True, TriState.False, TriState.True), 1, -1, CompareMethod.Binary)
                            mvarDataTooltip = mvarDataTooltip & s
                        Next k
                    End If
                    mvarDataTooltip = mvarDataTooltip & "</table>"
                End If
            End If
            DataTooltip = mvarDataTooltip
        End Get
    End Property

    ''' <summary>
    ''' Same layout and caching as DataTooltip, but each row lists the period's RelativeRank and the
    ''' fitted RankData from CalculateTrend, so read it only after that fit has run; ranks also get
    ''' 2 decimals.
    ''' </summary>
    Public ReadOnly Property RankTooltip() As String
        Get
            Dim s As String
            Dim td As RSTimeMember, j As Integer, k As Integer, LastYear As Integer

            If String.IsNullOrEmpty(mvarRankTooltip) Then
                mvarRankTooltip = String.Empty
                mvarRankTooltip = mvarRankTooltip & "<table><tr><td><parm><img src='res://Member'></parm></td>"
                mvarRankTooltip = mvarRankTooltip & "<td><parm></parm></td>"
                mvarRankTooltip = mvarRankTooltip & "<td><b><parm>@Title</parm></b></td></tr></table>"
                mvarRankTooltip = Replace(mvarRankTooltip, "@Title", Me.Caption, 1, -1, CompareMethod.Binary)
                mvarRankTooltip = mvarRankTooltip & "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
                If Me.RSTimeMembers.Count > 0 Then
                    mvarRankTooltip = mvarRankTooltip & "<table>"
                    s = "<tr><td><b><parm>@PropertyName</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td>" & _
                        "<td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                    s = Replace(s, "@PropertyName", "Name", 1, -1, CompareMethod.Binary)
                    s = Replace(s, "@ActualValue", "Relative Rank", 1, -1, CompareMethod.Binary)
                    s = Replace(s, "@TrendData", "Rank Data", 1, -1, CompareMethod.Binary)
                    mvarRankTooltip = mvarRankTooltip & s
                    s = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td>" & _
                        "<td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                    s = Replace(s, "@PropertyName", "", 1, -1, CompareMethod.Binary)
                    s = Replace(s, "@ActualValue", "", 1, -1, CompareMethod.Binary)
                    s = Replace(s, "@TrendData", "", 1, -1, CompareMethod.Binary)
                    mvarRankTooltip = mvarRankTooltip & s
                    LastYear = Me.RSTimeMembers.Count
                    ' Same truncation as DataTooltip: the full list up to 24 periods, otherwise
                    ' the first 10, '...', then the last 11.
                    If LastYear <= 24 Then
                        For Each td In Me.RSTimeMembers
                            s = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td>" & _
                                "<td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                            s = Replace(s, "@PropertyName", td.Caption, 1, -1, CompareMethod.Binary)
                            s = Replace(s, "@ActualValue", FormatNumber(td.RelativeRank, 2, TriState.True, TriState.False, TriState.True), 1, -1, CompareMethod.Binary)
                            s = Replace(s, "@TrendData", FormatNumber(td.RankData, 2, TriState.True, TriState.False, TriState.True), 1, -1, CompareMethod.Binary)
                            mvarRankTooltip = mvarRankTooltip & s
                        Next td
                    Else
                        For j = 0 To 9
                            s = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td>" & _
                                "<td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                            s = Replace(s, "@PropertyName", Me.RSTimeMembers(j).Caption, 1, -1, CompareMethod.Binary)
                            s = Replace(s, "@ActualValue", FormatNumber(Me.RSTimeMembers(j).RelativeRank, 2, TriState.True, TriState.False, TriState.True), 1, -1, CompareMethod.Binary)
                            s = Replace(s, "@TrendData", FormatNumber(Me.RSTimeMembers(j).RankData, 2, TriState.True, TriState.False, TriState.True), 1, -1, CompareMethod.Binary)
                            mvarRankTooltip = mvarRankTooltip & s
                        Next j
                        s = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td>" & _
                            "<td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                        s = Replace(s, "@PropertyName", "...", 1, -1, CompareMethod.Binary)
                        s = Replace(s, "@ActualValue", "...", 1, -1, CompareMethod.Binary)
                        s = Replace(s, "@TrendData", "...", 1, -1, CompareMethod.Binary)
                        mvarRankTooltip = mvarRankTooltip & s
                        For k = Me.RSTimeMembers.Count - 11 To Me.RSTimeMembers.Count - 1
                            s = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td>" & _
                                "<td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                            s = Replace(s, "@PropertyName", Me.RSTimeMembers(k).Caption, 1, -1, CompareMethod.Binary)
                            s = Replace(s, "@ActualValue", FormatNumber(Me.RSTimeMembers(k).RelativeRank, 2, TriState.True, TriState.False, TriState.True), 1, -1, CompareMethod.Binary)
                            s = Replace(s, "@TrendData", FormatNumber(Me.RSTimeMembers(k).RankData, 2, TriState.True, TriState.False, TriState.True), 1, -1, CompareMethod.Binary)
                            mvarRankTooltip = mvarRankTooltip & s
                        Next k
                    End If
                    mvarRankTooltip = mvarRankTooltip & "</table>"
                End If
            End If
            RankTooltip = mvarRankTooltip
        End Get
    End Property
End Class
End Namespace
