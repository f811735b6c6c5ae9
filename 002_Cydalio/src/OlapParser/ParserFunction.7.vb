' Builds the argument text that follows an OLAP set function's name, choosing the shape by
' FunctionName and taking most values from the first entry of FunctionParameters. Top and Bottom
' functions get a value or member expression, a comma and the operator. Head and Tail get only the
' value or member expression. Order gets a sort expression and a direction keyword, and Filter
' gets either a comparison or a NOT over OR-joined captions. An unmatched name, or a missing or
' empty parameter list, returns an empty string.
Imports Cydalio.Connectors.Olap

Namespace OlapParser

    Partial Public Class ParserFunction

        ''' <summary>
        ''' The result starts empty and each branch appends to it, so each branch decides whether
        ''' the text opens with a comma.
        ''' </summary>
        Public Function GetFunctionTemplate() As String
            Dim FunctionTemplate As String = ""
            Dim CaptionParts() As String
            Dim NameParts() As String
            Dim strExpression As String
            Dim JustFirstItemName As String
            Dim bIsTopFunction As Boolean
            Dim bHasParameters As Boolean

            JustFirstItemName = Me.FunctionName
            ' These six names share one template shape, and each is matched exactly and
            ' case-sensitively.
            bIsTopFunction = JustFirstItemName = "TopCount" OrElse JustFirstItemName = "TopPercent" OrElse JustFirstItemName = "TopSum" OrElse JustFirstItemName = "BottomCount" OrElse JustFirstItemName = "BottomPercent" OrElse JustFirstItemName = "BottomSum"

            If bIsTopFunction Then
                bHasParameters = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
                If bHasParameters Then
                    ' A non-empty ValueExpression wins and MembersExpression is the fallback, the
                    ' same rule used for Head, Tail and Filter comparisons.
                    If Me.FunctionParameters(0).ValueExpression = "" Then
                        FunctionTemplate &= Me.FunctionParameters(0).MembersExpression
                    Else
                        FunctionTemplate &= Me.FunctionParameters(0).ValueExpression
                    End If
                    FunctionTemplate &= ", "
                    FunctionTemplate &= Me.FunctionParameters(0).Operator
                End If

            ElseIf JustFirstItemName = "Head" OrElse JustFirstItemName = "Tail" Then
                bHasParameters = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
                If bHasParameters Then
                    If Me.FunctionParameters(0).ValueExpression = "" Then
                        FunctionTemplate &= Me.FunctionParameters(0).MembersExpression
                    Else
                        FunctionTemplate &= Me.FunctionParameters(0).ValueExpression
                    End If
                End If

            ElseIf JustFirstItemName = "Order" Then
                bHasParameters = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
                ' Order needs both a parameter and a non-empty Expression on the first one;
                ' otherwise it returns "".
                If bHasParameters AndAlso Me.FunctionParameters(0).Expression <> "" Then
                    ' Split always returns at least one element, so NameParts(0) exists. An item
                    ' name such as "OrderByABC -x" yields "OrderByABC", which leaves the sort
                    ' expression out.
                    NameParts = Split(Me.FunctionItemName, " -")

                    If NameParts(0) IsNot Nothing AndAlso NameParts(0) = "OrderByABC" Then
                        FunctionTemplate = ""
                    Else
                        FunctionTemplate = FunctionTemplate & ", " & Me.FunctionParameters(0).Expression
                    End If

                    ' The direction comes from parameter 0 when there is one parameter and from
                    ' parameter 1 when there are two; with three or more, no direction is
                    ' appended. Any value other than BDESC, DESC or ASC becomes BASC, so an empty
                    ' ValueExpression gives ", BASC".
                    Select Case Me.FunctionParameters.Count - 1
                        Case 0
                            If Me.FunctionParameters(0).ValueExpression = "BDESC" Then
                                FunctionTemplate &= ", BDESC"
                            ElseIf Me.FunctionParameters(0).ValueExpression = "DESC" Then
                                FunctionTemplate &= ", DESC"
                            ElseIf Me.FunctionParameters(0).ValueExpression = "ASC" Then
                                FunctionTemplate &= ", ASC"
                            Else
                                FunctionTemplate &= ", BASC"
                            End If
                        Case 1
                            If Me.FunctionParameters(1).ValueExpression = "BDESC" Then
                                FunctionTemplate &= ", BDESC"
                            ElseIf Me.FunctionParameters(1).ValueExpression = "DESC" Then
                                FunctionTemplate &= ", DESC"
                            ElseIf Me.FunctionParameters(1).ValueExpression = "ASC" Then
                                FunctionTemplate &= ", ASC"
                            Else
                                FunctionTemplate &= ", BASC"
                            End If
                    End Select
                End If

            ElseIf JustFirstItemName = "Filter" Then
                bHasParameters = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
                If bHasParameters Then
                    FunctionTemplate = ""
                    FunctionTemplate &= ", "

                    ' For NOT, the text is built from what follows "CAPTIONS" in Expression. For
                    ' example, "xCAPTIONSa|b" becomes a line break followed by "NOT (a OR b)", and
                    ' an Expression without the marker gives "NOT ()".
                    If Me.FunctionParameters(0).Operator = CVFunctionOperator.OperatorNot Then
                        strExpression = ""
                        CaptionParts = Split(Me.FunctionParameters(0).Expression, "CAPTIONS")
                        If CaptionParts.Length > 1 Then
                            strExpression = CaptionParts(1)
                        End If
                        strExpression = "NOT (" & Replace(strExpression, "|", " OR ") & ")"
                        FunctionTemplate = vbCrLf & strExpression
                    Else
                        FunctionTemplate &= Me.FunctionParameters(0).Operator

                        ' Maps each known operator to its symbol with surrounding spaces; an
                        ' operator outside these cases adds no symbol before the value.
                        Select Case Me.FunctionParameters(0).Operator
                            Case CVFunctionOperator.OperatorNone
                                FunctionTemplate &= " none "
                            Case CVFunctionOperator.OperatorLessThan
                                FunctionTemplate &= " < "
                            Case CVFunctionOperator.OperatorLessThanOrEqual
                                FunctionTemplate &= " <= "
                            Case CVFunctionOperator.OperatorEqual
                                FunctionTemplate &= " = "
                            Case CVFunctionOperator.OperatorMajorThanOrEqual
                                FunctionTemplate &= " >= "
                            Case CVFunctionOperator.OperatorMajorThan
                                FunctionTemplate &= " > "
                            Case CVFunctionOperator.OperatorNotEqual
                                FunctionTemplate &= " <> "
                        End Select

                        If Me.FunctionParameters(0).ValueExpression = "" Then
                            FunctionTemplate &= Me.FunctionParameters(0).MembersExpression
                        Else
                            FunctionTemplate &= Me.FunctionParameters(0).ValueExpression
                        End If
                    End If
                End If
            End If

            Return FunctionTemplate
        End Function

    End Class

End Namespace
