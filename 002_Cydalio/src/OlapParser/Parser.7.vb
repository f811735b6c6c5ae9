' Builds the MDX set expression for one pivot axis from the parser's hierarchies and leaves it in
' mvarSelectMdx, with a copy of the bare set in mvarSetExpression. The hierarchies are nested
' either with Generate or with CrossJoin, depending on UseGenerateFunction. The result then passes
' through each ParserFunction in turn. Union wrappers are added for sum and average totals listed
' in mvarInsertProperties. Finally a DIMENSION PROPERTIES clause and the axis clause are appended,
' and the whole string is formatted. Callers read the outcome from the shared mvar fields, and the
' Boolean only reports whether any MDX was produced.
Imports Cydalio.Olap.Data
Imports Cydalio.OlapTools
Imports System.Runtime.InteropServices
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.OlapApplication

Namespace OlapParser

    Partial Public Class Parser

        ''' <summary>
        ''' Returns True only when mvarSelectMdx is non-empty after formatting. MyRebuild makes
        ''' Rebuild run before the hierarchy list is read.
        ''' </summary>
        Public Function PrepareMdxCrossJoin(ByVal MyPivotAxisIndex As PivotAxisIndex, Optional ByVal MyRebuild As Boolean = False) As Boolean

            Dim result As Boolean
            Dim generateMdx As String
            Dim withMdx As CPStrings
            Dim crossJoinMdx As String
            Dim setExpression As String
            Dim unionExpression As String
            Dim remainingCount As Integer
            Dim i As Integer
            Dim n As Integer

            ' All output fields are cleared first, so a call that returns early leaves empty
            ' strings instead of the MDX from an earlier call or another axis.
            result = False
            mvarWithSetUniqueName = String.Empty
            mvarSelectMdx = String.Empty
            mvarMemberPropertyClause = String.Empty
            mvarWithMember = String.Empty
            mvarWithSetTotal = String.Empty
            mvarSetExpression = String.Empty

            ' Rebuild runs after the reset but before the hierarchy checks, so the checks below
            ' see whatever state it leaves in mvarParserHierarchies.
            If MyRebuild Then
                Rebuild()
            End If

            ' A null or empty hierarchy list returns False with every output field still empty.
            If mvarParserHierarchies Is Nothing Then
                Return result
            End If

            If mvarParserHierarchies.Count <= 0 Then
                Return result
            End If

            ' In the Generate form, each later hierarchy's command is given the names of the
            ' hierarchies before it. In the CrossJoin form, each hierarchy's set is built on its
            ' own.
            If UseGenerateFunction Then

                Select Case mvarParserHierarchies.Count

                    ' A hierarchy without members falls back to a one-member set of its default
                    ' member, {DefaultMember}, and the same fallback appears for every position
                    ' below. Only the first hierarchy gets this fallback in the Generate branches,
                    ' and later ones always call GetGenerateCommandWithoutSet.
                    Case 1
                        If mvarParserHierarchies.Any() AndAlso mvarParserHierarchies(0).ParserMembers.Count > 0 Then
                            mvarSelectMdx &= mvarParserHierarchies(0).GetHeirarchyCommandWithFunction
                        Else
                            mvarSelectMdx &= "{|"
                            mvarSelectMdx &= mvarParserHierarchies(0).Hierarchy.DefaultMember
                            mvarSelectMdx &= "}|"
                        End If

                    ' With two hierarchies, the result is Generate(first, second), and the second
                    ' hierarchy's command receives the first hierarchy's Name.
                    Case 2
                        mvarSelectMdx &= "Generate|"
                        mvarSelectMdx &= "(|"
                        Dim tmpLeft As ParserHierarchy = Nothing
                        Dim tmpRight As ParserHierarchy = Nothing
                        If mvarParserHierarchies.Any() AndAlso mvarParserHierarchies(0).ParserMembers.Count > 0 Then
                            mvarSelectMdx &= mvarParserHierarchies(0).GetGenerateCommandWithoutSet
                        Else
                            mvarSelectMdx &= "{|"
                            mvarSelectMdx &= mvarParserHierarchies(0).Hierarchy.DefaultMember
                            mvarSelectMdx &= "}|"
                        End If
                        mvarSelectMdx &= ",|"
                        mvarSelectMdx &= mvarParserHierarchies(1).GetGenerateCommandWithoutSet(mvarParserHierarchies(0).Name)
                        mvarSelectMdx &= ")|"

                    ' With three or more hierarchies, the innermost Generate of the first two is
                    ' built separately in generateMdx and then wrapped by the loops below.
                    Case Is > 2
                        generateMdx = ""
                        generateMdx &= "Generate|"
                        generateMdx &= "(|"
                        Dim tmpLeft As ParserHierarchy = Nothing
                        Dim tmpRight As ParserHierarchy = Nothing
                        If mvarParserHierarchies.Any() AndAlso mvarParserHierarchies(0).ParserMembers.Count > 0 Then
                            generateMdx &= mvarParserHierarchies(0).GetGenerateCommandWithoutSet
                        Else
                            generateMdx &= "{|"
                            generateMdx &= mvarParserHierarchies(0).Hierarchy.DefaultMember
                            generateMdx &= "}|"
                        End If
                        generateMdx &= ",|"
                        generateMdx &= mvarParserHierarchies(1).GetGenerateCommandWithoutSet(mvarParserHierarchies(0).Name)
                        generateMdx &= ")|"

                        ' In this case Count is at least 3, so remainingCount is never negative
                        ' and the block always runs.
                        remainingCount = mvarParserHierarchies.Count - 3
                        If remainingCount >= 0 Then
                            ' withMdx accumulates hierarchy names. Because each name is added
                            ' before its own command is built, hierarchy n receives the names of
                            ' hierarchies 0 through n, its own included.
                            withMdx = New CPStrings
                            withMdx.Add(mvarParserHierarchies(0).Name)
                            withMdx.Add(mvarParserHierarchies(1).Name)

                            ' One "Generate(" prefix is written per hierarchy from index 2 on, and
                            ' the closing loop adds ",set)" for each of them, so the parentheses
                            ' balance. With four hierarchies A to D this gives
                            ' Generate(Generate(Generate(A,B),C),D).
                            For i = 2 To mvarParserHierarchies.Count - 1
                                mvarSelectMdx &= "Generate|"
                                mvarSelectMdx &= "(|"
                            Next

                            mvarSelectMdx &= generateMdx

                            For n = 2 To mvarParserHierarchies.Count - 1
                                withMdx.Add(mvarParserHierarchies(n).Name)
                                mvarSelectMdx &= ",|"
                                mvarSelectMdx &= mvarParserHierarchies(n).GetGenerateCommandWithoutSet(withMdx)
                                mvarSelectMdx &= ")|"
                            Next
                        End If

                End Select

            Else

                ' The CrossJoin branch mirrors the Generate structure, but every position uses
                ' GetHeirarchyCommandWithFunction with the default-member fallback and passes no
                ' names.
                Select Case mvarParserHierarchies.Count

                    Case 1
                        If mvarParserHierarchies.Any() AndAlso mvarParserHierarchies(0).ParserMembers.Count > 0 Then
                            mvarSelectMdx &= mvarParserHierarchies(0).GetHeirarchyCommandWithFunction
                        Else
                            mvarSelectMdx &= "{|"
                            mvarSelectMdx &= mvarParserHierarchies(0).Hierarchy.DefaultMember
                            mvarSelectMdx &= "}|"
                        End If

                    ' With two hierarchies, the result is CrossJoin(first, second).
                    Case 2
                        mvarSelectMdx &= "CrossJoin|"
                        mvarSelectMdx &= "(|"
                        If mvarParserHierarchies.Any() AndAlso mvarParserHierarchies(0).ParserMembers.Count > 0 Then
                            mvarSelectMdx &= mvarParserHierarchies(0).GetHeirarchyCommandWithFunction
                        Else
                            mvarSelectMdx &= "{|"
                            mvarSelectMdx &= mvarParserHierarchies(0).Hierarchy.DefaultMember
                            mvarSelectMdx &= "}|"
                        End If
                        mvarSelectMdx &= ",|"
                        If mvarParserHierarchies.Any() AndAlso mvarParserHierarchies.Count > 1 AndAlso mvarParserHierarchies(1).ParserMembers.Count > 0 Then
                            mvarSelectMdx &= mvarParserHierarchies(1).GetHeirarchyCommandWithFunction
                        Else
                            mvarSelectMdx &= "{|"
                            mvarSelectMdx &= mvarParserHierarchies(1).Hierarchy.DefaultMember
                            mvarSelectMdx &= "}|"
                        End If
                        mvarSelectMdx &= ")|"

                    ' The inner CrossJoin of the first two hierarchies is built separately, then
                    ' wrapped once per remaining hierarchy. Three hierarchies A, B, C give
                    ' CrossJoin(CrossJoin(A,B),C).
                    Case Is > 2
                        crossJoinMdx = ""
                        crossJoinMdx &= "CrossJoin|"
                        crossJoinMdx &= "(|"
                        If mvarParserHierarchies.Any() AndAlso mvarParserHierarchies(0).ParserMembers.Count > 0 Then
                            crossJoinMdx &= mvarParserHierarchies(0).GetHeirarchyCommandWithFunction
                        Else
                            crossJoinMdx &= "{|"
                            crossJoinMdx &= mvarParserHierarchies(0).Hierarchy.DefaultMember
                            crossJoinMdx &= "}|"
                        End If
                        crossJoinMdx &= ",|"
                        If mvarParserHierarchies.Any() AndAlso mvarParserHierarchies.Count > 1 AndAlso mvarParserHierarchies(1).ParserMembers.Count > 0 Then
                            crossJoinMdx &= mvarParserHierarchies(1).GetHeirarchyCommandWithFunction
                        Else
                            crossJoinMdx &= "{|"
                            crossJoinMdx &= mvarParserHierarchies(1).Hierarchy.DefaultMember
                            crossJoinMdx &= "}|"
                        End If
                        crossJoinMdx &= ")|"

                        remainingCount = mvarParserHierarchies.Count - 3
                        If remainingCount >= 0 Then

                            ' The prefix count equals Count - 2, matching the closing ")|" added
                            ' for each hierarchy in the next loop.
                            For i = 2 To mvarParserHierarchies.Count - 1
                                mvarSelectMdx &= "CrossJoin|"
                                mvarSelectMdx &= "(|"
                            Next

                            mvarSelectMdx &= crossJoinMdx

                            For n = 2 To mvarParserHierarchies.Count - 1
                                mvarSelectMdx &= ",|"
                                If mvarParserHierarchies.Any() AndAlso mvarParserHierarchies(n).ParserMembers.Count > 0 Then
                                    mvarSelectMdx &= mvarParserHierarchies(n).GetHeirarchyCommandWithFunction
                                Else
                                    mvarSelectMdx &= "{|"
                                    mvarSelectMdx &= mvarParserHierarchies(n).Hierarchy.DefaultMember
                                    mvarSelectMdx &= "}|"
                                End If
                                mvarSelectMdx &= ")|"
                            Next
                        End If

                End Select

            End If

            ' Each function receives the current string and returns its replacement, so functions
            ' apply in collection order and each one works on the previous one's output. Nothing
            ' is applied when no set was built.
            If Not String.IsNullOrEmpty(mvarSelectMdx) AndAlso ParserFunctions IsNot Nothing AndAlso ParserFunctions.Count > 0 Then
                For Each currentFunction As ParserFunction In ParserFunctions
                    mvarSelectMdx = currentFunction.GetFunctionMdx(mvarSelectMdx)
                Next
            End If

            ' When no set was produced, the totals, properties and axis clause are all skipped,
            ' and the method returns False.
            If Not String.IsNullOrEmpty(mvarSelectMdx) Then

                ' mvarSetExpression keeps the set after functions but before totals, properties
                ' and the axis clause. It is the base that the first total is unioned with.
                mvarSetExpression = mvarSelectMdx

                ' Property names other than the eight listed are ignored. A total whose getter
                ' returns an empty string is skipped and does not change unionExpression.
                If mvarInsertProperties IsNot Nothing AndAlso mvarInsertProperties.Count > 0 Then
                    setExpression = String.Empty
                    unionExpression = String.Empty

                    ' Properties are handled in collection order. The first total found wraps
                    ' mvarSetExpression, and each later one wraps the Union built so far. Top/Left
                    ' totals go in front and Bottom/Right totals go behind. For example,
                    ' InsertSumTop then InsertAverageBottom gives Union(Union(sum, base),
                    ' average).
                    For Each currentProperty As PivotProperty In mvarInsertProperties
                        Select Case currentProperty.Name

                            Case "InsertSumTop", "InsertSumLeft"
                                ' The same getter serves both top and left and both bottom and
                                ' right, so placement is the only difference between the paired
                                ' cases.
                                setExpression = GetSumTopBottomMdx()
                                If Not String.IsNullOrEmpty(setExpression) Then
                                    If Not String.IsNullOrEmpty(unionExpression) Then
                                        unionExpression = "Union( " & setExpression & "," & unionExpression & ")"
                                    Else
                                        unionExpression = "Union( " & setExpression & "," & mvarSetExpression & ")"
                                    End If
                                End If

                            Case "InsertSumBottom", "InsertSumRight"
                                setExpression = GetSumTopBottomMdx()
                                If Not String.IsNullOrEmpty(setExpression) Then
                                    If Not String.IsNullOrEmpty(unionExpression) Then
                                        unionExpression = "Union( " & unionExpression & "," & setExpression & ")"
                                    Else
                                        unionExpression = "Union( " & mvarSetExpression & "," & setExpression & ")"
                                    End If
                                End If

                            Case "InsertAverageTop", "InsertAverageLeft"
                                setExpression = GetAverageTopBottomMdx()
                                If Not String.IsNullOrEmpty(setExpression) Then
                                    If Not String.IsNullOrEmpty(unionExpression) Then
                                        unionExpression = "Union( " & setExpression & "," & unionExpression & ")"
                                    Else
                                        unionExpression = "Union( " & setExpression & "," & mvarSetExpression & ")"
                                    End If
                                End If

                            Case "InsertAverageBottom", "InsertAverageRight"
                                setExpression = GetAverageTopBottomMdx()
                                If Not String.IsNullOrEmpty(setExpression) Then
                                    If Not String.IsNullOrEmpty(unionExpression) Then
                                        unionExpression = "Union( " & unionExpression & "," & setExpression & ")"
                                    Else
                                        unionExpression = "Union( " & mvarSetExpression & "," & setExpression & ")"
                                    End If
                                End If

                        End Select
                    Next

                    ' If no property produced a total, mvarSelectMdx keeps the output of the
                    ' functions unchanged.
                    If Not String.IsNullOrEmpty(unionExpression) Then
                        mvarSelectMdx = unionExpression
                    End If
                End If

                ' Slicer gets the properties clause but no ON AXIS clause. Columns maps to AXIS(0)
                ' and Rows to AXIS(1). Any other axis value gets neither properties nor an axis
                ' clause.
                Select Case MyPivotAxisIndex

                    Case PivotAxisIndex.Slicer
                        ' mvarMemberPropertyClause was cleared at entry, so within this call only
                        ' ExtractParserMemberProperties can make it non-empty before it is
                        ' checked.
                        ExtractParserMemberProperties()
                        If Not String.IsNullOrEmpty(mvarMemberPropertyClause) Then
                            mvarSelectMdx &= "|DIMENSION PROPERTIES|"
                            mvarSelectMdx &= mvarMemberPropertyClause
                        End If

                    Case PivotAxisIndex.Columns
                        ExtractParserMemberProperties()
                        If Not String.IsNullOrEmpty(mvarMemberPropertyClause) Then
                            mvarSelectMdx &= "|DIMENSION PROPERTIES|"
                            mvarSelectMdx &= mvarMemberPropertyClause
                        End If
                        mvarSelectMdx &= "ON AXIS(0) |"

                    Case PivotAxisIndex.Rows
                        ExtractParserMemberProperties()
                        If Not String.IsNullOrEmpty(mvarMemberPropertyClause) Then
                            mvarSelectMdx &= "|DIMENSION PROPERTIES|"
                            mvarSelectMdx &= mvarMemberPropertyClause
                        End If
                        mvarSelectMdx &= "ON AXIS(1) |"

                End Select

                ' Formatting is applied last, to the full string, including totals, properties and
                ' the axis clause.
                mvarSelectMdx = Cydalio.Common.Constants.CommonRoutines.FormatMdxSyntax(mvarSelectMdx)

            End If

            ' The result is True exactly when formatting leaves a non-empty string. Any early exit
            ' above leaves it False.
            result = Not String.IsNullOrEmpty(mvarSelectMdx)
            Return result

        End Function

    End Class
End Namespace
