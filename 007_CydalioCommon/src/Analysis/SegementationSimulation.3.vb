' Builds one MDX query string that puts up to ten calculated members, one for each enabled segment
' A through J, on the second axis. Each member aggregates the drilldown descendants that fall in
' one cumulative percentage band of a measure. Segment A takes the top share set by its own
' percentage. Each later segment is an Except of two TopPercent sets: the running total through
' that segment, minus the running total through the segment before it. The enable counts, the
' fractional shares and FormatedPercentageA come from elsewhere in the partial class and must be
' set before the call. A pipe follows every fragment, and the returned string keeps them.
Namespace Analysis
Partial Public Class SegementationSimulation

#Region "Variables"

#End Region

#Region " GETMDXSEGEMENT_Aggregate_Found"

    ''' <summary>
    ''' None of the ByRef parameters is assigned here, so the caller's variables come back
    ''' unchanged. MyMaxMembers caps how many descendants TopCount keeps before TopPercent measures
    ''' shares. With the default of 500, each percentage is a share of the total of the 500 largest
    ''' members, not of the whole level.
    ''' </summary>
    Public Function GetMdxSegement_Aggregate_Found(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, _
           ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, ByRef MyDrilldownHeirarchy As String, _
           Optional ByVal MyMaxMembers As Integer = 500) As String

        ' strQuery is only a final copy of MdxQuery, made just before the return.
        Dim strQuery As String
        Dim MdxQuery As String
        Dim WithClause As String
        Dim ColumnClause As String
        ' blnFound is reused for unrelated tests: whether a segment is enabled, whether a comma is
        ' needed, and whether a WITH block exists.
        Dim blnFound As Boolean

        Dim SegmentQueryA As String
        Dim PercentA As String
        Dim MemberA As String

        Dim SegmentQueryB As String
        Dim PercentSumB As String
        Dim PercentPreviousB As String
        Dim MemberB As String

        Dim SegmentQueryC As String
        Dim PercentSumC As String
        Dim PercentPreviousC As String
        Dim MemberC As String

        Dim SegmentQueryD As String
        Dim PercentSumD As String
        Dim PercentPreviousD As String
        Dim MemberD As String

        Dim SegmentQueryE As String
        Dim PercentSumE As String
        Dim PercentPreviousE As String
        Dim MemberE As String

        Dim SegmentQueryF As String
        Dim PercentSumF As String
        Dim PercentPreviousF As String
        Dim MemberF As String

        Dim SegmentQueryG As String
        Dim PercentSumG As String
        Dim PercentPreviousG As String
        Dim MemberG As String

        Dim SegmentQueryH As String
        Dim PercentSumH As String
        Dim PercentPreviousH As String
        Dim MemberH As String

        Dim SegmentQueryI As String
        Dim PercentSumI As String
        Dim PercentPreviousI As String
        Dim MemberI As String

        Dim SegmentQueryJ As String
        Dim PercentSumJ As String
        Dim PercentPreviousJ As String
        Dim MemberJ As String

        ' MdxQuery collects the SELECT ... FROM ... WHERE body. WithClause collects the calculated
        ' member definitions, and ColumnClause collects their names for axis 1. ColumnClause is
        ' separate from the MyColumnClause parameter.
        MdxQuery = ""
        WithClause = ""
        ColumnClause = ""

        'We must create the base of the query
        MdxQuery = MdxQuery & "SELECT|"
        ' The caller's column text goes in verbatim after SELECT and before the comma, so it must
        ' be a complete first-axis specification, including its own ON part, for the result to
        ' parse.
        MdxQuery = MdxQuery & MyColumnClause & "|"
        MdxQuery = MdxQuery & ",|"
        ' NON EMPTY applies to the brace-enclosed set of calculated members that is closed and
        ' given ON AXIS(1) after all segments are processed.
        MdxQuery = MdxQuery & "NON EMPTY|"
        MdxQuery = MdxQuery & "{|"

