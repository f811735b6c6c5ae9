' Keeps three segment values (A, B, C), their member counts and a running total, and turns them
' into pipe-delimited MDX query text that splits a drilldown level into ranked bands. Each
' PercentageX property divides a segment value by RunningSum, and the formatted version of that
' share becomes a TopPercent threshold once the comma is changed to a period and the percent sign
' is dropped. Segment A is the top band up to A's share. B and C use Except between two cumulative
' TopPercent sets, so each covers the range from the previous cumulative share to its own. Callers
' must set RunningSum, the segment values and the segment counts before calling a GetMdx function:
' the counts decide which segments appear, and the values decide the thresholds. Reset puts every
' field back to zero.
Namespace Analysis
Public Class SegementationSummary

  ''' <summary>
  ''' RunningSum is the shared denominator for all three percentages, and the SegmentNumber fields
  ''' act as switches: a segment is emitted only when its count is above zero.
  ''' </summary>
  Private mvarParentSum As Double, mvarRunningSum As Double, mvarSegmentValue_A As Double, mvarSegmentValue_B As Double, mvarSegmentValue_C As Double, mvarSegmentNumber_A As Integer, mvarSegmentNumber_B As Integer, mvarSegmentNumber_C As Integer

  ''' <summary>
  ''' A new instance is fully zeroed, so every GetMdx function returns an empty string until at
  ''' least one segment count is set.
  ''' </summary>
  Public Sub New()

    mvarParentSum = 0
    mvarRunningSum = 0
    mvarSegmentValue_A = 0
    mvarSegmentValue_B = 0
    mvarSegmentValue_C = 0
    mvarSegmentNumber_A = 0
    mvarSegmentNumber_B = 0
    mvarSegmentNumber_C = 0

  End Sub

  Public Property ParentSum() As Double
    Get
      Return mvarParentSum
    End Get
    Set(value As Double)
      mvarParentSum = value
    End Set
  End Property

  ''' <summary>
  ''' Denominator for PercentageA, PercentageB and PercentageC; a value of zero or less makes all
  ''' three report 0 instead of dividing.
  ''' </summary>
  Public Property RunningSum() As Double
    Get
      Return mvarRunningSum
    End Get
    Set(value As Double)
      mvarRunningSum = value
    End Set
  End Property

  Public Property SegmentValue_A() As Double
    Get
      Return mvarSegmentValue_A
    End Get
    Set(value As Double)
      mvarSegmentValue_A = value
    End Set
  End Property

  Public Property SegmentValue_B() As Double
    Get
      Return mvarSegmentValue_B
    End Get
    Set(value As Double)
      mvarSegmentValue_B = value
    End Set
  End Property

  Public Property SegmentValue_C() As Double
    Get
      Return mvarSegmentValue_C
    End Get
    Set(value As Double)
      mvarSegmentValue_C = value
    End Set
  End Property

  ''' <summary>
  ''' Reads through the public properties rather than the fields, so it always reflects the current
  ''' A, B and C counts.
  ''' </summary>
  Public ReadOnly Property SegmentNumber_Total As Integer
    Get
      Return SegmentNumber_A + SegmentNumber_B + SegmentNumber_C
    End Get
  End Property

  Public Property SegmentNumber_A() As Integer
    Get
      Return mvarSegmentNumber_A
    End Get
    Set(value As Integer)
      mvarSegmentNumber_A = value
    End Set
  End Property

  Public Property SegmentNumber_B() As Integer
    Get
      Return mvarSegmentNumber_B
    End Get
    Set(value As Integer)
      mvarSegmentNumber_B = value
    End Set
  End Property

  Public Property SegmentNumber_C() As Integer
    Get
      Return mvarSegmentNumber_C
    End Get
    Set(value As Integer)
      mvarSegmentNumber_C = value
    End Set
  End Property

  ''' <summary>
  ''' Returns segment A's share of the running total as a fraction, not a percent: SegmentValue_A
  ''' 600 and RunningSum 1000 give 0.6. When either value is zero or negative it returns 0, which
  ''' avoids a division by zero. The result is not capped at 1.
  ''' </summary>
  ReadOnly Property PercentageA() As Double
    Get
      Dim value As Double
      Dim isValid As Boolean

      isValid = (mvarSegmentValue_A > 0 AndAlso mvarRunningSum > 0)

      If (isValid = True) Then
        value = (mvarSegmentValue_A / mvarRunningSum)
      Else
        value = 0
      End If

      Return value
    End Get
  End Property

  ''' <summary>
  ''' FormatNumber uses two decimals, a leading zero, no parentheses for negatives and digit
  ''' grouping, so 0.6 becomes "60.00%" with the current culture's decimal separator. The GetMdx
  ''' functions rely on this text and post-process it.
  ''' </summary>
  ReadOnly Property FormatedPercentageA As String
    Get
      Return FormatNumber((PercentageA * 100), 2, TriState.True, TriState.False, TriState.True) & "%"
    End Get
  End Property

  ''' <summary>
  ''' Same rule as PercentageA, applied to SegmentValue_B over RunningSum.
  ''' </summary>
  ReadOnly Property PercentageB() As Double
    Get
      Dim value As Double
      Dim isValid As Boolean

      isValid = (mvarSegmentValue_B > 0 AndAlso mvarRunningSum > 0)

      If (isValid = True) Then
        value = (mvarSegmentValue_B / mvarRunningSum)
      Else
        value = 0
      End If

      Return value
    End Get
  End Property

  ReadOnly Property FormatedPercentageB As String
    Get
      Return FormatNumber((PercentageB * 100), 2, TriState.True, TriState.False, TriState.True) & "%"
    End Get
  End Property

  ''' <summary>
  ''' Same rule as PercentageA, applied to SegmentValue_C over RunningSum.
  ''' </summary>
  ReadOnly Property PercentageC() As Double
    Get
      Dim value As Double
      Dim isValid As Boolean

      isValid = (mvarSegmentValue_C > 0 AndAlso mvarRunningSum > 0)

      If (isValid = True) Then
        value = (mvarSegmentValue_C / mvarRunningSum)
      Else
        value = 0
      End If

      Return value
    End Get
  End Property

  ReadOnly Property FormatedPercentageC As String
    Get
      Return FormatNumber((PercentageC * 100), 2, TriState.True, TriState.False, TriState.True) & "%"
    End Get
  End Property

  ''' <summary>
  ''' Always returns the whole, 1, so FormatedPercentage always yields "100.00%" whatever the
  ''' segment values are.
  ''' </summary>
  ReadOnly Property Percentage As Double
    Get
      Return 1
    End Get
  End Property

  ReadOnly Property FormatedPercentage As String
    Get
      Return FormatNumber((Percentage * 100), 2, TriState.True, TriState.False, TriState.True) & "%"
    End Get
  End Property

  ''' <summary>
  ''' Zeroes the same fields as the constructor, so one instance can be reused for a new set of
  ''' values and counts.
  ''' </summary>
  Public Sub Reset()

    mvarParentSum = 0
    mvarRunningSum = 0
    mvarSegmentValue_A = 0
    mvarSegmentValue_B = 0
    mvarSegmentValue_C = 0
    mvarSegmentNumber_A = 0
    mvarSegmentNumber_B = 0
    mvarSegmentNumber_C = 0

  End Sub

  ''' <summary>
  ''' Builds one query that defines a calculated member per non-empty segment and aggregates that
  ''' segment's band of members, then lists those members on axis 1. With shares A 0.6, B 0.25 and C
  ''' 0.15, A uses TopPercent 60.00, B uses TopPercent 85.00 minus TopPercent 60.00, and C uses
  ''' TopPercent 100.00 minus TopPercent 85.00. Tokens are separated by "|". MyMaxMembers caps each
  ''' TopCount, so only that many top members by the measure are ever considered.
  ''' </summary>
  Public Function GetMdxSegement_Aggregate_ABC(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, ByRef MyDrilldownHeirarchy As String, _
                                      Optional ByVal MyMaxMembers As Integer = 500) As String

    Dim strColumnClause As String
    Dim strDimensionClause As String
    Dim strWithClause As String
    Dim strSegmentA_Percentage As String
    Dim strSegmentA_MeasureClause As String
    Dim strSegmentA_DimensionClause As String
    Dim strSegmentB_PreviousPercentage As String
    Dim strSegmentB_Percentage As String
    Dim strSegmentB_MeasureClause As String
    Dim strSegmentB_DimensionClause As String
    Dim strSegmentC_PreviousPercentage As String
    Dim strSegmentC_Percentage As String
    Dim strSegmentC_MeasureClause As String
    Dim strSegmentC_DimensionClause As String
    Dim blnHasMembers_Exist As Boolean

    ' The empty column clause doubles as the result for the early exit, when no segment has
    ' members.
    strColumnClause = String.Empty
    strWithClause = ""
    strDimensionClause = ""

    'Check for members in any segment
    blnHasMembers_Exist = (SegmentNumber_A > 0 OrElse SegmentNumber_B > 0 OrElse SegmentNumber_C > 0)
    If (blnHasMembers_Exist = False) Then
      GetMdxSegement_Aggregate_ABC = strColumnClause
      Exit Function
    End If

    'Get Member Total Clause
    strColumnClause = strColumnClause & "SELECT|"
    ' MyColumnClause is placed verbatim after SELECT. It is followed by a comma and the NON EMPTY
    ' braced set that is later closed and placed ON AXIS(1).
    strColumnClause = strColumnClause & MyColumnClause & "|"
    strColumnClause = strColumnClause & ",|"
    strColumnClause = strColumnClause & "NON EMPTY|"
    strColumnClause = strColumnClause & "{|"

    'Get Segment A
    blnHasMembers_Exist = (SegmentNumber_A > 0)
    If (blnHasMembers_Exist = True) Then
      ' The placeholders are filled in by plain text replacement. TopCount first limits the
      ' descendants at the level to MyMaxMembers by the measure, and TopPercent then keeps the top
      ' members up to segment A's share of that measure.
      strSegmentA_MeasureClause = "TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|, MEASURE_|)"
      strSegmentA_Percentage = FormatedPercentageA
      strSegmentA_DimensionClause = ""
      ' Changing the comma to a period keeps the MDX number culture-independent: "60,00%" from a
      ' comma-decimal culture becomes "60.00" after this step and the next.
      strSegmentA_Percentage = Replace(strSegmentA_Percentage, ",", ".")
      strSegmentA_Percentage = Replace(strSegmentA_Percentage, "%", "")
      strSegmentA_MeasureClause = Replace(strSegmentA_MeasureClause, "MEMBER_|_NAME", MyDrilldownMember)
      strSegmentA_MeasureClause = Replace(strSegmentA_MeasureClause, "LEVEL_|_NAME", MyDrilldownLevel)
      strSegmentA_MeasureClause = Replace(strSegmentA_MeasureClause, "MAX_|_MEMBERS", MyMaxMembers.ToString)
      strSegmentA_MeasureClause = Replace(strSegmentA_MeasureClause, "PERCENT_|", strSegmentA_Percentage)
      strSegmentA_MeasureClause = Replace(strSegmentA_MeasureClause, "MEASURE_|", MyMeasure)
      'Get Segment dimension
      strSegmentA_DimensionClause = strSegmentA_DimensionClause & "MEMBER|"
      ' Declares a calculated member named [A-Segment] under the drilldown hierarchy. Its quoted
      ' expression is AGGREGATE over the TopPercent set.
      strSegmentA_DimensionClause = strSegmentA_DimensionClause & MyDrilldownHeirarchy & ".[A-Segment]|"
      strSegmentA_DimensionClause = strSegmentA_DimensionClause & "AS|"
      strSegmentA_DimensionClause = strSegmentA_DimensionClause & "'|"
      strSegmentA_DimensionClause = strSegmentA_DimensionClause & "AGGREGATE|"
      strSegmentA_DimensionClause = strSegmentA_DimensionClause & "(|"
      strSegmentA_DimensionClause = strSegmentA_DimensionClause & "{" & strSegmentA_MeasureClause & "}|"
      strSegmentA_DimensionClause = strSegmentA_DimensionClause & ")|"
      strSegmentA_DimensionClause = strSegmentA_DimensionClause & "'|"
      ' Each segment's MEMBER definition is appended to the shared WITH text. Later segments
      ' simply follow it.
      strWithClause = strWithClause & strSegmentA_DimensionClause & "|"
      ' The comma is added only when an earlier segment already wrote a member, so a missing B
      ' gives "H.[A-Segment],H.[C-Segment]" with no stray separator.
      blnHasMembers_Exist = (strDimensionClause <> "")
      If (blnHasMembers_Exist = True) Then
        strDimensionClause = strDimensionClause & ","
      End If
      strDimensionClause = strDimensionClause & MyDrilldownHeirarchy & ".[A-Segment]"
    End If

    'Get Segment B
    blnHasMembers_Exist = (SegmentNumber_B > 0)
    If (blnHasMembers_Exist = True) Then
      ' Except removes the top members up to the previous cumulative share from the top members up
      ' to the new cumulative share. Only the band that belongs to B is left.
      strSegmentB_MeasureClause = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
      ' The upper bound is cumulative (A plus B), while the lower bound is A alone. With A 0.6 and
      ' B 0.25 this gives "85.00" and "60.00".
      strSegmentB_Percentage = (FormatNumber(((PercentageA + PercentageB) * 100), 2, TriState.True, TriState.False, TriState.True) & "%")
      strSegmentB_PreviousPercentage = FormatedPercentageA
      strSegmentB_DimensionClause = ""
      strSegmentB_PreviousPercentage = Replace(strSegmentB_PreviousPercentage, ",", ".")
      strSegmentB_PreviousPercentage = Replace(strSegmentB_PreviousPercentage, "%", "")
      strSegmentB_Percentage = Replace(strSegmentB_Percentage, ",", ".")
      strSegmentB_Percentage = Replace(strSegmentB_Percentage, "%", "")
      strSegmentB_MeasureClause = Replace(strSegmentB_MeasureClause, "MEMBER_|_NAME", MyDrilldownMember)
      strSegmentB_MeasureClause = Replace(strSegmentB_MeasureClause, "LEVEL_|_NAME", MyDrilldownLevel)
      strSegmentB_MeasureClause = Replace(strSegmentB_MeasureClause, "MAX_|_MEMBERS", MyMaxMembers.ToString)
      ' Only the suffixed placeholder names are replaced here. A replacement of the bare
      ' "PERCENT_|" would also match inside both PERCENT_|_SUM and PERCENT_|_PREVIOUS and would
      ' garble them.
      strSegmentB_MeasureClause = Replace(strSegmentB_MeasureClause, "PERCENT_|_SUM", strSegmentB_Percentage)
      strSegmentB_MeasureClause = Replace(strSegmentB_MeasureClause, "PERCENT_|_PREVIOUS", strSegmentB_PreviousPercentage)
      strSegmentB_MeasureClause = Replace(strSegmentB_MeasureClause, "MEASURE_|", MyMeasure)
      'Get Segment dimension
      strSegmentB_DimensionClause = strSegmentB_DimensionClause & "MEMBER|"
      strSegmentB_DimensionClause = strSegmentB_DimensionClause & MyDrilldownHeirarchy & ".[B-Segment]|"
      strSegmentB_DimensionClause = strSegmentB_DimensionClause & "AS|"
      strSegmentB_DimensionClause = strSegmentB_DimensionClause & "'|"
      strSegmentB_DimensionClause = strSegmentB_DimensionClause & "AGGREGATE|"
      strSegmentB_DimensionClause = strSegmentB_DimensionClause & "(|"
      strSegmentB_DimensionClause = strSegmentB_DimensionClause & "{" & strSegmentB_MeasureClause & "}|"
      strSegmentB_DimensionClause = strSegmentB_DimensionClause & ")|"
      strSegmentB_DimensionClause = strSegmentB_DimensionClause & "'|"
      strWithClause = strWithClause & strSegmentB_DimensionClause & "|"
      blnHasMembers_Exist = (strDimensionClause <> "")
      If (blnHasMembers_Exist = True) Then
        strDimensionClause = strDimensionClause & ","
      End If
      strDimensionClause = strDimensionClause & MyDrilldownHeirarchy & ".[B-Segment]"
    End If

    'Get Segment C
    blnHasMembers_Exist = (SegmentNumber_C > 0)
    If (blnHasMembers_Exist = True) Then
      strSegmentC_MeasureClause = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
      ' C's band runs from A+B to A+B+C. With shares 0.6, 0.25 and 0.15 the bounds are "100.00"
      ' and "85.00", so C ends at the full cumulative total of the three shares.
      strSegmentC_Percentage = (FormatNumber(((PercentageA + PercentageB + PercentageC) * 100), 2, TriState.True, TriState.False, TriState.True) & "%")
      strSegmentC_PreviousPercentage = (FormatNumber(((PercentageA + PercentageB) * 100), 2, TriState.True, TriState.False, TriState.True) & "%")
      strSegmentC_DimensionClause = ""
      strSegmentC_PreviousPercentage = Replace(strSegmentC_PreviousPercentage, ",", ".")
      strSegmentC_PreviousPercentage = Replace(strSegmentC_PreviousPercentage, "%", "")
      strSegmentC_Percentage = Replace(strSegmentC_Percentage, ",", ".")
      strSegmentC_Percentage = Replace(strSegmentC_Percentage, "%", "")
      strSegmentC_MeasureClause = Replace(strSegmentC_MeasureClause, "MEMBER_|_NAME", MyDrilldownMember)
      strSegmentC_MeasureClause = Replace(strSegmentC_MeasureClause, "LEVEL_|_NAME", MyDrilldownLevel)
      strSegmentC_MeasureClause = Replace(strSegmentC_MeasureClause, "MAX_|_MEMBERS", MyMaxMembers.ToString)
      ' The SUM placeholder is replaced before PREVIOUS. The two names differ only after
      ' "PERCENT_|_", so each threshold lands in its own TopPercent.
      strSegmentC_MeasureClause = Replace(strSegmentC_MeasureClause, "PERCENT_|_SUM", strSegmentC_Percentage)
      strSegmentC_MeasureClause = Replace(strSegmentC_MeasureClause, "PERCENT_|_PREVIOUS", strSegmentC_PreviousPercentage)
      strSegmentC_MeasureClause = Replace(strSegmentC_MeasureClause, "MEASURE_|", MyMeasure)
      'Get Segment dimension
      strSegmentC_DimensionClause = strSegmentC_DimensionClause & "MEMBER|"
      strSegmentC_DimensionClause = strSegmentC_DimensionClause & MyDrilldownHeirarchy & ".[C-Segment]|"
      strSegmentC_DimensionClause = strSegmentC_DimensionClause & "AS|"
      strSegmentC_DimensionClause = strSegmentC_DimensionClause & "'|"
      strSegmentC_DimensionClause = strSegmentC_DimensionClause & "AGGREGATE|"
      strSegmentC_DimensionClause = strSegmentC_DimensionClause & "(|"
      strSegmentC_DimensionClause = strSegmentC_DimensionClause & "{" & strSegmentC_MeasureClause & "}|"
      strSegmentC_DimensionClause = strSegmentC_DimensionClause & ")|"
      strSegmentC_DimensionClause = strSegmentC_DimensionClause & "'|"
      strWithClause = strWithClause & strSegmentC_DimensionClause & "|"
      blnHasMembers_Exist = (strDimensionClause <> "")
      If (blnHasMembers_Exist = True) Then
        strDimensionClause = strDimensionClause & ","
      End If
      strDimensionClause = strDimensionClause & MyDrilldownHeirarchy & ".[C-Segment]"
    End If

    'Append segment dimensions
    strColumnClause = strColumnClause & strDimensionClause & "|"
    strColumnClause = strColumnClause & "}|"
    strColumnClause = strColumnClause & "ON AXIS(1)|"

    'Get Where Clause
    strColumnClause = strColumnClause & "FROM|[" & MyCubeName & "]|"
    strColumnClause = strColumnClause & MyWhereClause & "|"

    'Set With Clause
    blnHasMembers_Exist = (strWithClause <> "")
    If (blnHasMembers_Exist = True) Then
      strWithClause = "WITH|" & strWithClause
      strColumnClause = strWithClause & "|" & strColumnClause
    End If

    GetMdxSegement_Aggregate_ABC = strColumnClause

  End Function

  ''' <summary>
  ''' Returns a query that puts segment A's TopPercent set itself on axis 1, so the rows are the
  ''' individual members in the band rather than one aggregated member. The result is an empty
  ''' string when SegmentNumber_A is zero or less.
  ''' </summary>
  Public Function GetMdxSegement_A_ABC(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, _
                                      Optional ByVal MyMaxMembers As Integer = 500) As String

    Dim strColumnClause As String
    Dim strSegmentA_MeasureClause As String
    Dim strSegmentA_Percentage As String
    Dim blnHasMembers_Exist As Boolean

    strColumnClause = String.Empty
    strSegmentA_MeasureClause = "TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|, MEASURE_|)"
    ' The threshold is read before the count check. It is only used when the count check passes.
    strSegmentA_Percentage = FormatedPercentageA

    blnHasMembers_Exist = (SegmentNumber_A > 0)
    If (blnHasMembers_Exist = False) Then
      GetMdxSegement_A_ABC = strColumnClause
      Exit Function
    End If

    'Get Member Total Clause
    strColumnClause = strColumnClause & "SELECT|"
    strColumnClause = strColumnClause & MyColumnClause & "|"
    strColumnClause = strColumnClause & ",|"
    strColumnClause = strColumnClause & "NON EMPTY|"
    strColumnClause = strColumnClause & "{|"

    'Get Segment A
    strSegmentA_Percentage = Replace(strSegmentA_Percentage, ",", ".")
    strSegmentA_Percentage = Replace(strSegmentA_Percentage, "%", "")
    strSegmentA_MeasureClause = Replace(strSegmentA_MeasureClause, "MEMBER_|_NAME", MyDrilldownMember)
    strSegmentA_MeasureClause = Replace(strSegmentA_MeasureClause, "LEVEL_|_NAME", MyDrilldownLevel)
    strSegmentA_MeasureClause = Replace(strSegmentA_MeasureClause, "MAX_|_MEMBERS", MyMaxMembers.ToString)
    strSegmentA_MeasureClause = Replace(strSegmentA_MeasureClause, "PERCENT_|", strSegmentA_Percentage)
    strSegmentA_MeasureClause = Replace(strSegmentA_MeasureClause, "MEASURE_|", MyMeasure)

    ' The filled-in TopPercent set goes straight inside the NON EMPTY braces, with no calculated
    ' member and no WITH section.
    strColumnClause = strColumnClause & strSegmentA_MeasureClause
    strColumnClause = strColumnClause & "}|"
    strColumnClause = strColumnClause & "ON AXIS(1)|"

    'Get Where Clause
    strColumnClause = strColumnClause & "FROM|[" & MyCubeName & "]|"
    strColumnClause = strColumnClause & MyWhereClause & "|"

    GetMdxSegement_A_ABC = strColumnClause

  End Function

  ''' <summary>
  ''' Returns a query that lists the individual members of segment B on axis 1. These are the top
  ''' members up to the cumulative A+B share, minus those up to A's share. The result is empty when
  ''' SegmentNumber_B is zero or less.
  ''' </summary>
  Public Function GetMdxSegement_B_ABC(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, _
                                       Optional ByVal MyMaxMembers As Integer = 500) As String

    Dim strColumnClause As String
    Dim strSegmentA_Percentage As String
    Dim strSegmentB_MeasureClause As String
    Dim strSegmentB_Percentage As String
    Dim blnHasMembers_Exist As Boolean

    strColumnClause = String.Empty
    strSegmentB_MeasureClause = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
    ' The upper bound is cumulative: with A 0.6 and B 0.25 it formats to "85.00%", and
    ' FormatedPercentageA gives the lower bound of "60.00%".
    strSegmentB_Percentage = (FormatNumber(((PercentageA + PercentageB) * 100), 2, TriState.True, TriState.False, TriState.True) & "%")
    strSegmentA_Percentage = FormatedPercentageA

    blnHasMembers_Exist = (SegmentNumber_B > 0)
    If (blnHasMembers_Exist = False) Then
      GetMdxSegement_B_ABC = strColumnClause
      Exit Function
    End If

    'Get Member Total Clause
    strColumnClause = strColumnClause & "SELECT|"
    strColumnClause = strColumnClause & MyColumnClause & "|"
    strColumnClause = strColumnClause & ",|"
    strColumnClause = strColumnClause & "NON EMPTY|"
    strColumnClause = strColumnClause & "{|"

    'Get Segment B
    strSegmentA_Percentage = Replace(strSegmentA_Percentage, ",", ".")
    strSegmentA_Percentage = Replace(strSegmentA_Percentage, "%", "")
    strSegmentB_Percentage = Replace(strSegmentB_Percentage, ",", ".")
    strSegmentB_Percentage = Replace(strSegmentB_Percentage, "%", "")
    strSegmentB_MeasureClause = Replace(strSegmentB_MeasureClause, "MEMBER_|_NAME", MyDrilldownMember)
    strSegmentB_MeasureClause = Replace(strSegmentB_MeasureClause, "LEVEL_|_NAME", MyDrilldownLevel)
    strSegmentB_MeasureClause = Replace(strSegmentB_MeasureClause, "MAX_|_MEMBERS", MyMaxMembers.ToString)
    ' The cumulative A+B value fills the SUM slot, and A alone fills the PREVIOUS slot, which
    ' Except subtracts.
    strSegmentB_MeasureClause = Replace(strSegmentB_MeasureClause, "PERCENT_|_SUM", strSegmentB_Percentage)
    strSegmentB_MeasureClause = Replace(strSegmentB_MeasureClause, "PERCENT_|_PREVIOUS", strSegmentA_Percentage)
    strSegmentB_MeasureClause = Replace(strSegmentB_MeasureClause, "MEASURE_|", MyMeasure)

    strColumnClause = strColumnClause & strSegmentB_MeasureClause & "|"
    strColumnClause = strColumnClause & "}|"
    strColumnClause = strColumnClause & "ON AXIS(1)|"

    'Get Where Clause
    strColumnClause = strColumnClause & "FROM|[" & MyCubeName & "]|"
    strColumnClause = strColumnClause & MyWhereClause & "|"

    GetMdxSegement_B_ABC = strColumnClause

  End Function

  ''' <summary>
  ''' Returns a query that lists the individual members of segment C on axis 1. These are the top
  ''' members up to A+B+C, minus those up to A+B. The result is empty when SegmentNumber_C is zero
  ''' or less.
  ''' </summary>
  Public Function GetMdxSegement_C_ABC(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, _
                                       Optional ByVal MyMaxMembers As Integer = 500) As String

    Dim strColumnClause As String
    Dim strSegmentB_Percentage As String
    Dim strSegmentC_MeasureClause As String
    Dim strSegmentC_Percentage As String
    Dim blnHasMembers_Exist As Boolean

    strColumnClause = String.Empty
    strSegmentC_MeasureClause = "Except( TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|), PERCENT_|_SUM, MEASURE_|),TopPercent(TopCount({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},MAX_|_MEMBERS,MEASURE_|),PERCENT_|_PREVIOUS, MEASURE_|) )"
    ' Both bounds are recomputed here from the three percentages: with shares 0.6, 0.25 and 0.15
    ' they are "100.00%" for the upper bound and "85.00%" for the lower.
    strSegmentC_Percentage = (FormatNumber(((PercentageA + PercentageB + PercentageC) * 100), 2, TriState.True, TriState.False, TriState.True) & "%")
    strSegmentB_Percentage = (FormatNumber(((PercentageA + PercentageB) * 100), 2, TriState.True, TriState.False, TriState.True) & "%")

    blnHasMembers_Exist = (SegmentNumber_C > 0)
    If (blnHasMembers_Exist = False) Then
      GetMdxSegement_C_ABC = strColumnClause
      Exit Function
    End If

    'Get Member Total Clause
    strColumnClause = strColumnClause & "SELECT|"
    strColumnClause = strColumnClause & MyColumnClause & "|"
    strColumnClause = strColumnClause & ",|"
    strColumnClause = strColumnClause & "NON EMPTY|"
    strColumnClause = strColumnClause & "{|"

    'Get Segment C
    strSegmentB_Percentage = Replace(strSegmentB_Percentage, ",", ".")
    strSegmentB_Percentage = Replace(strSegmentB_Percentage, "%", "")
    strSegmentC_Percentage = Replace(strSegmentC_Percentage, ",", ".")
    strSegmentC_Percentage = Replace(strSegmentC_Percentage, "%", "")
    strSegmentC_MeasureClause = Replace(strSegmentC_MeasureClause, "MEMBER_|_NAME", MyDrilldownMember)
    strSegmentC_MeasureClause = Replace(strSegmentC_MeasureClause, "LEVEL_|_NAME", MyDrilldownLevel)
    strSegmentC_MeasureClause = Replace(strSegmentC_MeasureClause, "MAX_|_MEMBERS", MyMaxMembers.ToString)
    ' A+B+C fills the SUM slot, and A+B fills the PREVIOUS slot. Members already counted in A or B
    ' are therefore excluded from C.
    strSegmentC_MeasureClause = Replace(strSegmentC_MeasureClause, "PERCENT_|_SUM", strSegmentC_Percentage)
    strSegmentC_MeasureClause = Replace(strSegmentC_MeasureClause, "PERCENT_|_PREVIOUS", strSegmentB_Percentage)
    strSegmentC_MeasureClause = Replace(strSegmentC_MeasureClause, "MEASURE_|", MyMeasure)

    strColumnClause = strColumnClause & strSegmentC_MeasureClause & "|"
    strColumnClause = strColumnClause & "}|"
    strColumnClause = strColumnClause & "ON AXIS(1)|"

    'Get Where Clause
    strColumnClause = strColumnClause & "FROM|[" & MyCubeName & "]|"
    strColumnClause = strColumnClause & MyWhereClause & "|"

    GetMdxSegement_C_ABC = strColumnClause

  End Function

End Class


End Namespace
