' Builds MDX query text for the expected segments A and B of a segmentation, where members below a
' drilldown member are ranked by a measure. Each function appends tokens ending in "|" to a query
' string and fills placeholder tokens with the caller's values. It defines named sets in a WITH
' header, places that header ahead of SELECT and passes the finished text to RemoveMdxDelimiters.
' Segment A takes the top share given by SegmentContribution_A, and segment B takes the following
' share given by SegmentContribution_B. Each function returns an empty string when its own
' contribution is not above zero.
Option Strict Off
Option Explicit On

Namespace Analysis
    Partial Public Class SegementationSimulation

        ''' <summary>
        ''' Returns the query for segment A: the top SegmentAPercent share, by MyMeasure, of the
        ''' non-empty members below MyDrilldownMember at MyDrilldownLevel. Returns an empty string
        ''' when SegmentContribution_A is not above zero.
        ''' </summary>
        Public Function GetMdxSegement_A_Expected(ByRef MyColumnClause As String, _
                                                  ByRef MyWhereClause As String, _
                                                  ByRef MyDrilldownMember As String, _
                                                  ByRef MyDrilldownLevel As String, _
                                                  ByRef MyMeasure As String, _
                                                  ByRef MyCubeName As String, _
                                                  Optional ByVal MyMaxMembers As Integer = 500) As String

            ' The ByRef parameters are only read here, so the caller's variables come back
            ' unchanged.
            Dim MyMdx As String
            Dim MyRowSet As String
            Dim MyHeader As String
            Dim MyPercent As String
            Dim MyCommaString As String
            Dim MySetsClause As String
            Dim bContinue As Boolean

            MyMdx = ""
            MyHeader = ""
            MyRowSet = ""

            ' When the contribution is zero or negative, nothing is built: MyMdx stays empty and
            ' the function returns an empty string.
            bContinue = (SegmentContribution_A > 0)

            If bContinue Then
                MyMdx &= "SELECT|"
                MyMdx = MyMdx & MyColumnClause & "|"
                MyMdx &= ",|"
                MyMdx &= "NON EMPTY|"
                MyMdx &= "{|"

                ' This template builds the base set: the descendants of the drilldown member at
                ' the drilldown level that are not empty for the measure, cut to MyMaxMembers by
                ' TopCount ordered on that measure. The placeholder names contain "|", the same
                ' character used as the token separator.
                MyCommaString = "TopCount(FILTER({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)}" & _
                         ",NOT IsEmpty(MEASURE_|)),MAX_|_MEMBERS,MEASURE_|)"

                ' The contribution becomes a fraction with two decimals, so 20 gives 0.20. The
                ' query multiplies the member count by this number rather than using it as a
                ' percentage.
                MyPercent = FormatNumber(Me.SegmentContribution_A * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"

                MySetsClause = ""

                'Force numbers to American format because thats what MDX wants!!!!

                MyPercent = Replace(MyPercent, ",", ".")
                ' The percent sign added by the formatting step is removed again, so only the bare
                ' number goes into the multiplication.
                MyPercent = Replace(MyPercent, "%", "")

                ' Caller values are inserted as plain text with no quoting, so the member, level
                ' and measure must already be valid MDX expressions.
                MyCommaString = Replace(MyCommaString, "MEMBER_|_NAME", MyDrilldownMember)
                MyCommaString = Replace(MyCommaString, "LEVEL_|_NAME", MyDrilldownLevel)
                MyCommaString = Replace(MyCommaString, "MAX_|_MEMBERS", MyMaxMembers.ToString)
                MyCommaString = Replace(MyCommaString, "PERCENT_|", MyPercent)
                MyCommaString = Replace(MyCommaString, "MEASURE_|", MyMeasure)

                MySetsClause &= "SET|"
                MySetsClause &= "[PP-SEG-EXPECTED-Members]|"
                MySetsClause &= "AS|"
                MySetsClause &= "'|"
                MySetsClause = MySetsClause & MyCommaString & "|"
                MySetsClause &= "'|"

                ' The segment A set is the top members of the base set by the measure, and its
                ' size is the base count times the fraction. For example, 500 base members with a
                ' contribution of 20 give 500 * 0.20 = 100 members.
                MyCommaString = "TopCount([PP-SEG-EXPECTED-Members]," & _
                         "Count([PP-SEG-EXPECTED-Members])" & _
                         "*PERCENT_|,MEASURE_|)"

                MyCommaString = Replace(MyCommaString, "PERCENT_|", MyPercent)
                MyCommaString = Replace(MyCommaString, "MEASURE_|", MyMeasure)

                MySetsClause &= "SET|"
                MySetsClause &= "[PP-SEG-EXPECTED-A]|"
                MySetsClause &= "AS|"
                MySetsClause &= "'|"
                MySetsClause = MySetsClause & MyCommaString & "|"
                MySetsClause &= "'|"

                MyHeader = MyHeader & MySetsClause & "|"

                MyRowSet &= "[PP-SEG-EXPECTED-A]"

                ' The row axis holds only the segment A set, wrapped in NON EMPTY braces, and it
                ' follows the caller's column clause in the SELECT list.
                MyMdx = MyMdx & MyRowSet & "|"
                MyMdx &= "}|"
                MyMdx &= "ON AXIS(1)|"
                MyMdx = MyMdx & "FROM|[" & MyCubeName & "]|"
                MyMdx = MyMdx & MyWhereClause & "|"

                bContinue = (MyHeader <> "")

                If bContinue Then
                    ' MDX requires the WITH set definitions before SELECT, so the header is placed
                    ' in front. Inside this branch the header always has content, because the sets
                    ' were just appended.
                    MyHeader = "WITH|" & MyHeader
                    MyMdx = MyHeader & "|" & MyMdx
                End If
            End If

            ' Only text that is not empty goes through RemoveMdxDelimiters; an empty result is
            ' returned as it is.
            bContinue = Not String.IsNullOrEmpty(MyMdx)

            If bContinue Then
                MyMdx = RemoveMdxDelimiters(MyMdx)
            End If

            GetMdxSegement_A_Expected = MyMdx

        End Function

        ''' <summary>
        ''' Returns the query for segment B: the members inside the combined SegmentAPercent plus
        ''' SegmentBPercent share but outside the top SegmentAPercent share. Returns an empty string
        ''' when SegmentContribution_B is not above zero.
        ''' </summary>
        Public Function GetMdxSegement_B_Expected(ByRef MyColumnClause As String, _
                                   ByRef MyWhereClause As String, _
                                   ByRef MyDrilldownMember As String, _
                                   ByRef MyDrilldownLevel As String, _
                                   ByRef MyMeasure As String, _
                                   ByRef MyCubeName As String, _
                                   Optional ByVal MyMaxMembers As Integer = 500) As String

            Dim MyMdx As String
            Dim MyRowSet As String
            Dim MyHeader As String
            Dim MyPercent As String
            Dim MyPercentpgvs As String
            Dim MyCommaString As String
            Dim MySetsClause As String
            Dim bContinue As Boolean

            MyMdx = ""
            MyHeader = ""
            MyRowSet = ""

            ' This guard checks SegmentContribution_B only. A's contribution is used just as an
            ' offset, so segment B is still built when A is zero.
            bContinue = (SegmentContribution_B > 0)

            If bContinue Then
                MyMdx &= "SELECT|"
                MyMdx = MyMdx & MyColumnClause & "|"
                MyMdx &= ",|"
                MyMdx &= "NON EMPTY|"
                MyMdx &= "{|"

                MyCommaString = "TopCount(FILTER({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)}" & _
                         ",NOT IsEmpty(MEASURE_|)),MAX_|_MEMBERS,MEASURE_|)"

                ' Two fractions are needed: A plus B for the outer boundary, and A alone for the
                ' inner one. For example, A = 20 and B = 30 give "0.50" and "0.20".
                MyPercentpgvs = FormatNumber((Me.SegmentContribution_A + Me.SegmentContribution_B) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
                MyPercent = FormatNumber(Me.SegmentContribution_A * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"

                MySetsClause = ""

                'Force numbers to American format because thats what MDX wants!!!!

                MyPercent = Replace(MyPercent, ",", ".")
                MyPercent = Replace(MyPercent, "%", "")

                MyPercentpgvs = Replace(MyPercentpgvs, ",", ".")
                MyPercentpgvs = Replace(MyPercentpgvs, "%", "")

                MyCommaString = Replace(MyCommaString, "MEMBER_|_NAME", MyDrilldownMember)
                MyCommaString = Replace(MyCommaString, "LEVEL_|_NAME", MyDrilldownLevel)
                MyCommaString = Replace(MyCommaString, "MAX_|_MEMBERS", MyMaxMembers.ToString)
                MyCommaString = Replace(MyCommaString, "MEASURE_|", MyMeasure)

                MySetsClause &= "SET|"
                MySetsClause &= "[PP-SEG-EXPECTED-Members]|"
                MySetsClause &= "AS|"
                MySetsClause &= "'|"
                MySetsClause = MySetsClause & MyCommaString & "|"
                MySetsClause &= "'|"

                ' This set holds the top combined A plus B share of the base set, ranked by the
                ' measure.
                MyCommaString = "TopCount([PP-SEG-EXPECTED-Members]," & _
                        "Count([PP-SEG-EXPECTED-Members])" & _
                         "*PERCENT_|_SUM,MEASURE_|)"

                MyCommaString = Replace(MyCommaString, "PERCENT_|_SUM", MyPercentpgvs)
                MyCommaString = Replace(MyCommaString, "MEASURE_|", MyMeasure)

                MySetsClause &= "SET|"
                MySetsClause &= "[PP-SEG-EXPECTED-A-B]|"
                MySetsClause &= "AS|"
                MySetsClause &= "'|"
                MySetsClause = MySetsClause & MyCommaString & "|"
                MySetsClause &= "'|"

                ' Although it is named B, this set holds the top A share, because
                ' PERCENT_|_PREVIOUS is filled with the A fraction.
                MyCommaString = "TopCount([PP-SEG-EXPECTED-Members]," & _
                        "Count([PP-SEG-EXPECTED-Members])" & _
                         "*PERCENT_|_PREVIOUS,MEASURE_|)"

                MyCommaString = Replace(MyCommaString, "PERCENT_|_PREVIOUS", MyPercent)
                MyCommaString = Replace(MyCommaString, "MEASURE_|", MyMeasure)

                MySetsClause &= "SET|"
                MySetsClause &= "[PP-SEG-EXPECTED-B]|"
                MySetsClause &= "AS|"
                MySetsClause &= "'|"
                MySetsClause = MySetsClause & MyCommaString & "|"
                MySetsClause &= "'|"

                MyHeader = MyHeader & MySetsClause & "|"

                ' Except takes the top A members out of the combined set. With 500 base members,
                ' 250 minus 100 leaves 150 members: those ranked after the first 100, up to 250.
                MyRowSet &= "Except(|"
                MyRowSet &= "[PP-SEG-EXPECTED-A-B]"
                MyRowSet &= ",|"
                MyRowSet &= "[PP-SEG-EXPECTED-B]"
                MyRowSet &= ")|"

                MyMdx = MyMdx & MyRowSet & "|"
                MyMdx &= "}|"
                MyMdx &= "ON AXIS(1)|"
                MyMdx = MyMdx & "FROM|[" & MyCubeName & "]|"
                MyMdx = MyMdx & MyWhereClause & "|"

                bContinue = (MyHeader <> "")

                If bContinue Then
                    MyHeader = "WITH|" & MyHeader
                    MyMdx = MyHeader & "|" & MyMdx
                End If
            End If

            bContinue = Not String.IsNullOrEmpty(MyMdx)

            If bContinue Then
                MyMdx = RemoveMdxDelimiters(MyMdx)
            End If

            ' The result is an empty string when SegmentContribution_B is not above zero;
            ' otherwise it is the full query with its WITH header.
            GetMdxSegement_B_Expected = MyMdx

        End Function
    End Class
End Namespace
