' Builds the MDX set for one pivot axis from the parser's hierarchies and stores it in
' mvarSelectMdx, and keeps the set before totals and the axis clause in mvarSetExpression.
' Hierarchies are joined either by nesting Generate calls or by crossing them with "*". Each
' hierarchy contributes either its function command or its total set in braces. The class-level
' ParserFunctions then wrap the whole set in turn, insert properties union sum or average totals
' onto it, an axis clause is added, and FormatMdxSyntax receives the text with its "|" token
' separators still in place.
Option Strict On
Option Explicit On

Imports Cydalio.Olap.Data
Imports Cydalio.Common.Strings

Namespace OlapParser
Partial Public Class Parser

    ''' <summary>
    ''' Returns True only when a non-empty select expression was built. On False, the output fields
    ''' are left cleared, not holding the previous build.
    ''' </summary>
    Public Function PrepareMdxCrossProduct(ByVal MyPivotAxisIndex As PivotAxisIndex, Optional ByVal MyRebuild As Boolean = False) As Boolean

        Dim vRetVal As Boolean
        Dim vOldHoldingMdx As String
        Dim vSetExpression As String

        Dim vHierarchyIndex As Integer
        Dim vGenerateIndex As Integer
        Dim vDimIndex As Integer
        Dim vHierarchyCount As Integer
        Dim vHighestDimIndex As Integer

        Dim vHoldingMdx As String
        Dim vHierarchyNames As CPStrings

        Dim vParserFunction As ParserFunction

        Dim vTotalFunction As String

        Dim vDimProperty As PivotProperty

        vRetVal = False
        ' Every output field is cleared first, so an early return or a failed build never leaves
        ' text from an earlier call behind.
        mvarWithSetUniqueName = String.Empty
        mvarSelectMdx = String.Empty
        mvarMemberPropertyClause = String.Empty
        mvarWithMember = String.Empty
        mvarWithSetTotal = String.Empty
        mvarSetExpression = String.Empty

        If MyRebuild Then
            Rebuild()
        End If

        ' With no hierarchies there is nothing to select. The method returns False after the
        ' reset, so mvarSelectMdx stays empty.
        If mvarParserHierarchies Is Nothing Then
            Return vRetVal
        End If

        If mvarParserHierarchies.Count <= 0 Then
            Return vRetVal
        End If

        If UseGenerateFunction Then

            vHierarchyCount = mvarParserHierarchies.Count

            ' A single hierarchy needs no Generate and is emitted as its own set.
            If vHierarchyCount = 1 Then

                If mvarParserHierarchies.Any() AndAlso mvarParserHierarchies(0).ParserFunctions.Count > 0 Then
                    mvarSelectMdx = mvarSelectMdx & mvarParserHierarchies(0).GetHeirarchyCommandWithFunction
                Else
                    mvarSelectMdx = mvarSelectMdx & "{|"
                    mvarSelectMdx = mvarSelectMdx & mvarParserHierarchies(0).TotalSetUniqueName
                    mvarSelectMdx = mvarSelectMdx & "}|"
                End If

            ElseIf vHierarchyCount = 2 Then

                ' With two hierarchies the second is generated over the first and receives the
                ' first's unique name. An example result is Generate|(|{|H0total}|,|H1cmd)|.
                mvarSelectMdx = mvarSelectMdx & "Generate|"
                mvarSelectMdx = mvarSelectMdx & "(|"

                If mvarParserHierarchies.Any() AndAlso mvarParserHierarchies(0).ParserFunctions.Count > 0 Then
                    mvarSelectMdx = mvarSelectMdx & mvarParserHierarchies(0).GetGenerateCommandWithoutSet
                Else
                    mvarSelectMdx = mvarSelectMdx & "{|"
                    mvarSelectMdx = mvarSelectMdx & mvarParserHierarchies(0).TotalSetUniqueName
                    mvarSelectMdx = mvarSelectMdx & "}|"
                End If

                mvarSelectMdx = mvarSelectMdx & ",|"
                mvarSelectMdx = mvarSelectMdx & mvarParserHierarchies(1).GetGenerateCommandWithoutSet(mvarParserHierarchies(0).UniqueName)
                mvarSelectMdx = mvarSelectMdx & ")|"

            ElseIf vHierarchyCount > 2 Then

                'build the holding mdx
                vHoldingMdx = ""
                ' The two-hierarchy Generate is built separately here because it becomes the
                ' innermost part of the nesting below.
                vHoldingMdx = vHoldingMdx & "Generate|"
                vHoldingMdx = vHoldingMdx & "(|"

                If mvarParserHierarchies.Any() AndAlso mvarParserHierarchies(0).ParserFunctions.Count > 0 Then
                    vHoldingMdx = vHoldingMdx & mvarParserHierarchies(0).GetGenerateCommandWithoutSet
                Else
                    vHoldingMdx = vHoldingMdx & "{|"
                    vHoldingMdx = vHoldingMdx & mvarParserHierarchies(0).TotalSetUniqueName
                    vHoldingMdx = vHoldingMdx & "}|"
                End If

                vHoldingMdx = vHoldingMdx & ",|"
                vHoldingMdx = vHoldingMdx & mvarParserHierarchies(1).GetGenerateCommandWithoutSet(mvarParserHierarchies(0).UniqueName)
                vHoldingMdx = vHoldingMdx & ")|"

                vHighestDimIndex = mvarParserHierarchies.Count - 3

                If vHighestDimIndex >= 0 Then

                    ' The names list grows as the loop goes on. Each later hierarchy is given the
                    ' names of all hierarchies up to and including itself.
                    vHierarchyNames = New CPStrings()
                    vHierarchyNames.Add(mvarParserHierarchies(0).UniqueName)
                    vHierarchyNames.Add(mvarParserHierarchies(1).UniqueName)

                    ' One opening "Generate(" is emitted for each hierarchy after the second,
                    ' before the inner text. This balances the "),|" that the next loop closes
                    ' once per hierarchy. With three hierarchies, an example result is
                    ' Generate|(|Generate|(|{|H0}|,|H1cmd)|,|H2cmd)|.
                    For vGenerateIndex = 2 To mvarParserHierarchies.Count - 1
                        mvarSelectMdx = mvarSelectMdx & "Generate|"
                        mvarSelectMdx = mvarSelectMdx & "(|"
                    Next vGenerateIndex

                    mvarSelectMdx = mvarSelectMdx & vHoldingMdx

                    'now attach the members for all the dimensions
                    For vDimIndex = 2 To mvarParserHierarchies.Count - 1
                        ' The name is added before the call, so hierarchy 2 sees H0, H1 and H2.
                        vHierarchyNames.Add(mvarParserHierarchies(vDimIndex).UniqueName)
                        mvarSelectMdx = mvarSelectMdx & ",|"
                        mvarSelectMdx = mvarSelectMdx & mvarParserHierarchies(vDimIndex).GetGenerateCommandWithoutSet(vHierarchyNames)
                        mvarSelectMdx = mvarSelectMdx & ")|"
                    Next vDimIndex

                End If

            End If

        Else

            ' Without Generate, the hierarchies are crossjoined left to right. With three
            ' hierarchies an example result is {|H0}|*|{|H1}|*|{|H2}|.
            For vHierarchyIndex = 0 To mvarParserHierarchies.Count - 1

                If vHierarchyIndex > 0 Then
                    mvarSelectMdx = mvarSelectMdx & "*|"
                End If

                If mvarParserHierarchies.Any() AndAlso mvarParserHierarchies(vHierarchyIndex).ParserFunctions.Count > 0 Then
                    mvarSelectMdx = mvarSelectMdx & mvarParserHierarchies(vHierarchyIndex).GetHeirarchyCommandWithFunction
                    mvarSelectMdx = mvarSelectMdx & "|"
                Else
                    mvarSelectMdx = mvarSelectMdx & "{|"
                    mvarSelectMdx = mvarSelectMdx & mvarParserHierarchies(vHierarchyIndex).TotalSetUniqueName
                    mvarSelectMdx = mvarSelectMdx & "}|"
                End If

            Next vHierarchyIndex

        End If

        ' Each class-level parser function receives the result of the previous one, so the first
        ' function in the list ends up innermost.
        If Not String.IsNullOrEmpty(mvarSelectMdx) AndAlso ParserFunctions IsNot Nothing AndAlso ParserFunctions.Count > 0 Then
            For Each vParserFunction In ParserFunctions
                vOldHoldingMdx = mvarSelectMdx
                mvarSelectMdx = vParserFunction.GetFunctionMdx(vOldHoldingMdx)
            Next
        End If

        If Not String.IsNullOrEmpty(mvarSelectMdx) Then

            ' The set is saved before totals or axis text are added, so mvarSetExpression holds
            ' the bare set expression.
            mvarSetExpression = mvarSelectMdx

            'apply totals
            If mvarInsertProperties IsNot Nothing AndAlso mvarInsertProperties.Count > 0 Then

                vTotalFunction = String.Empty
                vSetExpression = String.Empty

                ' Properties are applied in list order, and each one wraps the result so far. For
                ' example, InsertSumTop followed by InsertAverageBottom gives Union( Union(
                ' Sum,Set),Avg). Names not listed here are ignored.
                For Each vDimProperty In mvarInsertProperties

                    Select Case vDimProperty.Name

                        Case "InsertSumTop", "InsertSumLeft"

                            ' Top and Left place the total before the set. An empty total function
                            ' leaves the expression unchanged.
                            vTotalFunction = GetSumTopBottomMdx()
                            If Not String.IsNullOrEmpty(vTotalFunction) Then
                                If Not String.IsNullOrEmpty(vSetExpression) Then
                                    vSetExpression = "Union( " & vTotalFunction & "," & vSetExpression & ")"
                                Else
                                    ' For the first total that applies, the base set is read
                                    ' through the SetExpression property, after mvarSetExpression
                                    ' was set above.
                                    vSetExpression = "Union( " & vTotalFunction & "," & SetExpression & ")"
                                End If
                            End If

                        Case "InsertSumBottom", "InsertSumRight"

                            ' Bottom and Right place the total after the set. Otherwise this
                            ' follows the same accumulation as the sum-top case.
                            vTotalFunction = GetSumTopBottomMdx()
                            If Not String.IsNullOrEmpty(vTotalFunction) Then
                                If Not String.IsNullOrEmpty(vSetExpression) Then
                                    vSetExpression = "Union( " & vSetExpression & "," & vTotalFunction & ")"
                                Else
                                    vSetExpression = "Union( " & SetExpression & "," & vTotalFunction & ")"
                                End If
                            End If

                        Case "InsertAverageTop", "InsertAverageLeft"

                            ' Average totals follow the same before/after rules as sums but take
                            ' their text from GetAverageTopBottomMdx.
                            vTotalFunction = GetAverageTopBottomMdx()
                            If Not String.IsNullOrEmpty(vTotalFunction) Then
                                If Not String.IsNullOrEmpty(vSetExpression) Then
                                    vSetExpression = "Union( " & vTotalFunction & "," & vSetExpression & ")"
                                Else
                                    vSetExpression = "Union( " & vTotalFunction & "," & SetExpression & ")"
                                End If
                            End If

                        Case "InsertAverageBottom", "InsertAverageRight"

                            vTotalFunction = GetAverageTopBottomMdx()
                            If Not String.IsNullOrEmpty(vTotalFunction) Then
                                If Not String.IsNullOrEmpty(vSetExpression) Then
                                    vSetExpression = "Union( " & vSetExpression & "," & vTotalFunction & ")"
                                Else
                                    vSetExpression = "Union( " & SetExpression & "," & vTotalFunction & ")"
                                End If
                            End If

                    End Select

                Next

                ' If no property produced a total, mvarSelectMdx keeps the set as it was.
                If Not String.IsNullOrEmpty(vSetExpression) Then
                    mvarSelectMdx = vSetExpression
                End If

            End If

            Select Case MyPivotAxisIndex

                ' ExtractParserMemberProperties is called right before mvarMemberPropertyClause is
                ' checked. The clause was cleared at the start, so it is empty unless that call
                ' fills it.
                Case PivotAxisIndex.ColumnAxis

                    ExtractParserMemberProperties()
                    If Not String.IsNullOrEmpty(mvarMemberPropertyClause) Then
                        mvarSelectMdx = mvarSelectMdx & "|DIMENSION PROPERTIES|"
                        mvarSelectMdx = mvarSelectMdx & mvarMemberPropertyClause
                    End If
                    ' The column axis is axis 0.
                    mvarSelectMdx = mvarSelectMdx & "ON AXIS(0) |"

                Case PivotAxisIndex.RowAxis

                    ExtractParserMemberProperties()
                    If Not String.IsNullOrEmpty(mvarMemberPropertyClause) Then
                        mvarSelectMdx = mvarSelectMdx & "|DIMENSION PROPERTIES|"
                        mvarSelectMdx = mvarSelectMdx & mvarMemberPropertyClause
                    End If
                    ' The row axis is axis 1.
                    mvarSelectMdx = mvarSelectMdx & "ON AXIS(1) |"

                ' A filter axis gets member properties but no ON AXIS clause.
                Case PivotAxisIndex.FilterAxis

                    ExtractParserMemberProperties()
                    If Not String.IsNullOrEmpty(mvarMemberPropertyClause) Then
                        mvarSelectMdx = mvarSelectMdx & "|DIMENSION PROPERTIES|"
                        mvarSelectMdx = mvarSelectMdx & mvarMemberPropertyClause
                    End If

                ' The data axis adds nothing, and its set is returned as built.
                Case PivotAxisIndex.DataAxis

            End Select

            ' Formatting runs only on a non-empty expression. It receives the text with every "|"
            ' separator still in place.
            mvarSelectMdx = Cydalio.Common.Constants.CommonRoutines.FormatMdxSyntax(mvarSelectMdx)

        End If

        ' The result reflects whatever FormatMdxSyntax returned, so an empty formatted string also
        ' yields False.
        vRetVal = Not String.IsNullOrEmpty(mvarSelectMdx)

        Return vRetVal
    End Function
End Class
End Namespace