#Region " SEGMENT A"

        ' A segment is included only when its count is positive. A zero or negative count adds
        ' nothing to the WITH block or the axis.
        blnFound = SegmentNumber_A > 0
        If blnFound Then
            ' TopCount first keeps the MAX_|_MEMBERS largest descendants by the measure.
            ' TopPercent then keeps the smallest top group of those whose measure total reaches
            ' the percentage. The pipe-bearing tokens are placeholders that are replaced below
            ' before the text is used.
            SegmentQueryA = "TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|, MEASURE_|)"
            PercentA = FormatedPercentageA()
            MemberA = ""
            ' The comma becomes a dot so the number reaches MDX with a dot decimal point even
            ' under a culture that formats decimals with a comma. For example, "20,00%" becomes
            ' "20.00%", and then "20.00" after the next line strips the percent sign.
            PercentA = Replace(PercentA, ",", ".")
            PercentA = Replace(PercentA, "%", "")
            SegmentQueryA = Replace(SegmentQueryA, "MEMBER_|_NAME", MyDrilldownMember)
            SegmentQueryA = Replace(SegmentQueryA, "LEVEL_|_NAME", MyDrilldownLevel)
            ' The member cap goes in as plain integer text, so the default of 500 appears
            ' literally as 500 in the TopCount call.
            SegmentQueryA = Replace(SegmentQueryA, "MAX_|_MEMBERS", MyMaxMembers.ToString())
            SegmentQueryA = Replace(SegmentQueryA, "PERCENT_|", PercentA)
            SegmentQueryA = Replace(SegmentQueryA, "MEASURE_|", MyMeasure)
            ' The member is written as MEMBER name AS 'expression'. The single quotes around the
            ' AGGREGATE call are the MDX delimiters for the calculated expression.
            MemberA = MemberA & "MEMBER|"
            ' Every member lives under the caller's drilldown hierarchy with a fixed name per
            ' segment, here [A-found]. The same name is then listed on axis 1 below, so the two
            ' strings must stay identical.
            MemberA = MemberA & MyDrilldownHeirarchy & ".[A-found]|"
            MemberA = MemberA & "AS|"
            MemberA = MemberA & "'|"
            MemberA = MemberA & "AGGREGATE|"
            MemberA = MemberA & "(|"
            MemberA = MemberA & "{" & SegmentQueryA & "}|"
            MemberA = MemberA & ")|"
            MemberA = MemberA & "'|"
            ' The extra pipe separates this definition from the next one, or from the SELECT body
            ' if this is the last definition.
            WithClause = WithClause & MemberA & "|"
            ' A comma is added only when an earlier segment already wrote a name. Skipped segments
            ' therefore leave no empty entries or stray commas in the axis set.
            blnFound = ColumnClause <> ""
            If blnFound Then
                ColumnClause = ColumnClause & ","
            End If
            ColumnClause = ColumnClause & MyDrilldownHeirarchy & ".[A-found]"
        End If

#End Region

