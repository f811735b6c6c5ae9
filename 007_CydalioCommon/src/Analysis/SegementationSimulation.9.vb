' Builds MDX query text that selects one simulated segment from a ranked list of members. The two
' near-identical functions handle segments C and D. Each function returns an empty string unless
' that segment's contribution is positive. Otherwise it defines a named set of the top members
' under a drilldown member and level, plus two TopCount subsets sized as cumulative fractions of
' that set's count. It then selects the members in the larger subset but not the smaller one.
' Tokens are joined with "|" markers, and the assembled text is passed through RemoveMdxDelimiters
' before being returned.
Imports System
Imports Microsoft.VisualBasic
Imports System.Management

Namespace Analysis
Partial Public Class SegementationSimulation
    ''' <summary>
    ''' Returns the query for segment C, whose slice lies between the cumulative share of A+B and
    ''' that of A+B+C. The ByRef arguments are only read and never reassigned. MyMaxMembers caps the
    ''' base member set and defaults to 500.
    ''' </summary>
    Function GetMdxSegement_C_Expected(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String
        Dim SelectClause As String
        Dim SetClauseCore As String
        Dim SetClauseFilter As String
        Dim SetClauseStandard As String
        Dim SetClauseFinalResult As String

        Dim PercentPreviousString As String
        Dim PercentSumString As String

        Dim AddNonEmptyFlag As Boolean

        SelectClause = ""
        SetClauseCore = ""
        SetClauseFinalResult = ""

        ' With a zero or negative C contribution, no text is built and the function returns an
        ' empty string.
        AddNonEmptyFlag = (SegmentContribution_C > 0)
        If AddNonEmptyFlag Then
            SelectClause = SelectClause + "SELECT|"
            SelectClause = SelectClause + MyColumnClause + "|"
            SelectClause = SelectClause + ",|"
            SelectClause = SelectClause + "NON EMPTY|"
            SelectClause = SelectClause + "{|"

            ' The placeholder tokens are substituted below. Replace changes every occurrence, so
            ' both MEASURE_| tokens, the filter's IsEmpty test and the TopCount ranking, receive
            ' the same measure.
            SetClauseFilter = "TopCount(FILTER({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},NOT IsEmpty(" + _
                "MEASURE_|)),MAX_|_MEMBERS,MEASURE_|)"

            ' The contributions are scaled by 0.01 and formatted to two decimals. For example,
            ' A=20, B=30 and C=15 give a sum of 0.65 here and a previous share of 0.50 on the next
            ' line.
            PercentSumString = FormatNumber((Me.SegmentContribution_A + Me.SegmentContribution_B + Me.SegmentContribution_C) * 0.01, 2, TriState.True, TriState.False, TriState.True) + "%"
            PercentPreviousString = FormatNumber((Me.SegmentContribution_A + Me.SegmentContribution_B) * 0.01, 2, TriState.True, TriState.False, TriState.True) + "%"

            SetClauseStandard = ""

            ' A culture that writes decimals as "0,65" is normalised to "0.65". The trailing "%"
            ' is also removed, so that only the bare number is placed into the MDX multiplier.
            PercentPreviousString = PercentPreviousString.Replace(",", ".")
            PercentPreviousString = PercentPreviousString.Replace("%", "")
            PercentSumString = PercentSumString.Replace(",", ".")
            PercentSumString = PercentSumString.Replace("%", "")

            SetClauseFilter = SetClauseFilter.Replace("MEMBER_|_NAME", MyDrilldownMember)
            SetClauseFilter = SetClauseFilter.Replace("LEVEL_|_NAME", MyDrilldownLevel)
            SetClauseFilter = SetClauseFilter.Replace("MAX_|_MEMBERS", MyMaxMembers.ToString())
            SetClauseFilter = SetClauseFilter.Replace("MEASURE_|", MyMeasure)

            SetClauseStandard = SetClauseStandard + "SET|"
            SetClauseStandard = SetClauseStandard + "[PP-SEG-EXPECTED-Members]|"
            SetClauseStandard = SetClauseStandard + "AS|"
            SetClauseStandard = SetClauseStandard + "'|"
            SetClauseStandard = SetClauseStandard + SetClauseFilter + "|"
            SetClauseStandard = SetClauseStandard + "'|"

            ' With the example values, this subset keeps the top Count*0.65 members of the base
            ' set, ranked by the measure. This is the cumulative A+B+C share.
            SetClauseFilter = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])" + _
                "*PERCENT_|_SUM,MEASURE_|)"
            SetClauseFilter = SetClauseFilter.Replace("PERCENT_|_SUM", PercentSumString)
            SetClauseFilter = SetClauseFilter.Replace("MEASURE_|", MyMeasure)

            SetClauseStandard = SetClauseStandard + "SET|"
            SetClauseStandard = SetClauseStandard + "[PP-SEG-EXPECTED-A-B-C]|"
            SetClauseStandard = SetClauseStandard + "AS|"
            SetClauseStandard = SetClauseStandard + "'|"
            SetClauseStandard = SetClauseStandard + SetClauseFilter + "|"
            SetClauseStandard = SetClauseStandard + "'|"

            ' Although this set is named EXPECTED-C, it is sized by the previous share (A+B). With
            ' the example values, it holds the top Count*0.50 members.
            SetClauseFilter = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])" + _
                "*PERCENT_|_PREVIOUS,MEASURE_|)"
            SetClauseFilter = SetClauseFilter.Replace("PERCENT_|_PREVIOUS", PercentPreviousString)
            SetClauseFilter = SetClauseFilter.Replace("MEASURE_|", MyMeasure)

            SetClauseStandard = SetClauseStandard + "SET|"
            SetClauseStandard = SetClauseStandard + "[PP-SEG-EXPECTED-C]|"
            SetClauseStandard = SetClauseStandard + "AS|"
            SetClauseStandard = SetClauseStandard + "'|"
            SetClauseStandard = SetClauseStandard + SetClauseFilter + "|"
            SetClauseStandard = SetClauseStandard + "'|"

            SetClauseCore = SetClauseCore + SetClauseStandard + "|"

            ' Subtracting the A+B subset from the A+B+C subset leaves the members ranked between
            ' the two shares. With the example values, these are the members from the 50% mark to
            ' the 65% mark.
            SetClauseFinalResult = SetClauseFinalResult + "Except(|"
            SetClauseFinalResult = SetClauseFinalResult + "[PP-SEG-EXPECTED-A-B-C]"
            SetClauseFinalResult = SetClauseFinalResult + ",|"
            SetClauseFinalResult = SetClauseFinalResult + "[PP-SEG-EXPECTED-C]"
            SetClauseFinalResult = SetClauseFinalResult + ")|"

            SelectClause = SelectClause + SetClauseFinalResult + "|"
            SelectClause = SelectClause + "}|"
            SelectClause = SelectClause + "ON AXIS(1)|"
            ' The cube name is wrapped in square brackets, and the where clause is appended
            ' exactly as given.
            SelectClause = SelectClause + "FROM|[" + MyCubeName + "]|"
            SelectClause = SelectClause + MyWhereClause + "|"

            AddNonEmptyFlag = (SetClauseCore <> "")
            If AddNonEmptyFlag Then
                ' In MDX, the WITH block holding the three named set definitions must come before
                ' SELECT, so it is prepended here.
                SetClauseCore = "WITH|" + SetClauseCore
                SelectClause = SetClauseCore + "|" + SelectClause
            End If
        End If

        ' Only non-empty text is handed to RemoveMdxDelimiters. The gated-off case therefore
        ' returns "" directly.
        AddNonEmptyFlag = Not String.IsNullOrEmpty(SelectClause)
        If AddNonEmptyFlag Then
            SelectClause = RemoveMdxDelimiters(SelectClause)
        End If

        Return SelectClause
    End Function
    ''' <summary>
    ''' Returns the query for segment D. The steps mirror the C version, but the shares are A+B+C+D
    ''' and A+B+C, and the set names carry the D suffix.
    ''' </summary>
    Function GetMdxSegement_D_Expected(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String
        Dim SelectClause As String
        Dim SetClauseCore As String
        Dim SetClauseFilter As String
        Dim SetClauseStandard As String
        Dim SetClauseFinalResult As String


        Dim PercentSumString As String

        Dim PercentPreviousString As String
        Dim AddNonEmptyFlag As Boolean

        SelectClause = ""
        SetClauseCore = ""
        SetClauseFinalResult = ""

        ' This function produces output only when the D contribution is greater than zero.
        AddNonEmptyFlag = (SegmentContribution_D > 0)
        If AddNonEmptyFlag Then
            SelectClause = SelectClause + "SELECT|"
            SelectClause = SelectClause + MyColumnClause + "|"
            SelectClause = SelectClause + ",|"
            SelectClause = SelectClause + "NON EMPTY|"
            SelectClause = SelectClause + "{|"

            SetClauseFilter = "TopCount(FILTER({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},NOT IsEmpty(" + _
                "MEASURE_|)),MAX_|_MEMBERS,MEASURE_|)"

            ' For example, A=20, B=30, C=15 and D=10 give a sum of 0.75 and a previous share of
            ' 0.65.
            PercentSumString = FormatNumber((Me.SegmentContribution_A + Me.SegmentContribution_B + Me.SegmentContribution_C + Me.SegmentContribution_D) * 0.01, 2, TriState.True, TriState.False, TriState.True) + "%"
            PercentPreviousString = FormatNumber((Me.SegmentContribution_A + Me.SegmentContribution_B + Me.SegmentContribution_C) * 0.01, 2, TriState.True, TriState.False, TriState.True) + "%"

            SetClauseStandard = ""

            ' As in the C version, comma decimals become dots and the "%" is stripped before the
            ' numbers are substituted.
            PercentPreviousString = PercentPreviousString.Replace(",", ".")
            PercentPreviousString = PercentPreviousString.Replace("%", "")
            PercentSumString = PercentSumString.Replace(",", ".")
            PercentSumString = PercentSumString.Replace("%", "")

            SetClauseFilter = SetClauseFilter.Replace("MEMBER_|_NAME", MyDrilldownMember)
            SetClauseFilter = SetClauseFilter.Replace("LEVEL_|_NAME", MyDrilldownLevel)
            SetClauseFilter = SetClauseFilter.Replace("MAX_|_MEMBERS", MyMaxMembers.ToString())
            SetClauseFilter = SetClauseFilter.Replace("MEASURE_|", MyMeasure)

            SetClauseStandard = SetClauseStandard + "SET|"
            SetClauseStandard = SetClauseStandard + "[PP-SEG-EXPECTED-Members]|"
            SetClauseStandard = SetClauseStandard + "AS|"
            SetClauseStandard = SetClauseStandard + "'|"
            SetClauseStandard = SetClauseStandard + SetClauseFilter + "|"
            SetClauseStandard = SetClauseStandard + "'|"

            SetClauseFilter = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])" + _
                "*PERCENT_|_SUM,MEASURE_|)"
            SetClauseFilter = SetClauseFilter.Replace("PERCENT_|_SUM", PercentSumString)
            SetClauseFilter = SetClauseFilter.Replace("MEASURE_|", MyMeasure)

            SetClauseStandard = SetClauseStandard + "SET|"
            ' This subset holds the top Count*sum-share members, which is the cumulative A+B+C+D
            ' portion.
            SetClauseStandard = SetClauseStandard + "[PP-SEG-EXPECTED-A-B-C-D]|"
            SetClauseStandard = SetClauseStandard + "AS|"
            SetClauseStandard = SetClauseStandard + "'|"
            SetClauseStandard = SetClauseStandard + SetClauseFilter + "|"
            SetClauseStandard = SetClauseStandard + "'|"

            SetClauseFilter = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])" + _
                "*PERCENT_|_PREVIOUS,MEASURE_|)"
            SetClauseFilter = SetClauseFilter.Replace("PERCENT_|_PREVIOUS", PercentPreviousString)
            SetClauseFilter = SetClauseFilter.Replace("MEASURE_|", MyMeasure)

            SetClauseStandard = SetClauseStandard + "SET|"
            ' This set is sized by the A+B+C share. Its members are the ones removed from the
            ' larger subset to isolate D.
            SetClauseStandard = SetClauseStandard + "[PP-SEG-EXPECTED-D]|"
            SetClauseStandard = SetClauseStandard + "AS|"
            SetClauseStandard = SetClauseStandard + "'|"
            SetClauseStandard = SetClauseStandard + SetClauseFilter + "|"
            SetClauseStandard = SetClauseStandard + "'|"

            SetClauseCore = SetClauseCore + SetClauseStandard + "|"

            ' With the example values, the result is the members ranked between the 65% mark and
            ' the 75% mark of the base set.
            SetClauseFinalResult = SetClauseFinalResult + "Except(|"
            SetClauseFinalResult = SetClauseFinalResult + "[PP-SEG-EXPECTED-A-B-C-D]"
            SetClauseFinalResult = SetClauseFinalResult + ",|"
            SetClauseFinalResult = SetClauseFinalResult + "[PP-SEG-EXPECTED-D]"
            SetClauseFinalResult = SetClauseFinalResult + ")|"

            SelectClause = SelectClause + SetClauseFinalResult + "|"
            SelectClause = SelectClause + "}|"
            SelectClause = SelectClause + "ON AXIS(1)|"
            SelectClause = SelectClause + "FROM|[" + MyCubeName + "]|"
            SelectClause = SelectClause + MyWhereClause + "|"

            AddNonEmptyFlag = (SetClauseCore <> "")
            If AddNonEmptyFlag Then
                ' As above, the set definitions are placed ahead of SELECT under WITH.
                SetClauseCore = "WITH|" + SetClauseCore
                SelectClause = SetClauseCore + "|" + SelectClause
            End If
        End If

        ' When D is not positive, the empty string is returned without calling
        ' RemoveMdxDelimiters.
        AddNonEmptyFlag = Not String.IsNullOrEmpty(SelectClause)
        If AddNonEmptyFlag Then
            SelectClause = RemoveMdxDelimiters(SelectClause)
        End If

        Return SelectClause

    End Function


End Class
End Namespace
