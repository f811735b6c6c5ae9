' Builds the text of MDX queries that pick out one band of drilldown members: the members inside
' the cumulative top share of a measure up to and including a given segment, minus those already
' inside the share of the segments before it. Each function adds up the class's Percentage fields
' to get two cut-offs and fills them into an Except of two TopPercent sets. It then wraps that set
' in a SELECT that reads from the cube and ends with the caller's WHERE text. Every fragment ends
' with a "|" separator. Both functions return an empty string when their segment number is zero or
' less.
Namespace Analysis
    Partial Public Class SegementationSimulation
#Region " Members - Functions "

        Public Function GetMdxSegement_I_Found( _
                                            ByRef MyColumnClause As String, _
                                            ByRef MyWhereClause As String, _
                                            ByRef MyDrilldownMember As String, _
                                            ByRef MyDrilldownLevel As String, _
                                            ByRef MyMeasure As String, _
                                            ByRef MyCubeName As String, _
                                            Optional ByVal MyMaxMembers As Integer = 500) As String

            Dim _
                    TopSkeleton As String
            Dim _
                    Skeleton As String
            Dim _
                    Previous As String
            Dim _
                    SumPercent As String
            Dim _
                    BFistTime As Boolean

            ' Starts empty so that the early return for an unset segment yields "" rather than
            ' Nothing.
            Skeleton = String.Empty

            ' Both TopPercent branches use the same TopCount set. The Except keeps the members
            ' that reach the larger cut-off but not the smaller one, which leaves only this
            ' segment's band.
            TopSkeleton =
                "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"

            SumPercent = FormatNumber((Me.PercentageA + _
                                       Me.PercentageB + _
                                       Me.PercentageC + _
                                       Me.PercentageD + _
                                       Me.PercentageE + _
                                       Me.PercentageF + _
                                       Me.PercentageG + _
                                       Me.PercentageH + _
                                       Me.PercentageI) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"

            ' Gives the lower cut-off, the same sum without I, so it covers the segments that come
            ' before this one.
            Previous = FormatNumber((Me.PercentageA + _
                                     Me.PercentageB + _
                                     Me.PercentageC + _
                                     Me.PercentageD + _
                                     Me.PercentageE + _
                                     Me.PercentageF + _
                                     Me.PercentageG + _
                                     Me.PercentageH) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"

            ' A segment number of zero or below counts as unset, and no query is built for it.
            BFistTime = Me.SegmentNumber_I <= 0

            If BFistTime Then Return Skeleton

            ' The column clause goes on the first axis, and the member band then follows after the
            ' comma inside a NON EMPTY set.
            Skeleton &= "SELECT|"

            Skeleton &= MyColumnClause & "|"

            Skeleton &= ",|"

            Skeleton &= "NON EMPTY|"

            Skeleton &= "{|"

            ' Turns the formatted number into an MDX numeric literal. A comma decimal separator
            ' becomes a dot and the percent sign is removed, so "45,00%" becomes "45.00".
            Previous = Replace(Previous, ",", ".", 1, -1, CompareMethod.Binary)
            Previous = Replace(Previous, "%", "", 1, -1, CompareMethod.Binary)

            SumPercent = Replace(SumPercent, ",", ".", 1, -1, CompareMethod.Binary)
            SumPercent = Replace(SumPercent, "%", "", 1, -1, CompareMethod.Binary)

            ' Each token holds "|", so it cannot clash with the separators, and every token is
            ' replaced before TopSkeleton is appended. The member and level text is put in as
            ' given, with no quoting.
            TopSkeleton = Replace(TopSkeleton, "MEMBER_|_NAME", MyDrilldownMember, 1, -1, CompareMethod.Binary)
            TopSkeleton = Replace(TopSkeleton, "LEVEL_|_NAME", MyDrilldownLevel, 1, -1, CompareMethod.Binary)
            TopSkeleton =
                Replace(TopSkeleton, "MAX_|_MEMBERS", MyMaxMembers.ToString(), 1, -1, CompareMethod.Binary)
            TopSkeleton = Replace(TopSkeleton, "PERCENT_|_SUM", SumPercent, 1, -1, CompareMethod.Binary)
            TopSkeleton = Replace(TopSkeleton, "PERCENT_|_PREVIOUS", Previous, 1, -1, CompareMethod.Binary)
            ' Fills in all six measure slots: the TopCount and TopPercent of both branches.
            TopSkeleton = Replace(TopSkeleton, "MEASURE_|", MyMeasure, 1, -1, CompareMethod.Binary)

            Skeleton &= TopSkeleton & "|"

            Skeleton &= "}|"

            Skeleton &= "ON AXIS(1)|"
            ' The cube name is wrapped in square brackets, and the brackets and name sit between
            ' separators.
            Skeleton &= "FROM|[" & MyCubeName & "]|"

            ' The WHERE text is appended as given, even if it is empty.
            Skeleton &= MyWhereClause & "|"

            Return Skeleton

        End Function

        Public Function GetMdxSegement_J_Found( _
                                            ByRef MyColumnClause As String, _
                                            ByRef MyWhereClause As String, _
                                            ByRef MyDrilldownMember As String, _
                                            ByRef MyDrilldownLevel As String, _
                                            ByRef MyMeasure As String, _
                                            ByRef MyCubeName As String, _
                                            Optional ByVal MyMaxMembers As Integer = 500) As String

            Dim _
                    TopSkeleton As String
            Dim _
                    Skeleton As String
            Dim _
                    Previous As String
            Dim _
                    SumPercent As String
            Dim _
                    BFistTime As Boolean

            Skeleton = String.Empty

            TopSkeleton =
                "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"

            ' The upper cut-off adds A through J. If they sum to 0.6, the result is "60.00%",
            ' which later becomes "60.00".
            SumPercent = FormatNumber((Me.PercentageA + _
                                       Me.PercentageB + _
                                       Me.PercentageC + _
                                       Me.PercentageD + _
                                       Me.PercentageE + _
                                       Me.PercentageF + _
                                       Me.PercentageG + _
                                       Me.PercentageH + _
                                       Me.PercentageI + _
                                       Me.PercentageJ) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"

            Previous = FormatNumber((Me.PercentageA + _
                                     Me.PercentageB + _
                                     Me.PercentageC + _
                                     Me.PercentageD + _
                                     Me.PercentageE + _
                                     Me.PercentageF + _
                                     Me.PercentageG + _
                                     Me.PercentageH + _
                                     Me.PercentageI) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"

            ' Depends on SegmentNumber_J and not on SegmentNumber_I, so each segment's query is
            ' switched on separately.
            BFistTime = Me.SegmentNumber_J <= 0

            If BFistTime Then Return Skeleton

            Skeleton &= "SELECT|"

            Skeleton &= MyColumnClause & "|"

            Skeleton &= ",|"

            Skeleton &= "NON EMPTY|"

            Skeleton &= "{|"

            ' Uses the same locale fix as for segment I, and it has to run before the values are
            ' put into the template.
            Previous = Replace(Previous, ",", ".", 1, -1, CompareMethod.Binary)
            Previous = Replace(Previous, "%", "", 1, -1, CompareMethod.Binary)

            SumPercent = Replace(SumPercent, ",", ".", 1, -1, CompareMethod.Binary)
            SumPercent = Replace(SumPercent, "%", "", 1, -1, CompareMethod.Binary)

            TopSkeleton = Replace(TopSkeleton, "MEMBER_|_NAME", MyDrilldownMember, 1, -1, CompareMethod.Binary)
            TopSkeleton = Replace(TopSkeleton, "LEVEL_|_NAME", MyDrilldownLevel, 1, -1, CompareMethod.Binary)
            TopSkeleton =
                Replace(TopSkeleton, "MAX_|_MEMBERS", MyMaxMembers.ToString(), 1, -1, CompareMethod.Binary)
            TopSkeleton = Replace(TopSkeleton, "PERCENT_|_SUM", SumPercent, 1, -1, CompareMethod.Binary)
            TopSkeleton = Replace(TopSkeleton, "PERCENT_|_PREVIOUS", Previous, 1, -1, CompareMethod.Binary)
            TopSkeleton = Replace(TopSkeleton, "MEASURE_|", MyMeasure, 1, -1, CompareMethod.Binary)

            Skeleton &= TopSkeleton & "|"

            Skeleton &= "}|"

            Skeleton &= "ON AXIS(1)|"
            Skeleton &= "FROM|[" & MyCubeName & "]|"

            Skeleton &= MyWhereClause & "|"

            ' Returns the pieces still joined by "|".
            Return Skeleton
        End Function

#End Region

    End Class

End Namespace
