' Builds a single MDX query that splits the members of one drill-down level into consecutive
' segments ranked by a measure, and returns it as a string. The function first defines a shared
' base set: the non-empty descendants at the requested level, cut to the largest MyMaxMembers by
' the measure. Segments A to J each become a calculated member that aggregates one slice of that
' base set. Each slice runs from the cumulative share of all earlier contributions to the
' cumulative share including its own, taken from the class members SegmentContribution_A to
' SegmentContribution_J. A segment appears only when its SegmentNumber_ member is positive. The
' calculated members make up the row axis, and the caller's column clause, cube name and where
' clause complete the query.
Namespace Analysis
    Partial Public Class SegementationSimulation


        '***************************************************'
        'Segemntation Simulation'
        Public Function GetMdxSegement_Aggregate_Expected(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, ByRef MyDrilldownHeirarchy As String, Optional ByVal MyMaxMembers As Integer = 500) As String

            ' Returns a query shaped as "WITH|<set and member definitions>||SELECT|<columns>|,|NON
            ' EMPTY|{|<segment members>|}|ON AXIS(1)|FROM|[cube]|<where>|". Every fragment is
            ' followed by "|", and the returned string still contains these separators. The ByRef
            ' parameters are only read here and are never assigned. MyMaxMembers caps the size of
            ' the base set that every segment is cut from.
            Dim MdxString As String
            Dim MdxWithString As String
            Dim MdxSelectString As String
            Dim MyMemberSet As String

            ' Each PercentSum/PercentPrevious pair holds two cut points as plain decimal strings
            ' such as "0.50". The first is the cumulative share up to and including the segment,
            ' and the second is the share of all earlier segments. Segment A only needs PercentA,
            ' because its earlier share is always zero.
            Dim PercentA As String
            Dim PercentPreviousB As String
            Dim PercentSumB As String
            Dim PercentPreviousC As String
            Dim PercentSumC As String
            Dim PercentPreviousD As String
            Dim PercentSumD As String
            Dim PercentPreviousE As String
            Dim PercentSumE As String
            Dim PercentPreviousF As String
            Dim PercentSumF As String
            Dim PercentPreviousG As String
            Dim PercentSumG As String
            Dim PercentPreviousH As String
            Dim PercentSumH As String
            Dim PercentPreviousI As String
            Dim PercentSumI As String
            Dim PercentPreviousJ As String
            Dim PercentSumJ As String

            ' Within each segment block, its MdxSelect variable is reused three times in turn:
            ' first for the cumulative TopCount, then for the earlier TopCount, and finally for
            ' the Except expression. Each value is copied into MdxWith before the next one
            ' overwrites it.
            Dim MdxSelectA As String
            Dim MdxSelectB As String
            Dim MdxSelectC As String
            Dim MdxSelectD As String
            Dim MdxSelectE As String
            Dim MdxSelectF As String
            Dim MdxSelectG As String
            Dim MdxSelectH As String
            Dim MdxSelectI As String
            Dim MdxSelectJ As String

            ' Collects the WITH definitions for one segment, which are the two helper sets and the
            ' calculated member. The collected text is appended to MdxWithString only when the
            ' segment is included.
            Dim MdxWithA As String
            Dim MdxWithB As String
            Dim MdxWithC As String
            Dim MdxWithD As String
            Dim MdxWithE As String
            Dim MdxWithF As String
            Dim MdxWithG As String
            Dim MdxWithH As String
            Dim MdxWithI As String
            Dim MdxWithJ As String

            ' A scratch flag reused for every inclusion test and every comma test below.
            Dim myIf As Boolean

            'initialize'
            MdxString = ""
            ' MdxWithString and MdxSelectString are built up separately from MdxString. They are
            ' joined into the final query only after all ten segment blocks have run.
            MdxWithString = ""
            MdxSelectString = ""

            ' MyColumnClause goes directly after SELECT, and a comma follows it. The code adds no
            ' axis keyword for it, so the caller's clause must carry its own axis placement.
            MdxString = MdxString & "SELECT|"
            MdxString = MdxString & MyColumnClause & "|"
            MdxString = MdxString & ",|"
            ' NON EMPTY applies to the row set, so a segment member whose cells are all empty
            ' under the column clause drops out of the result.
            MdxString = MdxString & "NON EMPTY|"
            MdxString = MdxString & "{|"

            'segment member set
            MyMemberSet = "TopCount(FILTER({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},NOT IsEmpty(MEASURE_|)),MAX_|_MEMBERS,MEASURE_|)"
            MyMemberSet = Replace(MyMemberSet, "MEMBER_|_NAME", MyDrilldownMember)
            MyMemberSet = Replace(MyMemberSet, "LEVEL_|_NAME", MyDrilldownLevel)
            MyMemberSet = Replace(MyMemberSet, "MAX_|_MEMBERS", MyMaxMembers.ToString())
            ' MEASURE_| appears twice in the template, once for the filter and once for the
            ' ranking, and Replace substitutes every occurrence.
            MyMemberSet = Replace(MyMemberSet, "MEASURE_|", MyMeasure)

            ' The base set is always defined, whatever segments follow. Every segment refers to it
            ' by the name [PP-SEG-EXPECTED-Members], so the segments are cut from the same ranked
            ' list.
            MdxWithString = MdxWithString & "SET|"
            MdxWithString = MdxWithString & "[PP-SEG-EXPECTED-Members]|"
            MdxWithString = MdxWithString & "AS|"
            MdxWithString = MdxWithString & "'|"
            MdxWithString = MdxWithString & MyMemberSet & "|"
            MdxWithString = MdxWithString & "'|"

            '************************************************'
            '       Expected Segements'

            'A
            myIf = SegmentNumber_A > 0
            ' Only a positive SegmentNumber_A includes segment A. A value of zero or a negative
            ' value skips it, adding no definition and no row member.
            If myIf Then
                MdxSelectA = ""
                ' Two decimals with a leading digit turn SegmentContribution_A = 25 into "0.25", never
                ' ".25". Only two decimals of the fraction survive, so shares are resolved to
                ' whole percents.
                PercentA = FormatNumber(SegmentContribution_A * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                MdxWithA = ""
                ' Replacing "," with "." keeps the number valid in MDX when the current culture
                ' writes decimals with a comma. Stripping the "%" added above leaves a bare
                ' fraction to multiply the member count by.
                PercentA = Replace(PercentA, ",", ".")
                PercentA = Replace(PercentA, "%", "")
                ' A starts at the top of the ranking, so it needs no Except. With PercentA "0.25"
                ' and 400 members in the base set, A is the 100 members with the largest measure.
                MdxSelectA = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|,MEASURE_|)"
                MdxSelectA = Replace(MdxSelectA, "PERCENT_|", PercentA)
                MdxSelectA = Replace(MdxSelectA, "MEASURE_|", MyMeasure)
                ' The calculated member is placed on MyDrilldownHeirarchy, so it sits on the row
                ' axis in place of the real members. Its value is the AGGREGATE of the measure
                ' over the selected set.
                MdxWithA = MdxWithA & "MEMBER|"
                MdxWithA = MdxWithA & MyDrilldownHeirarchy & ".[A-expected]|"
                MdxWithA = MdxWithA & "AS|"
                MdxWithA = MdxWithA & "'|"
                MdxWithA = MdxWithA & "AGGREGATE|"
                MdxWithA = MdxWithA & "(|"
                MdxWithA = MdxWithA & "{" & MdxSelectA & "}|"
                MdxWithA = MdxWithA & ")|"
                MdxWithA = MdxWithA & "'|"
                ' Each segment's definitions are followed by an extra "|", so consecutive segment
                ' blocks in the WITH part are separated by "||".
                MdxWithString = MdxWithString & MdxWithA & "|"
                ' A comma is added only when a member is already listed. This means the row list
                ' never starts with a comma, whichever segments are skipped.
                myIf = MdxSelectString <> ""
                If myIf Then
                    MdxSelectString = MdxSelectString & ","
                End If
                MdxSelectString = MdxSelectString & MyDrilldownHeirarchy & ".[A-expected]"
            End If

            'A-B
            myIf = SegmentNumber_B > 0
            ' B's cut points always include SegmentContribution_A, even when SegmentNumber_A is
            ' not positive and A is left out. B therefore covers the same ranks whether or not A
            ' is shown.
            If myIf Then
                MdxSelectB = ""
                ' Cut points are cumulative. With SegmentContribution_A = 20 and SegmentContribution_B = 30, the sum
                ' here is "0.50" and the previous cut below is "0.20". On a base set of 400
                ' members, B then covers the 81st to the 200th member by the measure.
                PercentSumB = FormatNumber((SegmentContribution_A + SegmentContribution_B) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                ' The earlier cut for B is A's share alone. This matches the cut that segment A
                ' itself uses, so the two slices meet without a gap or overlap, apart from any
                ' rounding to two decimals.
                PercentPreviousB = FormatNumber(SegmentContribution_A * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                MdxWithB = ""
                PercentPreviousB = Replace(PercentPreviousB, ",", ".")
                PercentPreviousB = Replace(PercentPreviousB, "%", "")
                PercentSumB = Replace(PercentSumB, ",", ".")
                PercentSumB = Replace(PercentSumB, "%", "")
                ' The first TopCount takes the cumulative share and is stored as the set
                ' [PP-SEG-EXPECTED-A-B].
                MdxSelectB = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_SUM,MEASURE_|)"
                MdxSelectB = Replace(MdxSelectB, "PERCENT_|_SUM", PercentSumB)
                MdxSelectB = Replace(MdxSelectB, "MEASURE_|", MyMeasure)
                MdxWithB = MdxWithB & "SET|"
                MdxWithB = MdxWithB & "[PP-SEG-EXPECTED-A-B]|"
                MdxWithB = MdxWithB & "AS|"
                MdxWithB = MdxWithB & "'|"
                MdxWithB = MdxWithB & MdxSelectB & "|"
                MdxWithB = MdxWithB & "'|"
                ' The second TopCount takes the earlier share. It is stored under the name
                ' [PP-SEG-EXPECTED-B], so despite its name that set holds the members ranked
                ' before B.
                MdxSelectB = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_PREVIOUS,MEASURE_|)"
                MdxSelectB = Replace(MdxSelectB, "PERCENT_|_PREVIOUS", PercentPreviousB)
                MdxSelectB = Replace(MdxSelectB, "MEASURE_|", MyMeasure)
                MdxWithB = MdxWithB & "SET|"
                MdxWithB = MdxWithB & "[PP-SEG-EXPECTED-B]|"
                MdxWithB = MdxWithB & "AS|"
                MdxWithB = MdxWithB & "'|"
                MdxWithB = MdxWithB & MdxSelectB & "|"
                MdxWithB = MdxWithB & "'|"
                MdxSelectB = ""
                ' B is the cumulative cut minus the earlier cut. If SegmentContribution_B is 0, both cuts
                ' are equal and B-expected aggregates an empty set.
                MdxSelectB = MdxSelectB & "Except(|"
                MdxSelectB = MdxSelectB & "[PP-SEG-EXPECTED-A-B]"
                MdxSelectB = MdxSelectB & ",|"
                MdxSelectB = MdxSelectB & "[PP-SEG-EXPECTED-B]"
                MdxSelectB = MdxSelectB & ")|"
                ' B-expected aggregates only the members in the cumulative cut that are not
                ' already in the earlier cut.
                MdxWithB = MdxWithB & "MEMBER|"
                MdxWithB = MdxWithB & MyDrilldownHeirarchy & ".[B-expected]|"
                MdxWithB = MdxWithB & "AS|"
                MdxWithB = MdxWithB & "'|"
                MdxWithB = MdxWithB & "AGGREGATE|"
                MdxWithB = MdxWithB & "(|"
                MdxWithB = MdxWithB & "{" & MdxSelectB & "}|"
                MdxWithB = MdxWithB & ")|"
                MdxWithB = MdxWithB & "'|"
                MdxWithString = MdxWithString & MdxWithB & "|"
                ' The same comma rule as for A keeps the row list well formed when A was skipped
                ' and B comes first.
                myIf = MdxSelectString <> ""
                If myIf Then
                    MdxSelectString = MdxSelectString & ","
                End If
                MdxSelectString = MdxSelectString & MyDrilldownHeirarchy & ".[B-expected]"
            End If

            'A-B-C
            myIf = SegmentNumber_C > 0
            ' C follows B's pattern one step further. With A=20, B=30 and C=25 on 400 base
            ' members, the cuts are 0.75 and 0.50, so C is the top 300 minus the top 200, which is
            ' the 201st to the 300th member.
            If myIf Then
                MdxSelectC = ""
                ' If the contributions add up to more than 100, the factor passes 1. For example,
                ' 1.20 on 400 members asks TopCount for 480 members, which returns the whole set.
                ' Any later segment whose earlier cut also passes 1 then aggregates an empty set.
                PercentSumC = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                PercentPreviousC = FormatNumber((SegmentContribution_A + SegmentContribution_B) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                MdxWithC = ""
                PercentPreviousC = Replace(PercentPreviousC, ",", ".")
                PercentPreviousC = Replace(PercentPreviousC, "%", "")
                PercentSumC = Replace(PercentSumC, ",", ".")
                PercentSumC = Replace(PercentSumC, "%", "")
                MdxSelectC = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_SUM,MEASURE_|)"
                MdxSelectC = Replace(MdxSelectC, "PERCENT_|_SUM", PercentSumC)
                MdxSelectC = Replace(MdxSelectC, "MEASURE_|", MyMeasure)
                ' Each segment uses its own pair of set names, so all ten blocks can coexist in
                ' one WITH clause without their definitions clashing.
                MdxWithC = MdxWithC & "SET|"
                MdxWithC = MdxWithC & "[PP-SEG-EXPECTED-A-B-C]|"
                MdxWithC = MdxWithC & "AS|"
                MdxWithC = MdxWithC & "'|"
                MdxWithC = MdxWithC & MdxSelectC & "|"
                MdxWithC = MdxWithC & "'|"
                MdxSelectC = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_PREVIOUS,MEASURE_|)"
                MdxSelectC = Replace(MdxSelectC, "PERCENT_|_PREVIOUS", PercentPreviousC)
                MdxSelectC = Replace(MdxSelectC, "MEASURE_|", MyMeasure)
                MdxWithC = MdxWithC & "SET|"
                MdxWithC = MdxWithC & "[PP-SEG-EXPECTED-C]|"
                MdxWithC = MdxWithC & "AS|"
                MdxWithC = MdxWithC & "'|"
                MdxWithC = MdxWithC & MdxSelectC & "|"
                MdxWithC = MdxWithC & "'|"
                ' The Except text is built with "|" inside it. It only becomes part of the query
                ' once it is wrapped by the AGGREGATE member definition below.
                MdxSelectC = ""
                MdxSelectC = MdxSelectC & "Except(|"
                MdxSelectC = MdxSelectC & "[PP-SEG-EXPECTED-A-B-C]"
                MdxSelectC = MdxSelectC & ",|"
                MdxSelectC = MdxSelectC & "[PP-SEG-EXPECTED-C]"
                MdxSelectC = MdxSelectC & ")|"
                MdxWithC = MdxWithC & "MEMBER|"
                MdxWithC = MdxWithC & MyDrilldownHeirarchy & ".[C-expected]|"
                MdxWithC = MdxWithC & "AS|"
                MdxWithC = MdxWithC & "'|"
                MdxWithC = MdxWithC & "AGGREGATE|"
                MdxWithC = MdxWithC & "(|"
                MdxWithC = MdxWithC & "{" & MdxSelectC & "}|"
                MdxWithC = MdxWithC & ")|"
                MdxWithC = MdxWithC & "'|"
                MdxWithString = MdxWithString & MdxWithC & "|"
                myIf = MdxSelectString <> ""
                If myIf Then
                    MdxSelectString = MdxSelectString & ","
                End If
                MdxSelectString = MdxSelectString & MyDrilldownHeirarchy & ".[C-expected]"
            End If

            'A-B-C-D
            myIf = SegmentNumber_D > 0
            ' D repeats the pattern, cutting between the sums of contributions A to C and A to D.
            If myIf Then
                MdxSelectD = ""
                ' With A to D each at 10 on 500 base members, the cuts are 0.40 and 0.30, so D is
                ' the top 200 minus the top 150, which is the 151st to the 200th member.
                PercentSumD = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                PercentPreviousD = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                MdxWithD = ""
                PercentPreviousD = Replace(PercentPreviousD, ",", ".")
                PercentPreviousD = Replace(PercentPreviousD, "%", "")
                PercentSumD = Replace(PercentSumD, ",", ".")
                PercentSumD = Replace(PercentSumD, "%", "")
                MdxSelectD = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_SUM,MEASURE_|)"
                MdxSelectD = Replace(MdxSelectD, "PERCENT_|_SUM", PercentSumD)
                MdxSelectD = Replace(MdxSelectD, "MEASURE_|", MyMeasure)
                MdxWithD = MdxWithD & "SET|"
                MdxWithD = MdxWithD & "[PP-SEG-EXPECTED-A-B-C-D]|"
                MdxWithD = MdxWithD & "AS|"
                MdxWithD = MdxWithD & "'|"
                MdxWithD = MdxWithD & MdxSelectD & "|"
                MdxWithD = MdxWithD & "'|"
                MdxSelectD = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_PREVIOUS,MEASURE_|)"
                MdxSelectD = Replace(MdxSelectD, "PERCENT_|_PREVIOUS", PercentPreviousD)
                MdxSelectD = Replace(MdxSelectD, "MEASURE_|", MyMeasure)
                MdxWithD = MdxWithD & "SET|"
                MdxWithD = MdxWithD & "[PP-SEG-EXPECTED-D]|"
                MdxWithD = MdxWithD & "AS|"
                MdxWithD = MdxWithD & "'|"
                MdxWithD = MdxWithD & MdxSelectD & "|"
                MdxWithD = MdxWithD & "'|"
                MdxSelectD = ""
                MdxSelectD = MdxSelectD & "Except(|"
                MdxSelectD = MdxSelectD & "[PP-SEG-EXPECTED-A-B-C-D]"
                MdxSelectD = MdxSelectD & ",|"
                MdxSelectD = MdxSelectD & "[PP-SEG-EXPECTED-D]"
                MdxSelectD = MdxSelectD & ")|"
                ' The member name ends in "-expected" like every segment, so the ten row members
                ' can be told apart only by their leading letter.
                MdxWithD = MdxWithD & "MEMBER|"
                MdxWithD = MdxWithD & MyDrilldownHeirarchy & ".[D-expected]|"
                MdxWithD = MdxWithD & "AS|"
                MdxWithD = MdxWithD & "'|"
                MdxWithD = MdxWithD & "AGGREGATE|"
                MdxWithD = MdxWithD & "(|"
                MdxWithD = MdxWithD & "{" & MdxSelectD & "}|"
                MdxWithD = MdxWithD & ")|"
                MdxWithD = MdxWithD & "'|"
                MdxWithString = MdxWithString & MdxWithD & "|"
                myIf = MdxSelectString <> ""
                If myIf Then
                    MdxSelectString = MdxSelectString & ","
                End If
                MdxSelectString = MdxSelectString & MyDrilldownHeirarchy & ".[D-expected]"
            End If

            'A-B-C-D-E
            myIf = SegmentNumber_E > 0
            ' E cuts between the sums of contributions A to D and A to E. Every contribution still
            ' counts toward the cut, whether or not its segment is shown.
            If myIf Then
                MdxSelectE = ""
                ' Both cut points are rounded to two decimals independently. Because E's earlier
                ' cut is computed from the same four contributions as D's cumulative cut, the two
                ' strings are identical and the slices still meet exactly.
                PercentSumE = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                PercentPreviousE = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                MdxWithE = ""
                PercentPreviousE = Replace(PercentPreviousE, ",", ".")
                PercentPreviousE = Replace(PercentPreviousE, "%", "")
                PercentSumE = Replace(PercentSumE, ",", ".")
                PercentSumE = Replace(PercentSumE, "%", "")
                MdxSelectE = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_SUM,MEASURE_|)"
                MdxSelectE = Replace(MdxSelectE, "PERCENT_|_SUM", PercentSumE)
                MdxSelectE = Replace(MdxSelectE, "MEASURE_|", MyMeasure)
                MdxWithE = MdxWithE & "SET|"
                MdxWithE = MdxWithE & "[PP-SEG-EXPECTED-A-B-C-D-E]|"
                MdxWithE = MdxWithE & "AS|"
                MdxWithE = MdxWithE & "'|"
                MdxWithE = MdxWithE & MdxSelectE & "|"
                MdxWithE = MdxWithE & "'|"
                MdxSelectE = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_PREVIOUS,MEASURE_|)"
                MdxSelectE = Replace(MdxSelectE, "PERCENT_|_PREVIOUS", PercentPreviousE)
                MdxSelectE = Replace(MdxSelectE, "MEASURE_|", MyMeasure)
                MdxWithE = MdxWithE & "SET|"
                MdxWithE = MdxWithE & "[PP-SEG-EXPECTED-E]|"
                MdxWithE = MdxWithE & "AS|"
                MdxWithE = MdxWithE & "'|"
                MdxWithE = MdxWithE & MdxSelectE & "|"
                MdxWithE = MdxWithE & "'|"
                MdxSelectE = ""
                MdxSelectE = MdxSelectE & "Except(|"
                MdxSelectE = MdxSelectE & "[PP-SEG-EXPECTED-A-B-C-D-E]"
                MdxSelectE = MdxSelectE & ",|"
                MdxSelectE = MdxSelectE & "[PP-SEG-EXPECTED-E]"
                MdxSelectE = MdxSelectE & ")|"
                MdxWithE = MdxWithE & "MEMBER|"
                MdxWithE = MdxWithE & MyDrilldownHeirarchy & ".[E-expected]|"
                MdxWithE = MdxWithE & "AS|"
                MdxWithE = MdxWithE & "'|"
                MdxWithE = MdxWithE & "AGGREGATE|"
                MdxWithE = MdxWithE & "(|"
                MdxWithE = MdxWithE & "{" & MdxSelectE & "}|"
                MdxWithE = MdxWithE & ")|"
                MdxWithE = MdxWithE & "'|"
                MdxWithString = MdxWithString & MdxWithE & "|"
                myIf = MdxSelectString <> ""
                If myIf Then
                    MdxSelectString = MdxSelectString & ","
                End If
                MdxSelectString = MdxSelectString & MyDrilldownHeirarchy & ".[E-expected]"
            End If

            'A-B-C-D-E-F
            myIf = SegmentNumber_F > 0
            ' F cuts between the sums of contributions A to E and A to F.
            If myIf Then
                MdxSelectF = ""
                PercentSumF = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E + SegmentContribution_F) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                PercentPreviousF = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                MdxWithF = ""
                PercentPreviousF = Replace(PercentPreviousF, ",", ".")
                PercentPreviousF = Replace(PercentPreviousF, "%", "")
                PercentSumF = Replace(PercentSumF, ",", ".")
                PercentSumF = Replace(PercentSumF, "%", "")
                MdxSelectF = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_SUM,MEASURE_|)"
                MdxSelectF = Replace(MdxSelectF, "PERCENT_|_SUM", PercentSumF)
                MdxSelectF = Replace(MdxSelectF, "MEASURE_|", MyMeasure)
                MdxWithF = MdxWithF & "SET|"
                MdxWithF = MdxWithF & "[PP-SEG-EXPECTED-A-B-C-D-E-F]|"
                MdxWithF = MdxWithF & "AS|"
                MdxWithF = MdxWithF & "'|"
                MdxWithF = MdxWithF & MdxSelectF & "|"
                MdxWithF = MdxWithF & "'|"
                MdxSelectF = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_PREVIOUS,MEASURE_|)"
                MdxSelectF = Replace(MdxSelectF, "PERCENT_|_PREVIOUS", PercentPreviousF)
                MdxSelectF = Replace(MdxSelectF, "MEASURE_|", MyMeasure)
                MdxWithF = MdxWithF & "SET|"
                MdxWithF = MdxWithF & "[PP-SEG-EXPECTED-F]|"
                MdxWithF = MdxWithF & "AS|"
                MdxWithF = MdxWithF & "'|"
                MdxWithF = MdxWithF & MdxSelectF & "|"
                MdxWithF = MdxWithF & "'|"
                MdxSelectF = ""
                MdxSelectF = MdxSelectF & "Except(|"
                MdxSelectF = MdxSelectF & "[PP-SEG-EXPECTED-A-B-C-D-E-F]"
                MdxSelectF = MdxSelectF & ",|"
                MdxSelectF = MdxSelectF & "[PP-SEG-EXPECTED-F]"
                MdxSelectF = MdxSelectF & ")|"
                ' The calculated member is added to the row list only after its definition has
                ' been appended to MdxWithString, so every listed member has a definition in the
                ' WITH part.
                MdxWithF = MdxWithF & "MEMBER|"
                MdxWithF = MdxWithF & MyDrilldownHeirarchy & ".[F-expected]|"
                MdxWithF = MdxWithF & "AS|"
                MdxWithF = MdxWithF & "'|"
                MdxWithF = MdxWithF & "AGGREGATE|"
                MdxWithF = MdxWithF & "(|"
                MdxWithF = MdxWithF & "{" & MdxSelectF & "}|"
                MdxWithF = MdxWithF & ")|"
                MdxWithF = MdxWithF & "'|"
                MdxWithString = MdxWithString & MdxWithF & "|"
                myIf = MdxSelectString <> ""
                If myIf Then
                    MdxSelectString = MdxSelectString & ","
                End If
                MdxSelectString = MdxSelectString & MyDrilldownHeirarchy & ".[F-expected]"
            End If

            'A-B-C-D-E-F-G
            myIf = SegmentNumber_G > 0
            ' G cuts between the sums of contributions A to F and A to G.
            If myIf Then
                MdxSelectG = ""
                PercentSumG = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E + SegmentContribution_F + SegmentContribution_G) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                PercentPreviousG = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E + SegmentContribution_F) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                MdxWithG = ""
                PercentPreviousG = Replace(PercentPreviousG, ",", ".")
                PercentPreviousG = Replace(PercentPreviousG, "%", "")
                PercentSumG = Replace(PercentSumG, ",", ".")
                PercentSumG = Replace(PercentSumG, "%", "")
                MdxSelectG = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_SUM,MEASURE_|)"
                MdxSelectG = Replace(MdxSelectG, "PERCENT_|_SUM", PercentSumG)
                MdxSelectG = Replace(MdxSelectG, "MEASURE_|", MyMeasure)
                MdxWithG = MdxWithG & "SET|"
                MdxWithG = MdxWithG & "[PP-SEG-EXPECTED-A-B-C-D-E-F-G]|"
                MdxWithG = MdxWithG & "AS|"
                MdxWithG = MdxWithG & "'|"
                MdxWithG = MdxWithG & MdxSelectG & "|"
                MdxWithG = MdxWithG & "'|"
                MdxSelectG = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_PREVIOUS,MEASURE_|)"
                MdxSelectG = Replace(MdxSelectG, "PERCENT_|_PREVIOUS", PercentPreviousG)
                MdxSelectG = Replace(MdxSelectG, "MEASURE_|", MyMeasure)
                MdxWithG = MdxWithG & "SET|"
                MdxWithG = MdxWithG & "[PP-SEG-EXPECTED-G]|"
                MdxWithG = MdxWithG & "AS|"
                MdxWithG = MdxWithG & "'|"
                MdxWithG = MdxWithG & MdxSelectG & "|"
                MdxWithG = MdxWithG & "'|"
                MdxSelectG = ""
                MdxSelectG = MdxSelectG & "Except(|"
                MdxSelectG = MdxSelectG & "[PP-SEG-EXPECTED-A-B-C-D-E-F-G]"
                MdxSelectG = MdxSelectG & ",|"
                MdxSelectG = MdxSelectG & "[PP-SEG-EXPECTED-G]"
                MdxSelectG = MdxSelectG & ")|"
                MdxWithG = MdxWithG & "MEMBER|"
                MdxWithG = MdxWithG & MyDrilldownHeirarchy & ".[G-expected]|"
                MdxWithG = MdxWithG & "AS|"
                MdxWithG = MdxWithG & "'|"
                MdxWithG = MdxWithG & "AGGREGATE|"
                MdxWithG = MdxWithG & "(|"
                MdxWithG = MdxWithG & "{" & MdxSelectG & "}|"
                MdxWithG = MdxWithG & ")|"
                MdxWithG = MdxWithG & "'|"
                MdxWithString = MdxWithString & MdxWithG & "|"
                myIf = MdxSelectString <> ""
                If myIf Then
                    MdxSelectString = MdxSelectString & ","
                End If
                MdxSelectString = MdxSelectString & MyDrilldownHeirarchy & ".[G-expected]"
            End If

            'A-B-C-D-E-F-G-H
            myIf = SegmentNumber_H > 0
            ' H cuts between the sums of contributions A to G and A to H.
            If myIf Then
                MdxSelectH = ""
                PercentSumH = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E + SegmentContribution_F + SegmentContribution_G + SegmentContribution_H) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                PercentPreviousH = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E + SegmentContribution_F + SegmentContribution_G) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                MdxWithH = ""
                PercentPreviousH = Replace(PercentPreviousH, ",", ".")
                PercentPreviousH = Replace(PercentPreviousH, "%", "")
                PercentSumH = Replace(PercentSumH, ",", ".")
                PercentSumH = Replace(PercentSumH, "%", "")
                MdxSelectH = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_SUM,MEASURE_|)"
                MdxSelectH = Replace(MdxSelectH, "PERCENT_|_SUM", PercentSumH)
                MdxSelectH = Replace(MdxSelectH, "MEASURE_|", MyMeasure)
                MdxWithH = MdxWithH & "SET|"
                MdxWithH = MdxWithH & "[PP-SEG-EXPECTED-A-B-C-D-E-F-G-H]|"
                MdxWithH = MdxWithH & "AS|"
                MdxWithH = MdxWithH & "'|"
                MdxWithH = MdxWithH & MdxSelectH & "|"
                MdxWithH = MdxWithH & "'|"
                MdxSelectH = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_PREVIOUS,MEASURE_|)"
                MdxSelectH = Replace(MdxSelectH, "PERCENT_|_PREVIOUS", PercentPreviousH)
                MdxSelectH = Replace(MdxSelectH, "MEASURE_|", MyMeasure)
                MdxWithH = MdxWithH & "SET|"
                MdxWithH = MdxWithH & "[PP-SEG-EXPECTED-H]|"
                MdxWithH = MdxWithH & "AS|"
                MdxWithH = MdxWithH & "'|"
                MdxWithH = MdxWithH & MdxSelectH & "|"
                MdxWithH = MdxWithH & "'|"
                MdxSelectH = ""
                MdxSelectH = MdxSelectH & "Except(|"
                MdxSelectH = MdxSelectH & "[PP-SEG-EXPECTED-A-B-C-D-E-F-G-H]"
                MdxSelectH = MdxSelectH & ",|"
                MdxSelectH = MdxSelectH & "[PP-SEG-EXPECTED-H]"
                MdxSelectH = MdxSelectH & ")|"
                MdxWithH = MdxWithH & "MEMBER|"
                MdxWithH = MdxWithH & MyDrilldownHeirarchy & ".[H-expected]|"
                MdxWithH = MdxWithH & "AS|"
                MdxWithH = MdxWithH & "'|"
                MdxWithH = MdxWithH & "AGGREGATE|"
                MdxWithH = MdxWithH & "(|"
                MdxWithH = MdxWithH & "{" & MdxSelectH & "}|"
                MdxWithH = MdxWithH & ")|"
                MdxWithH = MdxWithH & "'|"
                MdxWithString = MdxWithString & MdxWithH & "|"
                myIf = MdxSelectString <> ""
                If myIf Then
                    MdxSelectString = MdxSelectString & ","
                End If
                MdxSelectString = MdxSelectString & MyDrilldownHeirarchy & ".[H-expected]"
            End If

            'A-B-C-D-E-F-G-H-I
            myIf = SegmentNumber_I > 0
            If myIf Then
                MdxSelectI = ""
                PercentSumI = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E + SegmentContribution_F + SegmentContribution_G + SegmentContribution_H + SegmentContribution_I) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                PercentPreviousI = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E + SegmentContribution_F + SegmentContribution_G + SegmentContribution_H) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                MdxWithI = ""
                PercentPreviousI = Replace(PercentPreviousI, ",", ".")
                PercentPreviousI = Replace(PercentPreviousI, "%", "")
                PercentSumI = Replace(PercentSumI, ",", ".")
                PercentSumI = Replace(PercentSumI, "%", "")
                MdxSelectI = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_SUM,MEASURE_|)"
                MdxSelectI = Replace(MdxSelectI, "PERCENT_|_SUM", PercentSumI)
                MdxSelectI = Replace(MdxSelectI, "MEASURE_|", MyMeasure)
                MdxWithI = MdxWithI & "SET|"
                MdxWithI = MdxWithI & "[PP-SEG-EXPECTED-A-B-C-D-E-F-G-H-I]|"
                MdxWithI = MdxWithI & "AS|"
                MdxWithI = MdxWithI & "'|"
                MdxWithI = MdxWithI & MdxSelectI & "|"
                MdxWithI = MdxWithI & "'|"
                MdxSelectI = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_PREVIOUS,MEASURE_|)"
                MdxSelectI = Replace(MdxSelectI, "PERCENT_|_PREVIOUS", PercentPreviousI)
                MdxSelectI = Replace(MdxSelectI, "MEASURE_|", MyMeasure)
                MdxWithI = MdxWithI & "SET|"
                MdxWithI = MdxWithI & "[PP-SEG-EXPECTED-I]|"
                MdxWithI = MdxWithI & "AS|"
                MdxWithI = MdxWithI & "'|"
                MdxWithI = MdxWithI & MdxSelectI & "|"
                MdxWithI = MdxWithI & "'|"
                MdxSelectI = ""
                MdxSelectI = MdxSelectI & "Except(|"
                MdxSelectI = MdxSelectI & "[PP-SEG-EXPECTED-A-B-C-D-E-F-G-H-I]"
                MdxSelectI = MdxSelectI & ",|"
                MdxSelectI = MdxSelectI & "[PP-SEG-EXPECTED-I]"
                MdxSelectI = MdxSelectI & ")|"
                MdxWithI = MdxWithI & "MEMBER|"
                MdxWithI = MdxWithI & MyDrilldownHeirarchy & ".[I-expected]|"
                MdxWithI = MdxWithI & "AS|"
                MdxWithI = MdxWithI & "'|"
                MdxWithI = MdxWithI & "AGGREGATE|"
                MdxWithI = MdxWithI & "(|"
                MdxWithI = MdxWithI & "{" & MdxSelectI & "}|"
                MdxWithI = MdxWithI & ")|"
                MdxWithI = MdxWithI & "'|"
                MdxWithString = MdxWithString & MdxWithI & "|"
                myIf = MdxSelectString <> ""
                If myIf Then
                    MdxSelectString = MdxSelectString & ","
                End If
                MdxSelectString = MdxSelectString & MyDrilldownHeirarchy & ".[I-expected]"
            End If

            'A-B-C-D-E-F-G-H-I-J
            myIf = SegmentNumber_J > 0
            If myIf Then
                MdxSelectJ = ""
                ' When all ten contributions add up to 100, this factor is "1.00", so J's
                ' cumulative set is the whole base set and J ends at its last member. A smaller
                ' total leaves the lowest-ranked members in no segment.
                PercentSumJ = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E + SegmentContribution_F + SegmentContribution_G + SegmentContribution_H + SegmentContribution_I + SegmentContribution_J) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                PercentPreviousJ = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E + SegmentContribution_F + SegmentContribution_G + SegmentContribution_H + SegmentContribution_I) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                MdxWithJ = ""
                PercentPreviousJ = Replace(PercentPreviousJ, ",", ".")
                PercentPreviousJ = Replace(PercentPreviousJ, "%", "")
                PercentSumJ = Replace(PercentSumJ, ",", ".")
                PercentSumJ = Replace(PercentSumJ, "%", "")
                MdxSelectJ = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_SUM,MEASURE_|)"
                MdxSelectJ = Replace(MdxSelectJ, "PERCENT_|_SUM", PercentSumJ)
                MdxSelectJ = Replace(MdxSelectJ, "MEASURE_|", MyMeasure)
                MdxWithJ = MdxWithJ & "SET|"
                MdxWithJ = MdxWithJ & "[PP-SEG-EXPECTED-A-B-C-D-E-F-G-H-I-J]|"
                MdxWithJ = MdxWithJ & "AS|"
                MdxWithJ = MdxWithJ & "'|"
                MdxWithJ = MdxWithJ & MdxSelectJ & "|"
                MdxWithJ = MdxWithJ & "'|"
                MdxSelectJ = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_PREVIOUS,MEASURE_|)"
                MdxSelectJ = Replace(MdxSelectJ, "PERCENT_|_PREVIOUS", PercentPreviousJ)
                MdxSelectJ = Replace(MdxSelectJ, "MEASURE_|", MyMeasure)
                MdxWithJ = MdxWithJ & "SET|"
                MdxWithJ = MdxWithJ & "[PP-SEG-EXPECTED-J]|"
                MdxWithJ = MdxWithJ & "AS|"
                MdxWithJ = MdxWithJ & "'|"
                MdxWithJ = MdxWithJ & MdxSelectJ & "|"
                MdxWithJ = MdxWithJ & "'|"
                MdxSelectJ = ""
                MdxSelectJ = MdxSelectJ & "Except(|"
                MdxSelectJ = MdxSelectJ & "[PP-SEG-EXPECTED-A-B-C-D-E-F-G-H-I-J]"
                MdxSelectJ = MdxSelectJ & ",|"
                MdxSelectJ = MdxSelectJ & "[PP-SEG-EXPECTED-J]"
                MdxSelectJ = MdxSelectJ & ")|"
                MdxWithJ = MdxWithJ & "MEMBER|"
                MdxWithJ = MdxWithJ & MyDrilldownHeirarchy & ".[J-expected]|"
                MdxWithJ = MdxWithJ & "AS|"
                MdxWithJ = MdxWithJ & "'|"
                MdxWithJ = MdxWithJ & "AGGREGATE|"
                MdxWithJ = MdxWithJ & "(|"
                MdxWithJ = MdxWithJ & "{" & MdxSelectJ & "}|"
                MdxWithJ = MdxWithJ & ")|"
                MdxWithJ = MdxWithJ & "'|"
                MdxWithString = MdxWithString & MdxWithJ & "|"
                myIf = MdxSelectString <> ""
                If myIf Then
                    MdxSelectString = MdxSelectString & ","
                End If
                MdxSelectString = MdxSelectString & MyDrilldownHeirarchy & ".[J-expected]"
            End If

            ' If no SegmentNumber_ member was positive, MdxSelectString is empty and the row axis
            ' is the empty set "{||}".
            MdxString = MdxString & MdxSelectString & "|"
            MdxString = MdxString & "}|"
            MdxString = MdxString & "ON AXIS(1)|"
            ' The code wraps the cube name in brackets itself, so MyCubeName is placed between "["
            ' and "]" exactly as given.
            MdxString = MdxString & "FROM|[" & MyCubeName & "]|"
            ' MyWhereClause is appended as given, with no WHERE keyword added. The caller's text
            ' must therefore supply the keyword, or be empty when no slicer is wanted.
            MdxString = MdxString & MyWhereClause & "|"

            ' The base set definition was appended unconditionally above, so at this point
            ' MdxWithString is never empty and the WITH block is always added.
            myIf = MdxWithString <> ""
            If myIf Then
                MdxWithString = "WITH|" & MdxWithString
                ' The WITH block goes in front of the SELECT, joined by another "|" separator.
                MdxString = MdxWithString & "|" & MdxString
            End If

            ' The query is returned with all its "|" separators still in place.
            Return MdxString

        End Function

        '******************************'

    End Class
End Namespace
