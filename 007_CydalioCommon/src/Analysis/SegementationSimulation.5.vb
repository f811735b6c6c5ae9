' Builds MDX query strings that return the members of one cumulative-share band, segments E
' through H, below a drill-down member. Each function adds the class's Percentage fractions up to
' its own segment and up to the segment before it, and turns both sums into plain two-decimal
' numbers. These become the upper and lower TopPercent bounds in an Except of two ranked sets. The
' functions only read the shared Percentage and SegmentNumber values, so they can be called in any
' order. Clauses in the result are separated by "|" instead of spaces.
Namespace Analysis
    Partial Public Class SegementationSimulation

#Region " Functions "

        ''' <summary>
        ''' Returns the query for segment E, or an empty string when SegmentNumber_E is zero or
        ''' less. Callers must treat an empty string as "no query". The ByRef arguments are only
        ''' read here.
        ''' </summary>
        Public Function GetMdxSegement_E_Found(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String
            ' MyMdx stays empty on the early-return path, which is how a caller sees that segment
            ' E has nothing to query.
            Dim MyMdx As String = String.Empty
            Dim MySql As String
            Dim MyQuantPercent As String
            Dim MyClientPercent As String
            Dim MyMdxMeasure As String
            Dim MyNoRecords As Boolean

            MySql = String.Empty
            ' The first TopPercent takes the top members whose measure totals reach the share up
            ' to E, and the second takes those reaching the share up to D. Except keeps only what
            ' the first adds, which is the E band. TopCount first cuts the descendants to
            ' MyMaxMembers ranked by the measure, so the shares apply to those members only.
            MyMdxMeasure = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|)," & _
                           "TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
            ' The Percentage values are fractions, so they are multiplied by 100. FormatNumber
            ' rounds to two decimals with a leading digit. For example, A to E of 0.20, 0.30,
            ' 0.15, 0.10 and 0.10 give 85 and then "85.00%", or "85,00%" where the culture uses a
            ' decimal comma.
            MyClientPercent = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            ' The lower bound stops one segment short. With the figures above, A to D give 75, so
            ' segment E covers the members between the top 75 percent and the top 85 percent.
            MyQuantPercent = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"

            ' Only the segment count is tested. A zero Percentage with a positive count still
            ' builds a query, and its two TopPercent sets are then the same, so Except yields an
            ' empty set.
            MyNoRecords = SegmentNumber_E <= 0
            If MyNoRecords Then
                MyMdx = MySql
                Return MyMdx
            End If

            ' The column clause is followed directly by a comma and then the axis 1 set, so the
            ' caller's text must be a complete first axis on its own.
            MySql = MySql & "SELECT|"
            MySql = MySql & MyColumnClause & "|"
            MySql = MySql & ",|"
            MySql = MySql & "NON EMPTY|"
            MySql = MySql & "{|"

            ' MDX needs a period as the decimal mark and a bare number, so any culture comma is
            ' turned into a period and the percent sign added above is stripped. "85,00%" becomes
            ' "85.00".
            MyQuantPercent = Replace(MyQuantPercent, ",", ".")
            MyQuantPercent = Replace(MyQuantPercent, "%", "")
            MyClientPercent = Replace(MyClientPercent, ",", ".")
            MyClientPercent = Replace(MyClientPercent, "%", "")

            ' The placeholders are filled by plain text replacement with no quoting, so the member
            ' and level arguments must already be valid MDX expressions.
            MyMdxMeasure = Replace(MyMdxMeasure, "MEMBER_|_NAME", MyDrilldownMember)
            MyMdxMeasure = Replace(MyMdxMeasure, "LEVEL_|_NAME", MyDrilldownLevel)
            ' The default of 500 caps how many members take part in the ranking before the
            ' percentage cut-off is applied.
            MyMdxMeasure = Replace(MyMdxMeasure, "MAX_|_MEMBERS", MyMaxMembers.ToString)
            MyMdxMeasure = Replace(MyMdxMeasure, "PERCENT_|_SUM", MyClientPercent)
            MyMdxMeasure = Replace(MyMdxMeasure, "PERCENT_|_PREVIOUS", MyQuantPercent)
            ' MEASURE_| appears six times in the template, and Replace fills every occurrence, so
            ' both ranked sets and both TopPercent calls use the same measure.
            MyMdxMeasure = Replace(MyMdxMeasure, "MEASURE_|", MyMeasure)

            MySql = MySql & MyMdxMeasure & "|"
            MySql = MySql & "}|"
            MySql = MySql & "ON AXIS(1)|"
            ' The cube name is wrapped in square brackets here, so the caller passes it without
            ' brackets.
            MySql = MySql & "FROM|[" & MyCubeName & "]|"
            ' The where clause is appended as given, so it must carry its own WHERE keyword or be
            ' empty.
            MySql = MySql & MyWhereClause & "|"

            MyMdx = MySql
            Return MyMdx
        End Function

        ''' <summary>
        ''' Same as segment E, with the bounds moved one segment on: the members between the
        ''' cumulative share up to E and the share up to F. Empty when SegmentNumber_F is zero or
        ''' less.
        ''' </summary>
        Public Function GetMdxSegement_F_Found(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String
            Dim MyMdx As String = String.Empty
            Dim MySql As String
            Dim MyQuantPercent As String
            Dim MyClientPercent As String
            Dim MyMdxMeasure As String
            Dim MyNoRecords As Boolean

            MySql = String.Empty
            MyMdxMeasure = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|)," & _
                           "TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
            ' The upper bound adds PercentageF to the shares of A through E. With F at 0.05 and
            ' the earlier figures, this gives 90.00.
            MyClientPercent = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE + PercentageF) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            ' This lower bound equals the upper bound of segment E, so the E and F bands meet
            ' without overlapping members.
            MyQuantPercent = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"

            ' SegmentNumber_F alone decides the empty result, whatever the value of
            ' SegmentNumber_E.
            MyNoRecords = SegmentNumber_F <= 0
            If MyNoRecords Then
                MyMdx = MySql
                Return MyMdx
            End If

            MySql = MySql & "SELECT|"
            MySql = MySql & MyColumnClause & "|"
            MySql = MySql & ",|"
            MySql = MySql & "NON EMPTY|"
            MySql = MySql & "{|"

            MyQuantPercent = Replace(MyQuantPercent, ",", ".")
            MyQuantPercent = Replace(MyQuantPercent, "%", "")
            MyClientPercent = Replace(MyClientPercent, ",", ".")
            MyClientPercent = Replace(MyClientPercent, "%", "")

            MyMdxMeasure = Replace(MyMdxMeasure, "MEMBER_|_NAME", MyDrilldownMember)
            MyMdxMeasure = Replace(MyMdxMeasure, "LEVEL_|_NAME", MyDrilldownLevel)
            ' MyMaxMembers is converted with ToString before substitution, so a negative or zero
            ' value goes into TopCount unchecked.
            MyMdxMeasure = Replace(MyMdxMeasure, "MAX_|_MEMBERS", MyMaxMembers.ToString)
            MyMdxMeasure = Replace(MyMdxMeasure, "PERCENT_|_SUM", MyClientPercent)
            MyMdxMeasure = Replace(MyMdxMeasure, "PERCENT_|_PREVIOUS", MyQuantPercent)
            MyMdxMeasure = Replace(MyMdxMeasure, "MEASURE_|", MyMeasure)

            MySql = MySql & MyMdxMeasure & "|"
            MySql = MySql & "}|"
            MySql = MySql & "ON AXIS(1)|"
            MySql = MySql & "FROM|[" & MyCubeName & "]|"
            MySql = MySql & MyWhereClause & "|"

            MyMdx = MySql
            Return MyMdx
        End Function

        ''' <summary>
        ''' Same as segment E, with the bounds moved on: the members between the cumulative share up
        ''' to F and the share up to G. Empty when SegmentNumber_G is zero or less.
        ''' </summary>
        Public Function GetMdxSegement_G_Found(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String
            Dim MyMdx As String = String.Empty
            Dim MySql As String
            Dim MyQuantPercent As String
            Dim MyClientPercent As String
            Dim MyMdxMeasure As String
            Dim MyNoRecords As Boolean

            MySql = String.Empty
            MyMdxMeasure = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|)," & _
                           "TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
            ' The upper bound runs through PercentageG and the lower bound through PercentageF,
            ' the same one-segment shift used by the functions above.
            MyClientPercent = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE + PercentageF + PercentageG) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            MyQuantPercent = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE + PercentageF) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"

            MyNoRecords = SegmentNumber_G <= 0
            If MyNoRecords Then
                MyMdx = MySql
                Return MyMdx
            End If

            MySql = MySql & "SELECT|"
            MySql = MySql & MyColumnClause & "|"
            MySql = MySql & ",|"
            MySql = MySql & "NON EMPTY|"
            MySql = MySql & "{|"

            ' The same period conversion as in segment E is applied here, so the band bounds stay
            ' comparable across segments.
            MyQuantPercent = Replace(MyQuantPercent, ",", ".")
            MyQuantPercent = Replace(MyQuantPercent, "%", "")
            MyClientPercent = Replace(MyClientPercent, ",", ".")
            MyClientPercent = Replace(MyClientPercent, "%", "")

            MyMdxMeasure = Replace(MyMdxMeasure, "MEMBER_|_NAME", MyDrilldownMember)
            MyMdxMeasure = Replace(MyMdxMeasure, "LEVEL_|_NAME", MyDrilldownLevel)
            MyMdxMeasure = Replace(MyMdxMeasure, "MAX_|_MEMBERS", MyMaxMembers.ToString)
            MyMdxMeasure = Replace(MyMdxMeasure, "PERCENT_|_SUM", MyClientPercent)
            MyMdxMeasure = Replace(MyMdxMeasure, "PERCENT_|_PREVIOUS", MyQuantPercent)
            MyMdxMeasure = Replace(MyMdxMeasure, "MEASURE_|", MyMeasure)

            MySql = MySql & MyMdxMeasure & "|"
            MySql = MySql & "}|"
            MySql = MySql & "ON AXIS(1)|"
            MySql = MySql & "FROM|[" & MyCubeName & "]|"
            MySql = MySql & MyWhereClause & "|"

            MyMdx = MySql
            Return MyMdx
        End Function

        ''' <summary>
        ''' Same as segment E, with the bounds moved on: the members between the cumulative share up
        ''' to G and the share up to H. Empty when SegmentNumber_H is zero or less.
        ''' </summary>
        Public Function GetMdxSegement_H_Found(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String
            Dim MyMdx As String = String.Empty
            Dim MySql As String
            Dim MyQuantPercent As String
            Dim MyClientPercent As String
            Dim MyMdxMeasure As String
            Dim MyNoRecords As Boolean

            MySql = String.Empty
            MyMdxMeasure = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|)," & _
                           "TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
            ' This is the widest band bound in the file, adding all eight shares from A through H.
            ' If those shares sum to 1, this gives 100.00 and the band reaches the end of the
            ' ranked members.
            MyClientPercent = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE + PercentageF + PercentageG + PercentageH) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            MyQuantPercent = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE + PercentageF + PercentageG) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"

            MyNoRecords = SegmentNumber_H <= 0
            If MyNoRecords Then
                MyMdx = MySql
                Return MyMdx
            End If

            MySql = MySql & "SELECT|"
            MySql = MySql & MyColumnClause & "|"
            MySql = MySql & ",|"
            MySql = MySql & "NON EMPTY|"
            MySql = MySql & "{|"

            MyQuantPercent = Replace(MyQuantPercent, ",", ".")
            MyQuantPercent = Replace(MyQuantPercent, "%", "")
            MyClientPercent = Replace(MyClientPercent, ",", ".")
            MyClientPercent = Replace(MyClientPercent, "%", "")

            MyMdxMeasure = Replace(MyMdxMeasure, "MEMBER_|_NAME", MyDrilldownMember)
            MyMdxMeasure = Replace(MyMdxMeasure, "LEVEL_|_NAME", MyDrilldownLevel)
            MyMdxMeasure = Replace(MyMdxMeasure, "MAX_|_MEMBERS", MyMaxMembers.ToString)
            ' PERCENT_|_SUM is the upper bound and PERCENT_|_PREVIOUS the lower one. Swapping them
            ' would subtract the larger set from the smaller one and always return nothing.
            MyMdxMeasure = Replace(MyMdxMeasure, "PERCENT_|_SUM", MyClientPercent)
            MyMdxMeasure = Replace(MyMdxMeasure, "PERCENT_|_PREVIOUS", MyQuantPercent)
            MyMdxMeasure = Replace(MyMdxMeasure, "MEASURE_|", MyMeasure)

            MySql = MySql & MyMdxMeasure & "|"
            MySql = MySql & "}|"
            MySql = MySql & "ON AXIS(1)|"
            MySql = MySql & "FROM|[" & MyCubeName & "]|"
            ' Each piece, including the last, ends with "|", so the returned text always finishes
            ' with the separator.
            MySql = MySql & MyWhereClause & "|"

            MyMdx = MySql
            Return MyMdx
        End Function

#End Region

    End Class

End Namespace
