' Builds pipe-separated MDX query text for four consecutive segments, A to D, of the members below
' a drilldown member, ranked by a measure. Each function returns an empty string when its
' SegmentNumber_ field is zero or less. Otherwise it emits SELECT, the caller's column clause, a
' NON EMPTY set on AXIS(1), the bracketed cube name and the caller's where clause. Segment A takes
' the top share given by FormatedPercentageA. B, C and D each take the band between two running
' sums of the Percentage fields, so the four queries cut one ranking into adjacent slices.
Option Strict Off
Option Explicit On

Namespace Analysis
Partial Public Class SegementationSimulation


#Region "Segements A to D - found"
    ''' <summary>
    ''' Returns the query for the top segment. Descendants at the drilldown level are first capped
    ''' to the MyMaxMembers largest by the measure. TopPercent then keeps the smallest top group
    ''' whose measure adds up to at least A's share. None of the ByRef arguments are assigned here,
    ''' so the caller's values stay as they were.
    ''' </summary>
    Public Function GetMdxSegement_A_Found(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String
        Dim myTotal As String
        Dim myComplete As String
        Dim MyPercent As String
        Dim MyformulaList As String
        Dim isFirstCase As Boolean

        myTotal = String.Empty
        ' Each placeholder token is swapped out by the Replace calls below. MEASURE_| occurs
        ' twice, once for the TopCount ranking and once for the TopPercent total.
        MyformulaList = "TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|, MEASURE_|)"
        ' FormatedPercentageA is used as formatted text. If it reads '20,00%', the two Replace
        ' calls below turn it into '20.00'.
        MyPercent = FormatedPercentageA

        ' A zero or negative segment number means the segment is not wanted, and the caller gets
        ' an empty string instead of a query.
        isFirstCase = SegmentNumber_A <= 0
        If isFirstCase Then
            myComplete = myTotal
            GoTo MyFinish
        End If

        ' Every fragment ends with '|'. The column clause comes before the comma, so the NON EMPTY
        ' set built below is the second axis.
        myTotal = myTotal & "SELECT|"
        myTotal = myTotal & MyColumnClause & "|"
        myTotal = myTotal & ",|"
        myTotal = myTotal & "NON EMPTY|"
        myTotal = myTotal & "{|"

        ' MDX needs a dot as the decimal separator and a bare number, so the culture's comma and
        ' the percent sign are stripped.
        MyPercent = Replace(MyPercent, ",", ".")
        MyPercent = Replace(MyPercent, "%", "")

        MyformulaList = Replace(MyformulaList, "MEMBER_|_NAME", MyDrilldownMember)
        MyformulaList = Replace(MyformulaList, "LEVEL_|_NAME", MyDrilldownLevel)
        ' With the default of 500, TopCount keeps at most 500 members before TopPercent runs, so
        ' the share is measured within that capped set rather than over all descendants.
        MyformulaList = Replace(MyformulaList, "MAX_|_MEMBERS", MyMaxMembers.ToString())
        MyformulaList = Replace(MyformulaList, "PERCENT_|", MyPercent)
        MyformulaList = Replace(MyformulaList, "MEASURE_|", MyMeasure)

        myTotal = myTotal & MyformulaList
        myTotal = myTotal & "}|"
        myTotal = myTotal & "ON AXIS(1)|"
        ' The cube name is wrapped in brackets here, so callers pass it without them.
        myTotal = myTotal & "FROM|[" & MyCubeName & "]|"
        ' The where clause is appended verbatim, and an empty one still adds a trailing '|'.
        myTotal = myTotal & MyWhereClause & "|"

        myComplete = myTotal

MyFinish:
        Return myComplete

    End Function

    ''' <summary>
    ''' Builds B's band: members in the top set for A plus B that are not in A's top set.
    ''' </summary>
    Public Function GetMdxSegement_B_Found(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String
        Dim myTotal As String
        Dim myComplete As String
        Dim MyformulaList As String
        Dim myPercentPrevious As String
        Dim isFirstCase As Boolean

        Dim MyPercentSum As String

        myTotal = String.Empty
        ' Except removes the second set from the first. Both TopPercent calls rank the same capped
        ' descendant set, so the difference holds the members after A's cutoff, up to the A plus B
        ' cutoff.
        MyformulaList = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"

        ' With PercentageA 0.2 and PercentageB 0.3, the sum is 50. FormatNumber gives '50.00%'
        ' with two decimals, a leading zero for fractions and digit grouping. The lower bound
        ' reuses A's formatted text.
        MyPercentSum = FormatNumber((PercentageA + PercentageB) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
        myPercentPrevious = FormatedPercentageA

        ' Both bounds are formatted before this check, and they are simply dropped when the
        ' segment is skipped.
        isFirstCase = SegmentNumber_B <= 0
        If isFirstCase Then
            myComplete = myTotal
            GoTo MyFinish
        End If

        myTotal = myTotal & "SELECT|"
        myTotal = myTotal & MyColumnClause & "|"
        myTotal = myTotal & ",|"
        myTotal = myTotal & "NON EMPTY|"
        myTotal = myTotal & "{|"

        ' Both bounds get the same cleanup as A's share, so an upper bound of '50,00%' becomes
        ' '50.00'.
        myPercentPrevious = Replace(myPercentPrevious, ",", ".")
        myPercentPrevious = Replace(myPercentPrevious, "%", "")

        MyPercentSum = Replace(MyPercentSum, ",", ".")
        MyPercentSum = Replace(MyPercentSum, "%", "")

        MyformulaList = Replace(MyformulaList, "MEMBER_|_NAME", MyDrilldownMember)
        MyformulaList = Replace(MyformulaList, "LEVEL_|_NAME", MyDrilldownLevel)
        MyformulaList = Replace(MyformulaList, "MAX_|_MEMBERS", MyMaxMembers.ToString())
        ' The two bound tokens share the PERCENT_| prefix, but neither contains the other, so each
        ' Replace touches only its own token.
        MyformulaList = Replace(MyformulaList, "PERCENT_|_SUM", MyPercentSum)
        MyformulaList = Replace(MyformulaList, "PERCENT_|_PREVIOUS", myPercentPrevious)
        MyformulaList = Replace(MyformulaList, "MEASURE_|", MyMeasure)

        myTotal = myTotal & MyformulaList & "|"
        myTotal = myTotal & "}|"
        myTotal = myTotal & "ON AXIS(1)|"
        myTotal = myTotal & "FROM|[" & MyCubeName & "]|"
        myTotal = myTotal & MyWhereClause & "|"

        myComplete = myTotal

MyFinish:
        Return myComplete

    End Function

    ''' <summary>
    ''' Follows B's pattern one slice further down. Its lower bound is computed from PercentageA and
    ''' PercentageB instead of being taken from FormatedPercentageA.
    ''' </summary>
    Public Function GetMdxSegement_C_Found(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String
        Dim myTotal As String
        Dim myComplete As String
        Dim MyformulaList As String
        Dim myPercentPrevious As String
        Dim isFirstCase As Boolean
        Dim MyPercentSum As String

        myTotal = String.Empty
        MyformulaList = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"

        ' The upper bound adds PercentageC, and the lower bound is B's upper bound. With
        ' 0.2, 0.3 and 0.25, C covers 50.00 to 75.00.
        MyPercentSum = FormatNumber((PercentageA + PercentageB + PercentageC) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
        myPercentPrevious = FormatNumber((PercentageA + PercentageB) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"

        ' Only SegmentNumber_C is checked, so C can return empty while A and B still produce
        ' queries.
        isFirstCase = SegmentNumber_C <= 0
        If isFirstCase Then
            myComplete = myTotal
            GoTo MyFinish
        End If

        myTotal = myTotal & "SELECT|"
        myTotal = myTotal & MyColumnClause & "|"
        myTotal = myTotal & ",|"
        myTotal = myTotal & "NON EMPTY|"
        myTotal = myTotal & "{|"

        myPercentPrevious = Replace(myPercentPrevious, ",", ".")
        myPercentPrevious = Replace(myPercentPrevious, "%", "")

        MyPercentSum = Replace(MyPercentSum, ",", ".")
        MyPercentSum = Replace(MyPercentSum, "%", "")

        MyformulaList = Replace(MyformulaList, "MEMBER_|_NAME", MyDrilldownMember)
        MyformulaList = Replace(MyformulaList, "LEVEL_|_NAME", MyDrilldownLevel)
        MyformulaList = Replace(MyformulaList, "MAX_|_MEMBERS", MyMaxMembers.ToString())
        MyformulaList = Replace(MyformulaList, "PERCENT_|_SUM", MyPercentSum)
        MyformulaList = Replace(MyformulaList, "PERCENT_|_PREVIOUS", myPercentPrevious)
        MyformulaList = Replace(MyformulaList, "MEASURE_|", MyMeasure)

        myTotal = myTotal & MyformulaList & "|"
        myTotal = myTotal & "}|"
        myTotal = myTotal & "ON AXIS(1)|"
        myTotal = myTotal & "FROM|[" & MyCubeName & "]|"
        myTotal = myTotal & MyWhereClause & "|"

        myComplete = myTotal

MyFinish:
        Return myComplete

    End Function

    ''' <summary>
    ''' Builds the last slice. Its upper bound sums all four Percentage fields, so with 0.2, 0.3,
    ''' 0.25 and 0.25 it covers 75.00 to 100.00.
    ''' </summary>
    Public Function GetMdxSegement_D_Found(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String
        Dim myTotal As String
        Dim myComplete As String
        Dim MyformulaList As String
        Dim myPercentPrevious As String
        Dim isFirstCase As Boolean

        Dim MyPercentSum As String

        myTotal = String.Empty
        MyformulaList = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"

        ' Each segment's lower bound is the previous segment's upper bound, so the slices follow
        ' on without overlap. Here D adds PercentageD to C's bound.
        MyPercentSum = FormatNumber((PercentageA + PercentageB + PercentageC + PercentageD) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
        myPercentPrevious = FormatNumber((PercentageA + PercentageB + PercentageC) * 100, 2, TriState.True, TriState.False, TriState.True) & "%"

        ' A zero or negative SegmentNumber_D gives an empty string, whatever the percentages are.
        isFirstCase = SegmentNumber_D <= 0
        If isFirstCase Then
            myComplete = myTotal
            GoTo MyFinish
        End If

        myTotal = myTotal & "SELECT|"
        myTotal = myTotal & MyColumnClause & "|"
        myTotal = myTotal & ",|"
        myTotal = myTotal & "NON EMPTY|"
        myTotal = myTotal & "{|"

        myPercentPrevious = Replace(myPercentPrevious, ",", ".")
        myPercentPrevious = Replace(myPercentPrevious, "%", "")

        MyPercentSum = Replace(MyPercentSum, ",", ".")
        MyPercentSum = Replace(MyPercentSum, "%", "")

        MyformulaList = Replace(MyformulaList, "MEMBER_|_NAME", MyDrilldownMember)
        MyformulaList = Replace(MyformulaList, "LEVEL_|_NAME", MyDrilldownLevel)
        MyformulaList = Replace(MyformulaList, "MAX_|_MEMBERS", MyMaxMembers.ToString())
        MyformulaList = Replace(MyformulaList, "PERCENT_|_SUM", MyPercentSum)
        MyformulaList = Replace(MyformulaList, "PERCENT_|_PREVIOUS", myPercentPrevious)
        MyformulaList = Replace(MyformulaList, "MEASURE_|", MyMeasure)

        myTotal = myTotal & MyformulaList & "|"
        myTotal = myTotal & "}|"
        myTotal = myTotal & "ON AXIS(1)|"
        myTotal = myTotal & "FROM|[" & MyCubeName & "]|"
        ' The returned text ends with '|' after the where clause, as it does for the other three
        ' segments.
        myTotal = myTotal & MyWhereClause & "|"

        myComplete = myTotal

MyFinish:
        Return myComplete

    End Function

#End Region

End Class
End Namespace
