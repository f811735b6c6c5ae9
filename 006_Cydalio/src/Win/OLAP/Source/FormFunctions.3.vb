' Loads a parsed OLAP set function into the editing form's controls. It resets the condition list,
' selects the function by name in ComboBoxFunction, and writes the function's parameters into
' txtValue, the sort check boxes or cmbCondition. It then looks up the first parameter's
' expression among the query measures and hands any member list to PrepareGridMembers.
' RefreshFunctionControls runs between choosing the function and writing the values. The method
' stops early, leaving the measure and grid untouched, when there are no query measures or no
' expression.
Imports C1.Win.C1InputPanel
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
    Partial Public Class FormFunctions
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Cydalio.Common.IColorSchema

        ''' <summary>
        ''' Keeps MyParserFunction in mvarParserFunction and rewrites that object's FunctionName to
        ''' the bare function name. The Select blocks below compare against that bare name.
        ''' </summary>
        Private Sub InitialiseControls(ByRef MyParserFunction As ParserFunction)

            Dim vstrCaptions() As String
            Dim i As Integer
            Dim vstrCommand As String
            Dim ParserParameter As ParserFunctionParameter
            Dim vCurrentMember As CPStrings
            Dim vblnBetween As Boolean
            Dim vstrMembers() As String
            Dim MemberList() As String
            Dim vstrFilter As String
            Dim vstrGridValues() As String
            Dim vstrValues() As String

            vstrCommand = String.Empty
            ParserParameter = Nothing

            ' The order of these eight options must match the operator-to-index mapping in the
            ' Filter branch. No operator maps to index 7 ("Outside"), so it is never preselected.
            cmbCondition.Items.Clear()
            cmbCondition.Items.Add(New InputOption("Less than"))
            cmbCondition.Items.Add(New InputOption("Less or Equal to"))
            cmbCondition.Items.Add(New InputOption("Equal to"))
            cmbCondition.Items.Add(New InputOption("Equal or More than"))
            cmbCondition.Items.Add(New InputOption("More than"))
            cmbCondition.Items.Add(New InputOption("Different than"))
            cmbCondition.Items.Add(New InputOption("Between"))
            cmbCondition.Items.Add(New InputOption("Outside"))
            cmbCondition.SelectedIndex = 0

            PrepareFunctions("")

            mvarParserFunction = MyParserFunction

            ' txtName shows the full name as received, before the suffix and spaces are stripped
            ' below.
            txtName.Text = mvarParserFunction.FunctionName

            Try
                ' Keeps the text before the first " -" and removes every space. For example,
                ' "TopCount - Sales" becomes "TopCount ", then "TopCount". A name without " -"
                ' only loses its spaces.
                vstrGridValues = Split(mvarParserFunction.FunctionName, " -")
                mvarParserFunction.FunctionName = vstrGridValues(0)
                mvarParserFunction.FunctionName = Replace(mvarParserFunction.FunctionName, " ", "")
            Catch ex As Exception
            End Try

            If ComboBoxFunction.Items.Count > 0 Then
                ' Matching is case-sensitive, and an unknown name selects index 0. These indexes
                ' must follow the item order of ComboBoxFunction.
                Select Case mvarParserFunction.FunctionName
                    Case "TopCount"
                        ComboBoxFunction.SelectedIndex = 0
                    Case "TopPercent"
                        ComboBoxFunction.SelectedIndex = 1
                    Case "TopSum"
                        ComboBoxFunction.SelectedIndex = 2
                    Case "BottomCount"
                        ComboBoxFunction.SelectedIndex = 3
                    Case "BottomPercent"
                        ComboBoxFunction.SelectedIndex = 4
                    Case "BottomSum"
                        ComboBoxFunction.SelectedIndex = 5
                    Case "Head"
                        ComboBoxFunction.SelectedIndex = 6
                    Case "Tail"
                        ComboBoxFunction.SelectedIndex = 7
                    Case "Order"
                        ComboBoxFunction.SelectedIndex = 8
                    Case "Filter"
                        ComboBoxFunction.SelectedIndex = 9
                    Case "NonEmpty"
                        ComboBoxFunction.SelectedIndex = 10
                    Case "Hierarchize"
                        ComboBoxFunction.SelectedIndex = 11
                    Case "OrderByABC"
                        ComboBoxFunction.SelectedIndex = 12
                    Case "Remove"
                        ComboBoxFunction.SelectedIndex = 13
                    Case Else
                        ComboBoxFunction.SelectedIndex = 0
                End Select
            End If

            ' Called after the function selection is made and before txtValue, the check boxes and
            ' cmbCondition receive the parameter values.
            RefreshFunctionControls()

            ' The first parameter carries both the numeric value and the measure expression. If it
            ' is missing or has an empty expression, vstrCommand stays empty and the method ends
            ' before the measure lookup.
            If mvarParserFunction.FunctionParameters.Count > 0 Then
                ParserParameter = mvarParserFunction.FunctionParameters(0)
            End If

            If ParserParameter IsNot Nothing AndAlso Not String.IsNullOrEmpty(ParserParameter.Expression) Then
                vstrCommand = ParserParameter.Expression
            End If

            vblnBetween = False

            If ComboBoxFunction.Items.Count > 0 Then
                Select Case mvarParserFunction.FunctionName
                    ' For these ranking and slicing functions, the first parameter's numeric value
                    ' is shown in txtValue as a Decimal.
                    Case "TopCount", "TopPercent", "TopSum", "BottomCount", "BottomPercent", "BottomSum", "Head", "Tail"
                        If ParserParameter IsNot Nothing Then
                            txtValue.Value = CDec(ParserParameter.ValueNumeric)
                        End If

                    Case "NonEmpty"
                        txtValue.Value = Decimal.Zero

                    ' Order reads its sort keyword from the second parameter, and only when there
                    ' are exactly two. ParserParameter is reassigned here, so the
                    ' member-expression step further down reads the second parameter, or is
                    ' skipped when it is Nothing.
                    Case "Order"
                        Try
                            If mvarParserFunction.FunctionParameters.Count = 2 Then
                                ParserParameter = mvarParserFunction.FunctionParameters(1)
                            Else
                                ParserParameter = Nothing
                            End If

                            If ParserParameter IsNot Nothing Then
                                ' ASC and DESC check checkHierarchy, while the B-prefixed forms
                                ' clear it. Any other keyword leaves both check boxes as they
                                ' were.
                                Select Case ParserParameter.ValueExpression
                                    Case "ASC"
                                        checkAscending.Checked = True
                                        checkHierarchy.Checked = True
                                    Case "BASC"
                                        checkAscending.Checked = True
                                        checkHierarchy.Checked = False
                                    Case "DESC"
                                        checkAscending.Checked = False
                                        checkHierarchy.Checked = True
                                    Case "BDESC"
                                        checkAscending.Checked = False
                                        checkHierarchy.Checked = False
                                End Select
                            End If
                        Catch ex As Exception
                        End Try

                    Case "Filter"
                        If ParserParameter IsNot Nothing Then
                            txtValue.Value = CDec(ParserParameter.ValueNumeric)

                            ' Operators without a case here leave cmbCondition at index 0, which
                            ' was set when the list was built. Only Between sets vblnBetween, and
                            ' that switches the member parsing below.
                            If Not (ParserParameter.Operator = CVFunctionOperator.OperatorNone) Then
                                Select Case ParserParameter.Operator
                                    Case CVFunctionOperator.OperatorLess
                                        cmbCondition.SelectedIndex = 0
                                    Case CVFunctionOperator.OperatorLessOrEqual
                                        cmbCondition.SelectedIndex = 1
                                    Case CVFunctionOperator.OperatorEqual
                                        cmbCondition.SelectedIndex = 2
                                    Case CVFunctionOperator.OperatorMoreOrEqual
                                        cmbCondition.SelectedIndex = 3
                                    Case CVFunctionOperator.OperatorMore
                                        cmbCondition.SelectedIndex = 4
                                    Case CVFunctionOperator.OperatorDifferent
                                        cmbCondition.SelectedIndex = 5
                                    Case CVFunctionOperator.OperatorBetween
                                        cmbCondition.SelectedIndex = 6
                                        vblnBetween = True
                                End Select
                            End If
                        End If

                    ' Every other name lands here, including Hierarchize, OrderByABC, Remove and
                    ' unknown names. It sets the selection back to index 0.
                    Case Else
                        ComboBoxFunction.SelectedIndex = 0
                End Select
            End If

            ' Both guards and the empty-command check end the method without touching
            ' TextBoxMeasure or the member grid.
            If QueryMeasures Is Nothing Then
                Exit Sub
            End If

            If QueryMeasures.Count <= 0 Then
                Exit Sub
            End If

            If String.Equals(vstrCommand, String.Empty) Then
                Exit Sub
            End If

            Try
                ' Only the text before the first "CAPTIONS" is compared with measure unique names.
                ' For example, "XCAPTIONSY" is reduced to "X".
                If vstrCommand.Contains("CAPTIONS") Then
                    vstrCaptions = Split(vstrCommand, "CAPTIONS")
                    If vstrCaptions(0) IsNot Nothing Then
                        vstrCommand = vstrCaptions(0)
                    End If
                End If
            Catch ex As Exception
            End Try

            For i = 0 To mvarQueryMeasures.Count - 1
                ' The comparison ignores case and the first match wins. With no match, TextBoxMeasure
                ' is left unchanged.
                If String.Equals(UCase(vstrCommand), UCase(mvarQueryMeasures(i).UniqueName)) Then
                    TextBoxMeasure.Text = mvarQueryMeasures(i).Caption
                    TextBoxMeasure.Tag = mvarQueryMeasures(i)
                    Exit For
                End If
            Next

            ' vstrCommand is reused to hold the member list. It stays empty unless the current
            ' ParserParameter has a non-empty MembersExpression.
            vstrCommand = ""

            If ParserParameter IsNot Nothing AndAlso ParserParameter.Expression IsNot Nothing Then
                If Not String.Equals(ParserParameter.MembersExpression, String.Empty) Then
                    vstrCommand = ParserParameter.MembersExpression

                    If vblnBetween Then
                        vstrFilter = ""
                        ' For Between, the line breaks, the closing ")" line and "NOT ( " are
                        ' stripped. The expression is then split on " IS ", and the first word
                        ' after each " IS ", up to " OR ", is kept. For example, "x IS A OR y IS
                        ' B" splits into "x", "A OR y", "B" and yields "A|B". The part before the
                        ' first " IS " is dropped. With no " IS " at all, the result is empty and
                        ' the method exits.
                        vstrFilter = Replace(vstrCommand, vbCrLf & ")" & vbCrLf, "")
                        vstrFilter = Replace(vstrFilter, vbCrLf, "")
                        vstrFilter = Replace(vstrFilter, "NOT ( ", "")

                        vstrMembers = Split(vstrFilter, " IS ")

                        If vstrMembers.Length > 0 Then
                            vstrFilter = ""

                            For i = 1 To vstrMembers.Length - 1
                                MemberList = Split(vstrMembers(i), " OR ")
                                vstrFilter = vstrFilter & MemberList(0)

                                If Not (i = vstrMembers.Length - 1) Then
                                    vstrFilter = vstrFilter & "|"
                                End If
                            Next

                            vstrCommand = vstrFilter
                        End If
                    End If
                End If
            End If

            If String.Equals(vstrCommand, String.Empty) Then
                Exit Sub
            End If

            vCurrentMember = New CPStrings()

            ' A "|"-separated list becomes one member per non-empty entry. For example, "A||B|"
            ' gives A and B. Text without "|" is added as a single member.
            If vstrCommand.Contains("|") Then
                Try
                    vstrValues = vstrCommand.Split("|"c)

                    If vstrValues Is Nothing Then
                        Exit Try
                    End If

                    If vstrValues.Length <= 0 Then
                        Exit Try
                    End If

                    For i = vstrValues.GetLowerBound(0) To vstrValues.GetUpperBound(0)
                        If Not (vstrValues(i) = "") Then
                            vstrValues(i) = vstrValues(i).Replace("|", "")

                            If Not (vstrValues(i) = "") Then
                                vCurrentMember.Add(vstrValues(i))
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try
            Else
                vCurrentMember.Add(vstrCommand)
            End If

            ' The grid is filled only when at least one member was collected.
            If vCurrentMember.Count > 0 Then
                PrepareGridMembers(vCurrentMember)
            End If

        End Sub

    End Class
End Namespace