#Region " SEGMENT B"

        ' Segment B adds no WITH entry when its count is not positive. Later segments still
        ' compute their running totals from all shares, including B's.
        blnFound = SegmentNumber_B > 0
        If blnFound Then
            ' Except keeps the members of the first TopPercent set, the running total through B,
            ' that are not in the second set, the running total through A. Both sets use the same
            ' TopCount pool, so the band is computed within the same capped member list.
            SegmentQueryB = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
            ' PercentageA and PercentageB are treated as fractions: their sum is scaled by 100 and
            ' formatted with two decimals, a leading zero, and digit grouping. For example, 0.2 +
            ' 0.3 gives 50, which formats as "50.00%" before cleanup.
            PercentSumB = FormatNumber((PercentageA + PercentageB) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            ' The lower bound for B reuses FormatedPercentageA, so the same comma and percent
            ' cleanup is applied to it as to the computed sum.
            PercentPreviousB = FormatedPercentageA()
            MemberB = ""
            PercentPreviousB = Replace(PercentPreviousB, ",", ".")
            PercentPreviousB = Replace(PercentPreviousB, "%", "")
            PercentSumB = Replace(PercentSumB, ",", ".")
            PercentSumB = Replace(PercentSumB, "%", "")
            SegmentQueryB = Replace(SegmentQueryB, "MEMBER_|_NAME", MyDrilldownMember)
            SegmentQueryB = Replace(SegmentQueryB, "LEVEL_|_NAME", MyDrilldownLevel)
            SegmentQueryB = Replace(SegmentQueryB, "MAX_|_MEMBERS", MyMaxMembers.ToString())
            ' In this template only the longer PERCENT_|_SUM and PERCENT_|_PREVIOUS tokens are
            ' replaced. Replacing the bare PERCENT_| token used in segment A would also hit the
            ' start of both longer tokens and corrupt them.
            SegmentQueryB = Replace(SegmentQueryB, "PERCENT_|_SUM", PercentSumB)
            ' After this replacement both TopPercent calls carry literal numbers, so MEASURE_| is
            ' the only placeholder still left in the template.
            SegmentQueryB = Replace(SegmentQueryB, "PERCENT_|_PREVIOUS", PercentPreviousB)
            SegmentQueryB = Replace(SegmentQueryB, "MEASURE_|", MyMeasure)
            MemberB = MemberB & "MEMBER|"
            MemberB = MemberB & MyDrilldownHeirarchy & ".[B-found]|"
            MemberB = MemberB & "AS|"
            MemberB = MemberB & "'|"
            MemberB = MemberB & "AGGREGATE|"
            MemberB = MemberB & "(|"
            MemberB = MemberB & "{" & SegmentQueryB & "}|"
            MemberB = MemberB & ")|"
            MemberB = MemberB & "'|"
            WithClause = WithClause & MemberB & "|"
            blnFound = ColumnClause <> ""
            If blnFound Then
                ColumnClause = ColumnClause & ","
            End If
            ColumnClause = ColumnClause & MyDrilldownHeirarchy & ".[B-found]"
        End If

#End Region

#Region " SEGMENT C"

        ' Segment C repeats B's pattern with the running total moved forward by one share. Its
        ' band starts after A + B even when B itself is disabled.
        blnFound = SegmentNumber_C > 0
        If blnFound Then
            SegmentQueryC = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
            ' For example, with shares of 0.2, 0.3 and 0.25, SUM becomes "75.00" and PREVIOUS
            ' becomes "50.00". C then aggregates the members between the top 50% and the top 75%.
            PercentSumC = FormatNumber((PercentageA + PercentageB + PercentageC) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            PercentPreviousC = FormatNumber((PercentageA + PercentageB) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            MemberC = ""
            PercentPreviousC = Replace(PercentPreviousC, ",", ".")
            PercentPreviousC = Replace(PercentPreviousC, "%", "")
            PercentSumC = Replace(PercentSumC, ",", ".")
            PercentSumC = Replace(PercentSumC, "%", "")
            SegmentQueryC = Replace(SegmentQueryC, "MEMBER_|_NAME", MyDrilldownMember)
            SegmentQueryC = Replace(SegmentQueryC, "LEVEL_|_NAME", MyDrilldownLevel)
            SegmentQueryC = Replace(SegmentQueryC, "MAX_|_MEMBERS", MyMaxMembers.ToString())
            SegmentQueryC = Replace(SegmentQueryC, "PERCENT_|_SUM", PercentSumC)
            SegmentQueryC = Replace(SegmentQueryC, "PERCENT_|_PREVIOUS", PercentPreviousC)
            SegmentQueryC = Replace(SegmentQueryC, "MEASURE_|", MyMeasure)
            MemberC = MemberC & "MEMBER|"
            MemberC = MemberC & MyDrilldownHeirarchy & ".[C-found]|"
            MemberC = MemberC & "AS|"
            MemberC = MemberC & "'|"
            MemberC = MemberC & "AGGREGATE|"
            MemberC = MemberC & "(|"
            MemberC = MemberC & "{" & SegmentQueryC & "}|"
            MemberC = MemberC & ")|"
            MemberC = MemberC & "'|"
            WithClause = WithClause & MemberC & "|"
            blnFound = ColumnClause <> ""
            If blnFound Then
                ColumnClause = ColumnClause & ","
            End If
            ColumnClause = ColumnClause & MyDrilldownHeirarchy & ".[C-found]"
        End If

#End Region

#Region " SEGMENT D"

        ' Segment D uses A through D for the upper running total and A through C for the lower
        ' one.
        blnFound = SegmentNumber_D > 0
        If blnFound Then
            SegmentQueryD = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
            ' Both totals are recomputed from the stored shares rather than carried over from
            ' segment C, so each segment's numbers depend only on the shares, never on which
            ' segments ran.
            PercentSumD = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            PercentPreviousD = FormatNumber((PercentageA + PercentageB + PercentageC) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            MemberD = ""
            PercentPreviousD = Replace(PercentPreviousD, ",", ".")
            PercentPreviousD = Replace(PercentPreviousD, "%", "")
            PercentSumD = Replace(PercentSumD, ",", ".")
            PercentSumD = Replace(PercentSumD, "%", "")
            SegmentQueryD = Replace(SegmentQueryD, "MEMBER_|_NAME", MyDrilldownMember)
            SegmentQueryD = Replace(SegmentQueryD, "LEVEL_|_NAME", MyDrilldownLevel)
            SegmentQueryD = Replace(SegmentQueryD, "MAX_|_MEMBERS", MyMaxMembers.ToString())
            SegmentQueryD = Replace(SegmentQueryD, "PERCENT_|_SUM", PercentSumD)
            SegmentQueryD = Replace(SegmentQueryD, "PERCENT_|_PREVIOUS", PercentPreviousD)
            SegmentQueryD = Replace(SegmentQueryD, "MEASURE_|", MyMeasure)
            MemberD = MemberD & "MEMBER|"
            MemberD = MemberD & MyDrilldownHeirarchy & ".[D-found]|"
            MemberD = MemberD & "AS|"
            MemberD = MemberD & "'|"
            MemberD = MemberD & "AGGREGATE|"
            MemberD = MemberD & "(|"
            MemberD = MemberD & "{" & SegmentQueryD & "}|"
            MemberD = MemberD & ")|"
            MemberD = MemberD & "'|"
            WithClause = WithClause & MemberD & "|"
            blnFound = ColumnClause <> ""
            If blnFound Then
                ColumnClause = ColumnClause & ","
            End If
            ColumnClause = ColumnClause & MyDrilldownHeirarchy & ".[D-found]"
        End If

#End Region

#Region " SEGMENT E"

        ' Segment E has the same structure: its upper bound adds PercentageE, and its lower bound
        ' is the total through D.
        blnFound = SegmentNumber_E > 0
        If blnFound Then
            SegmentQueryE = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
            PercentSumE = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            PercentPreviousE = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            MemberE = ""
            PercentPreviousE = Replace(PercentPreviousE, ",", ".")
            PercentPreviousE = Replace(PercentPreviousE, "%", "")
            PercentSumE = Replace(PercentSumE, ",", ".")
            PercentSumE = Replace(PercentSumE, "%", "")
            SegmentQueryE = Replace(SegmentQueryE, "MEMBER_|_NAME", MyDrilldownMember)
            SegmentQueryE = Replace(SegmentQueryE, "LEVEL_|_NAME", MyDrilldownLevel)
            SegmentQueryE = Replace(SegmentQueryE, "MAX_|_MEMBERS", MyMaxMembers.ToString())
            SegmentQueryE = Replace(SegmentQueryE, "PERCENT_|_SUM", PercentSumE)
            SegmentQueryE = Replace(SegmentQueryE, "PERCENT_|_PREVIOUS", PercentPreviousE)
            SegmentQueryE = Replace(SegmentQueryE, "MEASURE_|", MyMeasure)
            MemberE = MemberE & "MEMBER|"
            MemberE = MemberE & MyDrilldownHeirarchy & ".[E-found]|"
            MemberE = MemberE & "AS|"
            MemberE = MemberE & "'|"
            MemberE = MemberE & "AGGREGATE|"
            MemberE = MemberE & "(|"
            MemberE = MemberE & "{" & SegmentQueryE & "}|"
            MemberE = MemberE & ")|"
            MemberE = MemberE & "'|"
            WithClause = WithClause & MemberE & "|"
            blnFound = ColumnClause <> ""
            If blnFound Then
                ColumnClause = ColumnClause & ","
            End If
            ColumnClause = ColumnClause & MyDrilldownHeirarchy & ".[E-found]"
        End If

#End Region

#Region " SEGMENT F"

        ' Segment F bands the members between the running totals through E and through F.
        blnFound = SegmentNumber_F > 0
        If blnFound Then
            SegmentQueryF = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
            PercentSumF = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE + PercentageF) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            PercentPreviousF = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            MemberF = ""
            PercentPreviousF = Replace(PercentPreviousF, ",", ".")
            PercentPreviousF = Replace(PercentPreviousF, "%", "")
            PercentSumF = Replace(PercentSumF, ",", ".")
            PercentSumF = Replace(PercentSumF, "%", "")
            SegmentQueryF = Replace(SegmentQueryF, "MEMBER_|_NAME", MyDrilldownMember)
            SegmentQueryF = Replace(SegmentQueryF, "LEVEL_|_NAME", MyDrilldownLevel)
            SegmentQueryF = Replace(SegmentQueryF, "MAX_|_MEMBERS", MyMaxMembers.ToString())
            SegmentQueryF = Replace(SegmentQueryF, "PERCENT_|_SUM", PercentSumF)
            SegmentQueryF = Replace(SegmentQueryF, "PERCENT_|_PREVIOUS", PercentPreviousF)
            SegmentQueryF = Replace(SegmentQueryF, "MEASURE_|", MyMeasure)
            MemberF = MemberF & "MEMBER|"
            MemberF = MemberF & MyDrilldownHeirarchy & ".[F-found]|"
            MemberF = MemberF & "AS|"
            MemberF = MemberF & "'|"
            MemberF = MemberF & "AGGREGATE|"
            MemberF = MemberF & "(|"
            MemberF = MemberF & "{" & SegmentQueryF & "}|"
            MemberF = MemberF & ")|"
            MemberF = MemberF & "'|"
            WithClause = WithClause & MemberF & "|"
            blnFound = ColumnClause <> ""
            If blnFound Then
                ColumnClause = ColumnClause & ","
            End If
            ColumnClause = ColumnClause & MyDrilldownHeirarchy & ".[F-found]"
        End If

#End Region

#Region " SEGMENT G"

        ' Segment G bands the members between the running totals through F and through G.
        blnFound = SegmentNumber_G > 0
        If blnFound Then
            SegmentQueryG = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
            PercentSumG = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE + PercentageF + PercentageG) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            PercentPreviousG = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE + PercentageF) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            MemberG = ""
            PercentPreviousG = Replace(PercentPreviousG, ",", ".")
            PercentPreviousG = Replace(PercentPreviousG, "%", "")
            PercentSumG = Replace(PercentSumG, ",", ".")
            PercentSumG = Replace(PercentSumG, "%", "")
            SegmentQueryG = Replace(SegmentQueryG, "MEMBER_|_NAME", MyDrilldownMember)
            SegmentQueryG = Replace(SegmentQueryG, "LEVEL_|_NAME", MyDrilldownLevel)
            SegmentQueryG = Replace(SegmentQueryG, "MAX_|_MEMBERS", MyMaxMembers.ToString())
            SegmentQueryG = Replace(SegmentQueryG, "PERCENT_|_SUM", PercentSumG)
            SegmentQueryG = Replace(SegmentQueryG, "PERCENT_|_PREVIOUS", PercentPreviousG)
            SegmentQueryG = Replace(SegmentQueryG, "MEASURE_|", MyMeasure)
            MemberG = MemberG & "MEMBER|"
            MemberG = MemberG & MyDrilldownHeirarchy & ".[G-found]|"
            MemberG = MemberG & "AS|"
            MemberG = MemberG & "'|"
            MemberG = MemberG & "AGGREGATE|"
            MemberG = MemberG & "(|"
            MemberG = MemberG & "{" & SegmentQueryG & "}|"
            MemberG = MemberG & ")|"
            MemberG = MemberG & "'|"
            WithClause = WithClause & MemberG & "|"
            blnFound = ColumnClause <> ""
            If blnFound Then
                ColumnClause = ColumnClause & ","
            End If
            ColumnClause = ColumnClause & MyDrilldownHeirarchy & ".[G-found]"
        End If

#End Region

#Region " SEGMENT H"

        ' Segment H bands the members between the running totals through G and through H.
        blnFound = SegmentNumber_H > 0
        If blnFound Then
            SegmentQueryH = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
            PercentSumH = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE + PercentageF + PercentageG + PercentageH) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            PercentPreviousH = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE + PercentageF + PercentageG) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            MemberH = ""
            PercentPreviousH = Replace(PercentPreviousH, ",", ".")
            PercentPreviousH = Replace(PercentPreviousH, "%", "")
            PercentSumH = Replace(PercentSumH, ",", ".")
            PercentSumH = Replace(PercentSumH, "%", "")
            SegmentQueryH = Replace(SegmentQueryH, "MEMBER_|_NAME", MyDrilldownMember)
            SegmentQueryH = Replace(SegmentQueryH, "LEVEL_|_NAME", MyDrilldownLevel)
            SegmentQueryH = Replace(SegmentQueryH, "MAX_|_MEMBERS", MyMaxMembers.ToString())
            SegmentQueryH = Replace(SegmentQueryH, "PERCENT_|_SUM", PercentSumH)
            SegmentQueryH = Replace(SegmentQueryH, "PERCENT_|_PREVIOUS", PercentPreviousH)
            SegmentQueryH = Replace(SegmentQueryH, "MEASURE_|", MyMeasure)
            MemberH = MemberH & "MEMBER|"
            MemberH = MemberH & MyDrilldownHeirarchy & ".[H-found]|"
            MemberH = MemberH & "AS|"
            MemberH = MemberH & "'|"
            MemberH = MemberH & "AGGREGATE|"
            MemberH = MemberH & "(|"
            MemberH = MemberH & "{" & SegmentQueryH & "}|"
            MemberH = MemberH & ")|"
            MemberH = MemberH & "'|"
            WithClause = WithClause & MemberH & "|"
            blnFound = ColumnClause <> ""
            If blnFound Then
                ColumnClause = ColumnClause & ","
            End If
            ColumnClause = ColumnClause & MyDrilldownHeirarchy & ".[H-found]"
        End If

