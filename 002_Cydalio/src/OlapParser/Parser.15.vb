' Builds an MDX set that crosses the total member of every parser hierarchy, for use with the
' top/bottom settings. Hierarchies that are aggregatable contribute their All member. Other
' hierarchies get a calculated total member whose definition is appended to the shared
' mvarWithMember text. That append happens only when a set is returned, so each call adds its
' definitions again. Output pieces are joined with "|" separators.
Option Strict Off
Imports Cydalio.Common.Strings

Namespace OlapParser
    Partial Public Class Parser

#Region "=== GetSumTopBotoomMdx() ==="
        ' Returns the set with the total of each hierarchy and adds
        ' the needed calculated members to the WITH section
        ' The top/bottom function, its measure and expression that the total sets are built for.
        Public Property TopBottomFunction As String
        Public Property TopBottomMeasure As String
        Public Property TopBottomExpression As String

        ''' <summary>
        ''' Returns an empty string, and leaves mvarWithMember unchanged, when any of the guards
        ''' below fails or no totals are found.
        ''' </summary>
        Private Function GetSumTopBottomMdx() As String
            Dim strReturn, strMdx, strWithMdx As String
            Dim colValues As CVStrings
            Dim strMember As String
            Dim udtHier As ParserHierarchy
            Dim strFormula As String
            Dim lngRemaining As Integer
            Dim strCrossJoin As String
            Dim lngIdx, lngNext, lngHierCount, lngCount As Integer

            ' A function, at least one hierarchy and a measure are all required.
            ' TopBottomExpression is not checked.
            If String.IsNullOrEmpty(TopBottomFunction) Then Return String.Empty
            If ParserHierarchies.Count <= 0 Then Return String.Empty
            If String.IsNullOrEmpty(TopBottomMeasure) Then Return String.Empty

            ' Only one hierarchy that has its own total: nothing to compute
            lngHierCount = ParserHierarchies.Count
            ' A single aggregatable hierarchy needs no set. A single non-aggregatable one still
            ' needs its calculated total.
            If lngHierCount = 1 Then
                If ParserHierarchies(0).Hierarchy.IsAggregatable Then Return String.Empty
            End If

            colValues = New CVStrings
            strWithMdx = ""
            strMdx = ""

            ' Get the total member of each hierarchy
            For Each udtHier In ParserHierarchies
                strMember = ""
                strFormula = ""
                If udtHier.Hierarchy.IsAggregatable Then
                    strMember = udtHier.Hierarchy.AllMember
                    ' An empty AllMember is skipped, so that hierarchy adds nothing to the
                    ' crossjoin.
                    If Not String.IsNullOrEmpty(strMember) Then
                        strMember = "{" & strMember & "}"
                        colValues.Add(strMember)
                    End If
                Else
                    ' Calculated member for the total
                    strMember = udtHier.Name & ".[" & udtHier.Caption & " Total]"
                    colValues.Add(strMember)
                    ' The formula is wrapped in "'|" on both sides. The DIMENSION_| and SET_|
                    ' placeholders are then replaced by the hierarchy name and WithSetUniqueName.
                    strFormula = strFormula & "'|"
                    ' MSOLAPServer_2000 sums over members generated from the named set. Every
                    ' other server type aggregates the set after extracting this hierarchy.
                    If udtHier.Hierarchy.Server.ServerType = Cydalio.Connectors.Olap.OlapServerType.MSOLAPServer_2000 Then
                        strFormula = strFormula & "Sum(Generate(SET_|,{DIMENSION_|.CurrentMember}))"
                    Else
                        strFormula = strFormula & "Aggregate(Extract(SET_|,DIMENSION_|))"
                    End If
                    strFormula = strFormula & "'|"
                    strFormula = Replace(strFormula, "DIMENSION_|", udtHier.Name, 1, -1, CompareMethod.Binary)
                    strFormula = Replace(strFormula, "SET_|", WithSetUniqueName, 1, -1, CompareMethod.Binary)
                    ' Each definition is stored as the pipe-delimited tokens MEMBER, name, AS and
                    ' formula. Several definitions are concatenated with no separator between
                    ' them.
                    strWithMdx = strWithMdx & "MEMBER|" & strMember & "|AS|" & strFormula
                End If
            Next

            ' Combine the totals
            If colValues.Count > 0 Then
                lngCount = colValues.Count
                ' Each value is wrapped in braces. Values from All members already carry braces,
                ' so they end up double-braced.
                If lngCount = 1 Then
                    strMdx = strMdx & "{"
                    strMdx = strMdx & colValues(0)
                    strMdx = strMdx & "}"
                ElseIf lngCount = 2 Then
                    strMdx = strMdx & "CrossJoin"
                    strMdx = strMdx & "("
                    strMdx = strMdx & "{"
                    strMdx = strMdx & colValues(0)
                    strMdx = strMdx & "}"
                    strMdx = strMdx & ","
                    strMdx = strMdx & "{"
                    strMdx = strMdx & colValues(1)
                    strMdx = strMdx & "}"
                    strMdx = strMdx & ")"
                ElseIf lngCount > 2 Then
                    ' With more than two values, the first two are crossjoined here, and each
                    ' later value is then wrapped as an outer CrossJoin. For three values a, b, c
                    ' the result is CrossJoin(CrossJoin({a},{b}),{c}).
                    strCrossJoin = ""
                    strCrossJoin = strCrossJoin & "CrossJoin"
                    strCrossJoin = strCrossJoin & "("
                    strCrossJoin = strCrossJoin & "{"
                    strCrossJoin = strCrossJoin & colValues(0)
                    strCrossJoin = strCrossJoin & "}"
                    strCrossJoin = strCrossJoin & ","
                    strCrossJoin = strCrossJoin & "{"
                    strCrossJoin = strCrossJoin & colValues(1)
                    strCrossJoin = strCrossJoin & "}"
                    strCrossJoin = strCrossJoin & ")"

                    lngRemaining = colValues.Count - 3
                    If lngRemaining >= 0 Then
                        ' One opening CrossJoin( is written for each value beyond the second, so
                        ' the closing ")" emitted below balances it.
                        For lngIdx = 2 To colValues.Count - 1
                            strMdx = strMdx & "CrossJoin"
                            strMdx = strMdx & "("
                        Next
                        strMdx = strMdx & strCrossJoin
                        ' Values are appended from index 2 onward, in hierarchy order.
                        For lngNext = 2 To colValues.Count - 1
                            strMdx = strMdx & ","
                            strMdx = strMdx & "{"
                            strMdx = strMdx & colValues(lngNext)
                            strMdx = strMdx & "}"
                            strMdx = strMdx & ")"
                        Next
                    End If
                End If
                ' The trailing "|" ends the set in the same pipe-delimited form as the WITH text.
                strMdx = strMdx & "|"
            End If

            ' Returns MDX needed
            If Not String.IsNullOrEmpty(strMdx) Then
                ' Calculated members are published to the shared WITH section only when a set is
                ' actually returned.
                mvarWithMember = mvarWithMember & strWithMdx
                strReturn = strMdx
            Else
                strReturn = String.Empty
            End If

            Return strReturn
        End Function
#End Region

    End Class
End Namespace
