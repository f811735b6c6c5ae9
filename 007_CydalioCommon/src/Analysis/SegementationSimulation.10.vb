' Builds MDX query text that returns the members of expected segment E or F, using the cumulative
' contribution fields SegmentContribution_A through SegmentContribution_F that the class holds.
' Each method first defines a base named set: the non-empty descendants at the drilldown level,
' ranked by the measure. It then defines two TopCount sets, each sized as a share of that base
' set's count. One share runs through the requested segment and the other stops at the segment
' before it. Except of the larger set minus the smaller leaves the segment's own band of members
' on rows. Fragments are joined with "|" markers, and RemoveMdxDelimiters processes them before
' the text is returned.
Namespace Analysis

	Partial Public Class SegementationSimulation

#Region " Contruct | Dispose "

		' Expected Calculation
		Public Function GetMdxSegement_E_Expected(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String

			Dim strMdxQuery As String
			Dim strMDXWith As String
			Dim strMDXExcept As String
			Dim strMDXMember As String
			Dim strMDXSet As String

			Dim strPercentageSum As String
			Dim strPercentagePrevious As String


			' Starting from empty strings means that when the segment number is zero or below, the
			' whole build is skipped and the method returns an empty string.
			strMdxQuery = ""
			strMDXWith = ""
			strMDXExcept = ""

			' Segment E is only queried when its segment number is positive.
			If SegmentNumber_E > 0 Then

				'Select
				strMdxQuery = strMdxQuery & "SELECT|"
				strMdxQuery = strMdxQuery & MyColumnClause & "|"
				strMdxQuery = strMdxQuery & ",|"
				strMdxQuery = strMdxQuery & "NON EMPTY|"
				strMdxQuery = strMdxQuery & "{|"

				'Member
				strMDXMember = "TopCount(FILTER({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},NOT IsEmpty(MEASURE_|)),MAX_|_MEMBERS,MEASURE_|)"

				' Cumulative shares are summed and scaled by 0.01 into a fraction with two
				' decimals. For example, contributions 20, 15, 10, 5 and 5 give 0.55 for A through
				' E and 0.50 for A through D.
				strPercentageSum = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
				strPercentagePrevious = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"

				strMDXSet = ""

				' FormatNumber follows the current culture, so a comma decimal separator becomes a
				' point and the appended percent sign is stripped. This leaves a plain number such
				' as 0.55 that MDX can multiply.
				strPercentagePrevious = Replace(strPercentagePrevious, ",", ".")
				strPercentagePrevious = Replace(strPercentagePrevious, "%", "")
				strPercentageSum = Replace(strPercentageSum, ",", ".")
				strPercentageSum = Replace(strPercentageSum, "%", "")

				' Placeholders are replaced textually, so the caller's member, level and measure
				' strings are inserted into the MDX exactly as given.
				strMDXMember = Replace(strMDXMember, "MEMBER_|_NAME", MyDrilldownMember)
				strMDXMember = Replace(strMDXMember, "LEVEL_|_NAME", MyDrilldownLevel)
				strMDXMember = Replace(strMDXMember, "MAX_|_MEMBERS", MyMaxMembers.ToString())
				strMDXMember = Replace(strMDXMember, "MEASURE_|", MyMeasure)

				'Set
				strMDXSet = strMDXSet & "SET|"
				' The base set holds the non-empty descendants at the drilldown level, ranked by
				' the measure and capped at MyMaxMembers, which defaults to 500.
				strMDXSet = strMDXSet & "[PP-SEG-EXPECTED-Members]|"
				strMDXSet = strMDXSet & "AS|"
				strMDXSet = strMDXSet & "'|"
				strMDXSet = strMDXSet & strMDXMember & "|"
				strMDXSet = strMDXSet & "'|"

				' With 200 base members and a share of 0.55, this set takes the top 110 members by
				' the measure, covering segments A through E.
				strMDXMember = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_SUM,MEASURE_|)"
				strMDXMember = Replace(strMDXMember, "PERCENT_|_SUM", strPercentageSum)
				strMDXMember = Replace(strMDXMember, "MEASURE_|", MyMeasure)

				strMDXSet = strMDXSet & "SET|"
				strMDXSet = strMDXSet & "[PP-SEG-EXPECTED-A-B-C-D-E]|"
				strMDXSet = strMDXSet & "AS|"
				strMDXSet = strMDXSet & "'|"
				strMDXSet = strMDXSet & strMDXMember & "|"
				strMDXSet = strMDXSet & "'|"

				' The same ranking cut at the previous share, 0.50 in the example, gives the top
				' 100 members, covering segments A through D.
				strMDXMember = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_PREVIOUS,MEASURE_|)"
				strMDXMember = Replace(strMDXMember, "PERCENT_|_PREVIOUS", strPercentagePrevious)
				strMDXMember = Replace(strMDXMember, "MEASURE_|", MyMeasure)

				strMDXSet = strMDXSet & "SET|"
				strMDXSet = strMDXSet & "[PP-SEG-EXPECTED-E]|"
				strMDXSet = strMDXSet & "AS|"
				strMDXSet = strMDXSet & "'|"
				strMDXSet = strMDXSet & strMDXMember & "|"
				strMDXSet = strMDXSet & "'|"

				strMDXWith = strMDXWith & strMDXSet & "|"

				' Removing the A through D members from the A through E members leaves ranks 101
				' to 110 in the example, which are segment E's members on rows.
				strMDXExcept = strMDXExcept & "Except(|"
				strMDXExcept = strMDXExcept & "[PP-SEG-EXPECTED-A-B-C-D-E]"
				strMDXExcept = strMDXExcept & ",|"
				strMDXExcept = strMDXExcept & "[PP-SEG-EXPECTED-E]"
				strMDXExcept = strMDXExcept & ")|"

				strMdxQuery = strMdxQuery & strMDXExcept & "|"
				strMdxQuery = strMdxQuery & "}|"
				strMdxQuery = strMdxQuery & "ON AXIS(1)|"

				'From
				strMdxQuery = strMdxQuery & "FROM|[" & MyCubeName & "]|"

				'Where
				strMdxQuery = strMdxQuery & MyWhereClause & "|"

				' The WITH block holding the three named sets must precede SELECT in MDX, so it is
				' prepended only after the rest of the query is complete.
				If strMDXWith <> "" Then
					strMDXWith = "WITH|" & strMDXWith
					strMdxQuery = strMDXWith & "|" & strMdxQuery
				End If

			End If

			' The "|" markers between fragments are passed to RemoveMdxDelimiters only when a
			' query was actually built.
			If Not String.IsNullOrEmpty(strMdxQuery) Then
				strMdxQuery = RemoveMdxDelimiters(strMdxQuery)
			End If

			Return strMdxQuery

		End Function

		' Expected - F
		Public Function GetMdxSegement_F_Expected(ByRef MyColumnClause As String, ByRef MyWhereClause As String, ByRef MyDrilldownMember As String, ByRef MyDrilldownLevel As String, ByRef MyMeasure As String, ByRef MyCubeName As String, Optional ByVal MyMaxMembers As Integer = 500) As String

			Dim strMdxQuery As String
			Dim strMDXWith As String
			Dim strMDXExcept As String
			Dim strMDXMember As String
			Dim strMDXSet As String

			Dim strPercentageSum As String
			Dim strPercentagePrevious As String


			strMdxQuery = ""
			strMDXWith = ""
			strMDXExcept = ""

			' Segment F uses the same construction shifted one step: the upper cut includes
			' contribution F and the lower cut stops at E.
			If SegmentNumber_F > 0 Then

				'Select
				strMdxQuery = strMdxQuery & "SELECT|"
				strMdxQuery = strMdxQuery & MyColumnClause & "|"
				strMdxQuery = strMdxQuery & ",|"
				strMdxQuery = strMdxQuery & "NON EMPTY|"
				strMdxQuery = strMdxQuery & "{|"

				' Ingresa los miembros
				' descendantes, siempre y cuando
				' el valor sea diferente de vacio.
				' Todo el filtro se hace dentro del contenido
				' de una variable mdx
				strMDXMember = "TopCount(FILTER({Descendants(MEMBER_|_NAME,LEVEL_|_NAME,SELF)},NOT IsEmpty(MEASURE_|)),MAX_|_MEMBERS,MEASURE_|)"

				' For example, adding an F contribution of 5 to the earlier figures gives 0.60
				' here and 0.55 for the previous share.
				strPercentageSum = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E + SegmentContribution_F) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"
				strPercentagePrevious = FormatNumber((SegmentContribution_A + SegmentContribution_B + SegmentContribution_C + SegmentContribution_D + SegmentContribution_E) * 0.01, 2, TriState.True, TriState.False, TriState.True) & "%"

				strMDXSet = ""

				strPercentagePrevious = Replace(strPercentagePrevious, ",", ".")
				strPercentagePrevious = Replace(strPercentagePrevious, "%", "")
				strPercentageSum = Replace(strPercentageSum, ",", ".")
				strPercentageSum = Replace(strPercentageSum, "%", "")

				strMDXMember = Replace(strMDXMember, "MEMBER_|_NAME", MyDrilldownMember)
				strMDXMember = Replace(strMDXMember, "LEVEL_|_NAME", MyDrilldownLevel)
				strMDXMember = Replace(strMDXMember, "MAX_|_MEMBERS", MyMaxMembers.ToString())
				strMDXMember = Replace(strMDXMember, "MEASURE_|", MyMeasure)

				'Set
				strMDXSet = strMDXSet & "SET|"
				strMDXSet = strMDXSet & "[PP-SEG-EXPECTED-Members]|"
				strMDXSet = strMDXSet & "AS|"
				strMDXSet = strMDXSet & "'|"
				strMDXSet = strMDXSet & strMDXMember & "|"
				strMDXSet = strMDXSet & "'|"

				strMDXMember = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_SUM,MEASURE_|)"
				strMDXMember = Replace(strMDXMember, "PERCENT_|_SUM", strPercentageSum)
				strMDXMember = Replace(strMDXMember, "MEASURE_|", MyMeasure)

				strMDXSet = strMDXSet & "SET|"
				strMDXSet = strMDXSet & "[PP-SEG-EXPECTED-A-B-C-D-E-F]|"
				strMDXSet = strMDXSet & "AS|"
				strMDXSet = strMDXSet & "'|"
				strMDXSet = strMDXSet & strMDXMember & "|"
				strMDXSet = strMDXSet & "'|"

				strMDXMember = "TopCount([PP-SEG-EXPECTED-Members],Count([PP-SEG-EXPECTED-Members])*PERCENT_|_PREVIOUS,MEASURE_|)"
				strMDXMember = Replace(strMDXMember, "PERCENT_|_PREVIOUS", strPercentagePrevious)
				strMDXMember = Replace(strMDXMember, "MEASURE_|", MyMeasure)

				strMDXSet = strMDXSet & "SET|"
				strMDXSet = strMDXSet & "[PP-SEG-EXPECTED-F]|"
				strMDXSet = strMDXSet & "AS|"
				strMDXSet = strMDXSet & "'|"
				strMDXSet = strMDXSet & strMDXMember & "|"
				strMDXSet = strMDXSet & "'|"

				strMDXWith = strMDXWith & strMDXSet & "|"

				strMDXExcept = strMDXExcept & "Except(|"
				' Except of these two sets yields only the members ranked in segment F's band of
				' the base set, ranks 111 to 120 of 200 in the example.
				strMDXExcept = strMDXExcept & "[PP-SEG-EXPECTED-A-B-C-D-E-F]"
				strMDXExcept = strMDXExcept & ",|"
				strMDXExcept = strMDXExcept & "[PP-SEG-EXPECTED-F]"
				strMDXExcept = strMDXExcept & ")|"

				strMdxQuery = strMdxQuery & strMDXExcept & "|"
				strMdxQuery = strMdxQuery & "}|"
				strMdxQuery = strMdxQuery & "ON AXIS(1)|"

				'From
				strMdxQuery = strMdxQuery & "FROM|[" & MyCubeName & "]|"

				'Where
				strMdxQuery = strMdxQuery & MyWhereClause & "|"

				If strMDXWith <> "" Then
					strMDXWith = "WITH|" & strMDXWith
					strMdxQuery = strMDXWith & "|" & strMdxQuery
				End If

			End If

			' The result is empty when SegmentNumber_F is zero or below; otherwise the delimited
			' text goes through RemoveMdxDelimiters.
			If Not String.IsNullOrEmpty(strMdxQuery) Then
				strMdxQuery = RemoveMdxDelimiters(strMdxQuery)
			End If

			Return strMdxQuery

		End Function

#End Region

	End Class

End Namespace