#End Region

#Region " SEGMENT I"

        blnFound = SegmentNumber_I > 0
        If blnFound Then
            SegmentQueryI = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
            PercentSumI = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE + PercentageF + PercentageG + PercentageH + PercentageI) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            PercentPreviousI = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE + PercentageF + PercentageG + PercentageH) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            MemberI = ""
            PercentPreviousI = Replace(PercentPreviousI, ",", ".")
            PercentPreviousI = Replace(PercentPreviousI, "%", "")
            PercentSumI = Replace(PercentSumI, ",", ".")
            PercentSumI = Replace(PercentSumI, "%", "")
            SegmentQueryI = Replace(SegmentQueryI, "MEMBER_|_NAME", MyDrilldownMember)
            SegmentQueryI = Replace(SegmentQueryI, "LEVEL_|_NAME", MyDrilldownLevel)
            SegmentQueryI = Replace(SegmentQueryI, "MAX_|_MEMBERS", MyMaxMembers.ToString())
            SegmentQueryI = Replace(SegmentQueryI, "PERCENT_|_SUM", PercentSumI)
            SegmentQueryI = Replace(SegmentQueryI, "PERCENT_|_PREVIOUS", PercentPreviousI)
            SegmentQueryI = Replace(SegmentQueryI, "MEASURE_|", MyMeasure)
            MemberI = MemberI & "MEMBER|"
            MemberI = MemberI & MyDrilldownHeirarchy & ".[I-found]|"
            MemberI = MemberI & "AS|"
            MemberI = MemberI & "'|"
            MemberI = MemberI & "AGGREGATE|"
            MemberI = MemberI & "(|"
            MemberI = MemberI & "{" & SegmentQueryI & "}|"
            MemberI = MemberI & ")|"
            MemberI = MemberI & "'|"
            WithClause = WithClause & MemberI & "|"
            blnFound = ColumnClause <> ""
            If blnFound Then
                ColumnClause = ColumnClause & ","
            End If
            ColumnClause = ColumnClause & MyDrilldownHeirarchy & ".[I-found]"
        End If

