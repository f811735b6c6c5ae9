' Builds MDX query text for the expected-value simulation of segments G and H. Each segment is the
' band of drilldown members whose measure rank falls between two cumulative shares: the share of
' the earlier segments, and that share plus the segment's own. Both functions read the shared
' SegmentContribution_A to _H values of the partial class and fill placeholder templates into
' three named sets in a WITH clause. They select the difference of two of those sets on axis 1 and
' pass the pipe-delimited text through RemoveMdxDelimiters before returning it. When the segment's
' own contribution is not above zero, they return an empty string.
Imports Cydalio.Common.Analysis

Namespace Analysis
Partial Public Class SegementationSimulation

 
    '4 Quater Segementation Simulation   - Expected
    Public Function GetMdxSegement_G_Expected(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String
        ' The ByRef parameters are only read here, and MyMaxMembers caps the pool of ranked
        ' members before any percentage is applied.
        Dim myPercentSum, ChildSelect, ChildWith, ChildAliasing, MyRatio, ChildMembers, FinalMDX As String
        FinalMDX = ""
        ChildWith = ""
        ChildSelect = ""

        ' A segment with zero or negative contribution yields no query at all, so the caller
        ' receives an empty string instead of a query for an empty band.
        If SegmentContribution_G > 0 Then
            FinalMDX &= "SELECT|"
            FinalMDX &= MyColumnClause & "|"
            FinalMDX &= ",|"
            FinalMDX &= "NON EMPTY|"
            FinalMDX &= "{|"

            ChildMembers = "TopCount(FILTER({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},NOT IsEmpty(MEASURE_|)),MAX_|_MEMBERS,MEASURE_|)"
            ' Contributions are treated as percentages. With A to F summing 60 and G equal to 15,
            ' myPercentSum becomes 0.75 and MyRatio 0.60, the fractions of ranked members up to
            ' the end and up to the start of segment G. The leading-digit option keeps 0.75 from
            ' being written as .75.
            myPercentSum = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E + SegmentContribution_F + SegmentContribution_G) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
            MyRatio = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E + SegmentContribution_F) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"

            'Get child segements
            ChildAliasing = ""
            ' Commas become dots so that a locale with a comma decimal separator still yields a
            ' number the MDX text can use. The percent sign added above is stripped so only the
            ' fraction remains.
            MyRatio = Replace(MyRatio, ",", ".")
            MyRatio = Replace(MyRatio, "%", "")
            myPercentSum = Replace(myPercentSum, ",", ".")
            myPercentSum = Replace(myPercentSum, "%", "")

            ' The measure placeholder appears twice in the template, and Replace substitutes every
            ' occurrence, so both the filter and the ranking use MyMeasure.
            ChildMembers = Replace(ChildMembers, "MEMBER_|_NAME", MyDrilldownMember)
            ChildMembers = Replace(ChildMembers, "LEVEL_|_NAME", MyDrilldownLevel)
            ChildMembers = Replace(ChildMembers, "MAX_|_MEMBERS", MyMaxMembers.ToString())
            ChildMembers = Replace(ChildMembers, "MEASURE_|", MyMeasure)

            ' The base set keeps only descendants at the drilldown level whose measure is not
            ' empty, then takes the top MyMaxMembers of them by that measure. The two later sets
            ' rank within this pool.
            ChildAliasing &= "SET|"
            ChildAliasing &= "[PP-SEG-EXPECTED-Members]|"
            ChildAliasing &= "AS|"
            ChildAliasing &= "'|"
            ChildAliasing &= ChildMembers & "|"
            ChildAliasing &= "'|"

            ' Multiplying the member count by the fraction turns the share into a number of
            ' members: with 400 members in the pool and 0.75, the top 300 are kept.
            ChildMembers = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_SUM,MEASURE_|)"
            ChildMembers = Replace(ChildMembers, "PERCENT_|_SUM", myPercentSum)
            ChildMembers = Replace(ChildMembers, "MEASURE_|", MyMeasure)

            ChildAliasing &= "SET|"
            ChildAliasing &= "[PP-SEG-EXPECTED-A-B-C-D-E-F-G]|"
            ChildAliasing &= "AS|"
            ChildAliasing &= "'|"
            ChildAliasing &= ChildMembers & "|"
            ChildAliasing &= "'|"

            ' This is the same ranking cut at the share of the earlier segments: with 400 members
            ' and 0.60, it keeps the top 240.
            ChildMembers = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_PREVIOUS,MEASURE_|)"
            ChildMembers = Replace(ChildMembers, "PERCENT_|_PREVIOUS", MyRatio)
            ChildMembers = Replace(ChildMembers, "MEASURE_|", MyMeasure)

            ChildAliasing &= "SET|"
            ChildAliasing &= "[PP-SEG-EXPECTED-G]|"
            ChildAliasing &= "AS|"
            ChildAliasing &= "'|"
            ChildAliasing &= ChildMembers & "|"
            ChildAliasing &= "'|"

            ChildWith &= ChildAliasing & "|"

            'Complete Expected Value Selection
            ChildSelect &= "Except(|"
            ChildSelect &= "[PP-SEG-EXPECTED-A-B-C-D-E-F-G]"
            ChildSelect &= ",|"
            ChildSelect &= "[PP-SEG-EXPECTED-G]"
            ChildSelect &= ")|"

            FinalMDX &= ChildSelect & "|"
            FinalMDX &= "}|"
            FinalMDX &= "ON AXIS(1)|"

            'Set Filter
            FinalMDX &= "FROM|[" & MyCubeName & "]|"
            FinalMDX &= MyWhereClause & "|"

            ' In MDX the named sets must precede SELECT, so the WITH block is prepended only after
            ' the body is complete. Inside this branch ChildWith is always non-empty by this
            ' point.
            If ChildWith <> "" Then
                'Add Alias Before Segement
                ChildWith = "WITH|" & ChildWith
                FinalMDX = ChildWith & "|" & FinalMDX
            End If
        End If

        ' Only a built query goes through RemoveMdxDelimiters; an empty result skips the call and
        ' is returned as is.
        If Not String.IsNullOrEmpty(FinalMDX) Then
            FinalMDX = RemoveMdxDelimiters(FinalMDX)
        End If

        Return FinalMDX

    End Function


    '5 Tertile Segementation Simulation   - Expected
    Public Function GetMdxSegement_H_Expected(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String
        Dim myPercentSum, ChildSelect, ChildWith, ChildAliasing, MyRatio, ChildMembers, FinalMDX As String
        FinalMDX = ""
        ChildWith = ""
        ChildSelect = ""

        ' This mirrors the segment G function one slot further: the cumulative share runs through
        ' H and the earlier share through G.
        If SegmentContribution_H > 0 Then
            FinalMDX &= "SELECT|"
            FinalMDX &= MyColumnClause & "|"
            FinalMDX &= ",|"
            FinalMDX &= "NON EMPTY|"
            FinalMDX &= "{|"

            ChildMembers = "TopCount(FILTER({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},NOT IsEmpty(MEASURE_|)),MAX_|_MEMBERS,MEASURE_|)"
            myPercentSum = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E + SegmentContribution_F + SegmentContribution_G + SegmentContribution_H) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
            ' For example, A to G summing 80 and H equal to 10 give myPercentSum 0.90 and MyRatio
            ' 0.80. With 400 pooled members, the cumulative set keeps 360 and the earlier set 320.
            MyRatio = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E + SegmentContribution_F + SegmentContribution_G) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"

            'Get child segements
            ChildAliasing = ""
            MyRatio = Replace(MyRatio, ",", ".")
            MyRatio = Replace(MyRatio, "%", "")
            myPercentSum = Replace(myPercentSum, ",", ".")
            myPercentSum = Replace(myPercentSum, "%", "")

            ChildMembers = Replace(ChildMembers, "MEMBER_|_NAME", MyDrilldownMember)
            ChildMembers = Replace(ChildMembers, "LEVEL_|_NAME", MyDrilldownLevel)
            ChildMembers = Replace(ChildMembers, "MAX_|_MEMBERS", MyMaxMembers.ToString())
            ChildMembers = Replace(ChildMembers, "MEASURE_|", MyMeasure)

            ChildAliasing &= "SET|"
            ChildAliasing &= "[PP-SEG-EXPECTED-Members]|"
            ChildAliasing &= "AS|"
            ChildAliasing &= "'|"
            ChildAliasing &= ChildMembers & "|"
            ChildAliasing &= "'|"

            ChildMembers = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_SUM,MEASURE_|)"
            ChildMembers = Replace(ChildMembers, "PERCENT_|_SUM", myPercentSum)
            ChildMembers = Replace(ChildMembers, "MEASURE_|", MyMeasure)

            ChildAliasing &= "SET|"
            ChildAliasing &= "[PP-SEG-EXPECTED-A-B-C-D-E-F-G-H]|"
            ChildAliasing &= "AS|"
            ChildAliasing &= "'|"
            ChildAliasing &= ChildMembers & "|"
            ChildAliasing &= "'|"

            ChildMembers = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_PREVIOUS,MEASURE_|)"
            ChildMembers = Replace(ChildMembers, "PERCENT_|_PREVIOUS", MyRatio)
            ChildMembers = Replace(ChildMembers, "MEASURE_|", MyMeasure)

            ChildAliasing &= "SET|"
            ChildAliasing &= "[PP-SEG-EXPECTED-H]|"
            ChildAliasing &= "AS|"
            ChildAliasing &= "'|"
            ChildAliasing &= ChildMembers & "|"
            ChildAliasing &= "'|"

            ChildWith &= ChildAliasing & "|"

            'Complete Expected Value Selection
            ChildSelect &= "Except(|"
            ChildSelect &= "[PP-SEG-EXPECTED-A-B-C-D-E-F-G-H]"
            ChildSelect &= ",|"
            ' Subtracting the earlier set leaves ranks 321 to 360, the band assigned to H.
            ChildSelect &= "[PP-SEG-EXPECTED-H]"
            ChildSelect &= ")|"

            FinalMDX &= ChildSelect & "|"
            FinalMDX &= "}|"
            FinalMDX &= "ON AXIS(1)|"

            'Set Filter
            FinalMDX &= "FROM|[" & MyCubeName & "]|"
            FinalMDX &= MyWhereClause & "|"

            If ChildWith <> "" Then
                'Add Alias Before Segement
                ChildWith = "WITH|" & ChildWith
                ' The WITH block with its three sets goes first, followed by the SELECT body built
                ' above.
                FinalMDX = ChildWith & "|" & FinalMDX
            End If
        End If

        If Not String.IsNullOrEmpty(FinalMDX) Then
            FinalMDX = RemoveMdxDelimiters(FinalMDX)
        End If

        Return FinalMDX

    End Function

End Class
End Namespace
