' Builds MDX query strings for the ninth and tenth segments of the expected segmentation. Each
' query picks the members whose rank by a measure falls between two cumulative contribution shares
' stored on the class. Both functions follow one pattern: a WITH block defines a base member set
' capped by MyMaxMembers, then two TopCount sets cut at the larger and the smaller cumulative
' share, and the SELECT puts Except of the two on AXIS(1). Pieces are joined with "|" markers, and
' the finished text goes through RemoveMdxDelimiters before it is returned. SegmentNumber_I or
' SegmentNumber_J and the SegmentContribution fields must be set before calling; a segment number
' of zero or less yields an empty string.
Namespace Analysis

    Partial Public Class SegementationSimulation

#Region " MDX Segementation Expected Trans - I "

        ''' <summary>
        ''' Builds the query for the ninth segment. It selects members ranked by the measure whose
        ''' position lies between the cumulative share of segments A to H and that of A to I.
        ''' Returns an empty string when SegmentNumber_I is zero or less.
        ''' </summary>
        Public Function GetMdxSegement_I_Expected(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String

            Dim MyMdxSegementI As String = ""
            Dim MyMdxSegementI_Measures As String = ""
            Dim MyMdxSegementI_With As String = ""
            Dim MyMdxSegementI_WithMeasures As String = ""
            Dim MyMdxSegementI_Except As String = ""
            Dim MyPercentTotalString As String = ""
            Dim MyPercentTotalAgoString As String = ""

            MyMdxSegementI = ""
            MyMdxSegementI_With = ""
            MyMdxSegementI_Except = ""

            ' The whole query is built only inside this branch. Otherwise MyMdxSegementI stays "",
            ' the delimiter step is skipped and "" is returned.
            If SegmentNumber_I > 0 Then

                ' The column clause is placed between SELECT and a comma that opens the row axis,
                ' so it must be a complete first-axis specification on its own.
                MyMdxSegementI &= "SELECT|"
                MyMdxSegementI = MyMdxSegementI & MyColumnClause & "|"
                MyMdxSegementI &= ",|"
                MyMdxSegementI &= "NON EMPTY|"
                MyMdxSegementI &= "{|"

                ' This is the base set template: descendants of the drilldown member at the
                ' drilldown level with a non-empty measure, trimmed to the top MyMaxMembers by
                ' that measure. The "_|" placeholders are filled in below.
                MyMdxSegementI_Measures = "TopCount(FILTER({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},NOT IsEmpty(MEASURE_|)),MAX_|_MEMBERS,MEASURE_|)"

                MyPercentTotalString = FormatNumber((Me.SegmentContribution_A + Me.SegmentContribution_B + Me.SegmentContribution_C + Me.SegmentContribution_D + Me.SegmentContribution_E + Me.SegmentContribution_F + Me.SegmentContribution_G + Me.SegmentContribution_H + Me.SegmentContribution_I) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                ' This is the lower share, built from segments A to H only. For example,
                ' contributions summing to 80 give "0.80%".
                MyPercentTotalAgoString = FormatNumber((Me.SegmentContribution_A + Me.SegmentContribution_B + Me.SegmentContribution_C + Me.SegmentContribution_D + Me.SegmentContribution_E + Me.SegmentContribution_F + Me.SegmentContribution_G + Me.SegmentContribution_H) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"

                MyMdxSegementI_WithMeasures = ""

                ' FormatNumber follows the current culture, so the decimal mark may be a comma. It
                ' is changed to a dot for MDX, and the "%" is dropped so a plain factor remains,
                ' e.g. "0,80%" becomes "0.80".
                MyPercentTotalAgoString = Replace(MyPercentTotalAgoString, ",", ".")
                MyPercentTotalAgoString = Replace(MyPercentTotalAgoString, "%", "")
                MyPercentTotalString = Replace(MyPercentTotalString, ",", ".")
                MyPercentTotalString = Replace(MyPercentTotalString, "%", "")

                MyMdxSegementI_Measures = Replace(MyMdxSegementI_Measures, "MEMBER_|_NAME", MyDrilldownMember)
                MyMdxSegementI_Measures = Replace(MyMdxSegementI_Measures, "LEVEL_|_NAME", MyDrilldownLevel)
                MyMdxSegementI_Measures = Replace(MyMdxSegementI_Measures, "MAX_|_MEMBERS", MyMaxMembers.ToString())
                MyMdxSegementI_Measures = Replace(MyMdxSegementI_Measures, "MEASURE_|", MyMeasure)

                ' The base set is defined first because both cut sets below refer to it by name.
                MyMdxSegementI_WithMeasures &= "SET|"
                MyMdxSegementI_WithMeasures &= "[PP-SEG-EXPECTED-Members]|"
                MyMdxSegementI_WithMeasures &= "AS|"
                MyMdxSegementI_WithMeasures &= "'|"
                MyMdxSegementI_WithMeasures = MyMdxSegementI_WithMeasures & MyMdxSegementI_Measures & "|"
                MyMdxSegementI_WithMeasures &= "'|"

                ' This takes the top slice by measure covering the upper share. With 400 base
                ' members and factor 0.90, the count argument is 400*0.90 = 360.
                MyMdxSegementI_Measures = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_SUM,MEASURE_|)"
                MyMdxSegementI_Measures = Replace(MyMdxSegementI_Measures, "PERCENT_|_SUM", MyPercentTotalString)
                MyMdxSegementI_Measures = Replace(MyMdxSegementI_Measures, "MEASURE_|", MyMeasure)

                MyMdxSegementI_WithMeasures &= "SET|"
                MyMdxSegementI_WithMeasures &= "[PP-SEG-EXPECTED-A-B-C-D-E-F-G-H-I]|"
                MyMdxSegementI_WithMeasures &= "AS|"
                MyMdxSegementI_WithMeasures &= "'|"
                MyMdxSegementI_WithMeasures = MyMdxSegementI_WithMeasures & MyMdxSegementI_Measures & "|"
                MyMdxSegementI_WithMeasures &= "'|"

                ' This is the same cut at the lower share: 400*0.80 = 320 members.
                MyMdxSegementI_Measures = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_PREVIOUS,MEASURE_|)"
                MyMdxSegementI_Measures = Replace(MyMdxSegementI_Measures, "PERCENT_|_PREVIOUS", MyPercentTotalAgoString)
                MyMdxSegementI_Measures = Replace(MyMdxSegementI_Measures, "MEASURE_|", MyMeasure)

                MyMdxSegementI_WithMeasures &= "SET|"
                ' Although it is named for segment I, this set holds the A-to-H portion, and it is
                ' the part subtracted below.
                MyMdxSegementI_WithMeasures &= "[PP-SEG-EXPECTED-I]|"
                MyMdxSegementI_WithMeasures &= "AS|"
                MyMdxSegementI_WithMeasures &= "'|"
                MyMdxSegementI_WithMeasures = MyMdxSegementI_WithMeasures & MyMdxSegementI_Measures & "|"
                MyMdxSegementI_WithMeasures &= "'|"

                MyMdxSegementI_With = MyMdxSegementI_With & MyMdxSegementI_WithMeasures & "|"

                ' Both cut sets rank the same base set by the same measure, so the smaller set
                ' lies inside the larger one. Except therefore leaves ranks 321 to 360 in the
                ' example above, which is the ninth segment.
                MyMdxSegementI_Except &= "Except(|"
                MyMdxSegementI_Except &= "[PP-SEG-EXPECTED-A-B-C-D-E-F-G-H-I]"
                MyMdxSegementI_Except &= ",|"
                MyMdxSegementI_Except &= "[PP-SEG-EXPECTED-I]"
                MyMdxSegementI_Except &= ")|"

                MyMdxSegementI = MyMdxSegementI & MyMdxSegementI_Except & "|"
                MyMdxSegementI &= "}|"
                MyMdxSegementI &= "ON AXIS(1)|"
                ' The cube name is wrapped in brackets here, so callers pass it without them.
                MyMdxSegementI = MyMdxSegementI & "FROM|[" & MyCubeName & "]|"
                ' The where clause is appended as given, so it must carry its own WHERE keyword or
                ' be empty.
                MyMdxSegementI = MyMdxSegementI & MyWhereClause & "|"

                ' The WITH block is moved ahead of SELECT because MDX needs the named sets
                ' declared before the query that uses them.
                If MyMdxSegementI_With <> "" Then
                    MyMdxSegementI_With = "WITH|" & MyMdxSegementI_With
                    MyMdxSegementI = MyMdxSegementI_With & "|" & MyMdxSegementI
                End If

            End If

            ' Delimiter removal runs only on a built query; the empty result for a zero segment
            ' number is returned as is.
            If Not String.IsNullOrEmpty(MyMdxSegementI) Then
                MyMdxSegementI = RemoveMdxDelimiters(MyMdxSegementI)
            End If

            Return MyMdxSegementI

        End Function

        ''' <summary>
        ''' This works like GetMdxSegement_I_Expected, one segment further on. The upper share sums
        ''' segments A to J and the lower share sums A to I. It returns an empty string when
        ''' SegmentNumber_J is zero or less.
        ''' </summary>
        Public Function GetMdxSegement_J_Expected(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String

            Dim MyMdxSegementJ As String = ""
            Dim MyMdxSegementJ_Measures As String = ""
            Dim MyMdxSegementJ_With As String = ""
            Dim MyMdxSegementJ_WithMeasures As String = ""
            Dim MyMdxSegementJ_Except As String = ""
            Dim MyPercentTotalString As String = ""
            Dim MyPercentTotalAgoString As String = ""

            MyMdxSegementJ = ""
            MyMdxSegementJ_With = ""
            MyMdxSegementJ_Except = ""

            ' Nothing is built unless the tenth segment exists, and "" is returned instead.
            If SegmentNumber_J > 0 Then

                MyMdxSegementJ &= "SELECT|"
                ' The column clause must be a full first axis, since the comma and the row axis
                ' follow it directly.
                MyMdxSegementJ = MyMdxSegementJ & MyColumnClause & "|"
                MyMdxSegementJ &= ",|"
                MyMdxSegementJ &= "NON EMPTY|"
                MyMdxSegementJ &= "{|"

                MyMdxSegementJ_Measures = "TopCount(FILTER({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},NOT IsEmpty(MEASURE_|)),MAX_|_MEMBERS,MEASURE_|)"

                ' For example, contributions A to J summing to 95 give the factor 0.95.
                MyPercentTotalString = FormatNumber((Me.SegmentContribution_A + Me.SegmentContribution_B + Me.SegmentContribution_C + Me.SegmentContribution_D + Me.SegmentContribution_E + Me.SegmentContribution_F + Me.SegmentContribution_G + Me.SegmentContribution_H + Me.SegmentContribution_I + Me.SegmentContribution_J) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                MyPercentTotalAgoString = FormatNumber((Me.SegmentContribution_A + Me.SegmentContribution_B + Me.SegmentContribution_C + Me.SegmentContribution_D + Me.SegmentContribution_E + Me.SegmentContribution_F + Me.SegmentContribution_G + Me.SegmentContribution_H + Me.SegmentContribution_I) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"

                MyMdxSegementJ_WithMeasures = ""

                ' The culture-dependent decimal comma becomes a dot, and "%" is removed, so the
                ' TopCount counts get a plain number.
                MyPercentTotalAgoString = Replace(MyPercentTotalAgoString, ",", ".")
                MyPercentTotalAgoString = Replace(MyPercentTotalAgoString, "%", "")
                MyPercentTotalString = Replace(MyPercentTotalString, ",", ".")
                MyPercentTotalString = Replace(MyPercentTotalString, "%", "")

                MyMdxSegementJ_Measures = Replace(MyMdxSegementJ_Measures, "MEMBER_|_NAME", MyDrilldownMember)
                MyMdxSegementJ_Measures = Replace(MyMdxSegementJ_Measures, "LEVEL_|_NAME", MyDrilldownLevel)
                MyMdxSegementJ_Measures = Replace(MyMdxSegementJ_Measures, "MAX_|_MEMBERS", MyMaxMembers.ToString())
                MyMdxSegementJ_Measures = Replace(MyMdxSegementJ_Measures, "MEASURE_|", MyMeasure)

                MyMdxSegementJ_WithMeasures &= "SET|"
                ' The set name repeats the one used for segment I. Each query string declares it
                ' in its own WITH block.
                MyMdxSegementJ_WithMeasures &= "[PP-SEG-EXPECTED-Members]|"
                MyMdxSegementJ_WithMeasures &= "AS|"
                MyMdxSegementJ_WithMeasures &= "'|"
                MyMdxSegementJ_WithMeasures = MyMdxSegementJ_WithMeasures & MyMdxSegementJ_Measures & "|"
                MyMdxSegementJ_WithMeasures &= "'|"

                MyMdxSegementJ_Measures = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_SUM,MEASURE_|)"
                MyMdxSegementJ_Measures = Replace(MyMdxSegementJ_Measures, "PERCENT_|_SUM", MyPercentTotalString)
                MyMdxSegementJ_Measures = Replace(MyMdxSegementJ_Measures, "MEASURE_|", MyMeasure)

                MyMdxSegementJ_WithMeasures &= "SET|"
                MyMdxSegementJ_WithMeasures &= "[PP-SEG-EXPECTED-A-B-C-D-E-F-G-H-I-J]|"
                MyMdxSegementJ_WithMeasures &= "AS|"
                MyMdxSegementJ_WithMeasures &= "'|"
                MyMdxSegementJ_WithMeasures = MyMdxSegementJ_WithMeasures & MyMdxSegementJ_Measures & "|"
                MyMdxSegementJ_WithMeasures &= "'|"

                ' This is the lower cut: with 400 base members, 400*0.90 = 360 members.
                MyMdxSegementJ_Measures = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_PREVIOUS,MEASURE_|)"
                MyMdxSegementJ_Measures = Replace(MyMdxSegementJ_Measures, "PERCENT_|_PREVIOUS", MyPercentTotalAgoString)
                MyMdxSegementJ_Measures = Replace(MyMdxSegementJ_Measures, "MEASURE_|", MyMeasure)

                MyMdxSegementJ_WithMeasures &= "SET|"
                ' The set named for J holds the A-to-I portion, which is removed below.
                MyMdxSegementJ_WithMeasures &= "[PP-SEG-EXPECTED-J]|"
                MyMdxSegementJ_WithMeasures &= "AS|"
                MyMdxSegementJ_WithMeasures &= "'|"
                MyMdxSegementJ_WithMeasures = MyMdxSegementJ_WithMeasures & MyMdxSegementJ_Measures & "|"
                MyMdxSegementJ_WithMeasures &= "'|"

                MyMdxSegementJ_With = MyMdxSegementJ_With & MyMdxSegementJ_WithMeasures & "|"

                ' With the sample numbers, the upper set has 400*0.95 = 380 members. Except
                ' removes the first 360, leaving ranks 361 to 380 as segment J.
                MyMdxSegementJ_Except &= "Except(|"
                MyMdxSegementJ_Except &= "[PP-SEG-EXPECTED-A-B-C-D-E-F-G-H-I-J]"
                MyMdxSegementJ_Except &= ",|"
                MyMdxSegementJ_Except &= "[PP-SEG-EXPECTED-J]"
                MyMdxSegementJ_Except &= ")|"

                MyMdxSegementJ = MyMdxSegementJ & MyMdxSegementJ_Except & "|"
                MyMdxSegementJ &= "}|"
                MyMdxSegementJ &= "ON AXIS(1)|"
                MyMdxSegementJ = MyMdxSegementJ & "FROM|[" & MyCubeName & "]|"
                ' The where clause is appended as given after the bracketed cube name.
                MyMdxSegementJ = MyMdxSegementJ & MyWhereClause & "|"

                If MyMdxSegementJ_With <> "" Then
                    ' The named sets must precede SELECT, so the WITH block is put in front.
                    MyMdxSegementJ_With = "WITH|" & MyMdxSegementJ_With
                    MyMdxSegementJ = MyMdxSegementJ_With & "|" & MyMdxSegementJ
                End If

            End If

            ' Only a non-empty query has its "|" markers processed.
            If Not String.IsNullOrEmpty(MyMdxSegementJ) Then
                MyMdxSegementJ = RemoveMdxDelimiters(MyMdxSegementJ)
            End If

            Return MyMdxSegementJ

        End Function

#End Region

    End Class

End Namespace