#End Region

#Region " SEGMENT J"

        blnFound = SegmentNumber_J > 0
        If blnFound Then
            SegmentQueryJ = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
            ' If the shares add up past 1, the upper total goes above 100. TopPercent then keeps
            ' every member of the capped pool, so this band takes whatever the earlier bands left.
            PercentSumJ = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE + PercentageF + PercentageG + PercentageH + PercentageI + PercentageJ) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            PercentPreviousJ = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD + PercentageE + PercentageF + PercentageG + PercentageH + PercentageI) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            MemberJ = ""
            PercentPreviousJ = Replace(PercentPreviousJ, ",", ".")
            PercentPreviousJ = Replace(PercentPreviousJ, "%", "")
            PercentSumJ = Replace(PercentSumJ, ",", ".")
            PercentSumJ = Replace(PercentSumJ, "%", "")
            SegmentQueryJ = Replace(SegmentQueryJ, "MEMBER_|_NAME", MyDrilldownMember)
            SegmentQueryJ = Replace(SegmentQueryJ, "LEVEL_|_NAME", MyDrilldownLevel)
            SegmentQueryJ = Replace(SegmentQueryJ, "MAX_|_MEMBERS", MyMaxMembers.ToString())
            SegmentQueryJ = Replace(SegmentQueryJ, "PERCENT_|_SUM", PercentSumJ)
            SegmentQueryJ = Replace(SegmentQueryJ, "PERCENT_|_PREVIOUS", PercentPreviousJ)
            SegmentQueryJ = Replace(SegmentQueryJ, "MEASURE_|", MyMeasure)
            MemberJ = MemberJ & "MEMBER|"
            MemberJ = MemberJ & MyDrilldownHeirarchy & ".[J-found]|"
            MemberJ = MemberJ & "AS|"
            MemberJ = MemberJ & "'|"
            MemberJ = MemberJ & "AGGREGATE|"
            MemberJ = MemberJ & "(|"
            MemberJ = MemberJ & "{" & SegmentQueryJ & "}|"
            MemberJ = MemberJ & ")|"
            MemberJ = MemberJ & "'|"
            WithClause = WithClause & MemberJ & "|"
            blnFound = ColumnClause <> ""
            If blnFound Then
                ColumnClause = ColumnClause & ","
            End If
            ' Members are listed in segment order A through J, so the rows of the result follow
            ' that order.
            ColumnClause = ColumnClause & MyDrilldownHeirarchy & ".[J-found]"
        End If

#End Region

        ' If no segment is enabled, ColumnClause is empty and axis 1 becomes an empty set in
        ' braces.
        MdxQuery = MdxQuery & ColumnClause & "|"
        MdxQuery = MdxQuery & "}|"
        ' The closing brace ends the NON EMPTY set that was opened before the segments, and ON
        ' AXIS(1) places that set on the rows.
        MdxQuery = MdxQuery & "ON AXIS(1)|"
        ' The cube name is wrapped in square brackets here, so the caller passes it without
        ' brackets.
        MdxQuery = MdxQuery & "FROM|[" & MyCubeName & "]|"

        'First we create the WHERE Clause
        MdxQuery = MdxQuery & MyWhereClause & "|"

        ' The WITH block is written only when at least one segment defined a member. With no
        ' segments, the query starts directly at SELECT.
        blnFound = WithClause <> ""
        If blnFound Then
            ' The keyword and the definitions go in front of the whole SELECT body, because MDX
            ' requires WITH to come first. The extra pipe separates the last definition from
            ' SELECT.
            WithClause = "WITH|" & WithClause
            MdxQuery = WithClause & "|" & MdxQuery
        End If

        strQuery = MdxQuery

        ' The returned text still holds every pipe separator, including the doubled pipes after
        ' each member definition.
        Return strQuery

    End Function

#End Region


End Class
End Namespace
