' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.DBServer
Imports C1.Win.C1Chart
Imports Cydalio.OlapServer
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Ribbon
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
    Partial Public Class FormFunctions

' Moved out of FormFunctions.7.vb: members that nothing reaches (no caller and no handler wiring them), written for another
' designer of the dialog (controls and helpers its InitializeComponent does not create).

        Private Sub UpdateSetFunction()

            Dim vHierarchy As String
            Dim vParameter0 As ParserFunctionParameter
            Dim vParameter1 As ParserFunctionParameter
            Dim vParameter2 As ParserFunctionParameter
            Dim vParameter3 As ParserFunctionParameter
            Dim vParameter4 As ParserFunctionParameter
            Dim vParameter5 As ParserFunctionParameter
            Dim vParameter10 As ParserFunctionParameter
            Dim vParameter6 As ParserFunctionParameter
            Dim vParameter7 As ParserFunctionParameter
            Dim vParameter11 As ParserFunctionParameter
            Dim vParameter8 As ParserFunctionParameter
            Dim vParameter9 As ParserFunctionParameter
            Dim vIndex As Integer
            Dim vMember As Cydalio.Connectors.Olap.Member
            Dim vCaptions As String
            Dim vMembersText As String
            Dim vIdentifiers As String()
            Dim vParameter12 As ParserFunctionParameter
            Dim vParameter13 As ParserFunctionParameter
            Dim vExcludeIndex As Integer
            Dim vExcludeMember As Cydalio.Connectors.Olap.Member
            Dim vExcludeCaptions As String
            Dim vExcludeText As String
            Dim vExcludeIdentifiers As String()
            Dim vCondition As Boolean
            Dim vSelected As Boolean

            Dim vHierarchyName As String
            Dim vNotFormula As String
            Dim vOrderExpression As String
            Dim vOrderError As String
            Dim vExcludeHierarchy As String
            Dim vExcludeFormula As String
            Dim vExcludeError As String

            'Nothing selected
            vCondition = cboSetFunction.SelectedIndex < 0
            ' With no entry picked in cboSetFunction the method returns before touching
            ' mvarParserFunction, so its IsValid flag, its parameter list and its SetFunction
            ' value all stay as the previous call left them.
            If vCondition Then
                Exit Sub
            End If

            vHierarchy = ""
            ' vHierarchy falls back to an empty string when mvarHierarchy is null or empty; of all
            ' the branches below, only index 12 reads it.
            vCondition = Not String.IsNullOrEmpty(mvarHierarchy)
            If vCondition Then
                vHierarchy = mvarHierarchy
            End If

            ' The function is marked invalid before its parameters are rebuilt, and nothing in
            ' this method sets it back to True, so validity has to be restored by whatever
            ' consumes the rebuilt parameters.
            mvarParserFunction.IsValid = False

            'Clear the previous parameters
            vCondition = mvarParserFunction.Parameters IsNot Nothing AndAlso mvarParserFunction.Parameters.Count > 0
            ' Clearing first means each call rebuilds the list from the current state of the
            ' controls instead of appending to the parameters left by an earlier call.
            If vCondition Then
                mvarParserFunction.Parameters.Clear()
            End If

            ' The combo index picks the parameter layout: 0 to 5 carry expression, members and
            ' value; 6, 7 and 11 carry only the value; 8 and 12 carry an ordering flag; 9 and 13
            ' build a NOT filter when the operator is NotIn; 10 fixes the value at 0. Any other
            ' index adds no parameter, yet SetFunction is still assigned at the end.
            Select Case cboSetFunction.SelectedIndex
                Case 0
                    vParameter0 = New ParserFunctionParameter
                    vParameter0.Expression = Me.FunctionExpression
                    vParameter0.Members = Me.SelectedMembers
                    vParameter0.Value = Me.FunctionValue
                    mvarParserFunction.Parameters.Add(vParameter0)

                Case 1
                    vParameter1 = New ParserFunctionParameter
                    vParameter1.Expression = Me.FunctionExpression
                    vParameter1.Members = Me.SelectedMembers
                    vParameter1.Value = Me.FunctionValue
                    mvarParserFunction.Parameters.Add(vParameter1)

                Case 2
                    vParameter2 = New ParserFunctionParameter
                    vParameter2.Expression = Me.FunctionExpression
                    vParameter2.Members = Me.SelectedMembers
                    vParameter2.Value = Me.FunctionValue
                    mvarParserFunction.Parameters.Add(vParameter2)

                Case 3
                    vParameter3 = New ParserFunctionParameter
                    vParameter3.Expression = Me.FunctionExpression
                    vParameter3.Members = Me.SelectedMembers
                    vParameter3.Value = Me.FunctionValue
                    mvarParserFunction.Parameters.Add(vParameter3)

                Case 4
                    vParameter4 = New ParserFunctionParameter
                    vParameter4.Expression = Me.FunctionExpression
                    vParameter4.Members = Me.SelectedMembers
                    vParameter4.Value = Me.FunctionValue
                    mvarParserFunction.Parameters.Add(vParameter4)

                Case 5
                    vParameter5 = New ParserFunctionParameter
                    vParameter5.Expression = Me.FunctionExpression
                    vParameter5.Members = Me.SelectedMembers
                    vParameter5.Value = Me.FunctionValue
                    mvarParserFunction.Parameters.Add(vParameter5)

                Case 6
                    vParameter6 = New ParserFunctionParameter
                    vParameter6.Value = Me.FunctionValue
                    mvarParserFunction.Parameters.Add(vParameter6)

                Case 7
                    vParameter7 = New ParserFunctionParameter
                    vParameter7.Value = Me.FunctionValue
                    mvarParserFunction.Parameters.Add(vParameter7)

                Case 8
                    ' Index 8 adds two parameters in this order: the first holds the expression
                    ' and members with the Greater operator and an empty order type, the second
                    ' carries nothing but the sort flag chosen below.
                    vParameter8 = New ParserFunctionParameter
                    vParameter8.Connector = CVFunctionConnector.None
                    vParameter8.Expression = Me.FunctionExpression
                    vParameter8.Members = Me.SelectedMembers
                    vParameter8.Operator = CVFunctionOperator.Greater
                    vParameter8.OrderType = ""
                    mvarParserFunction.Parameters.Add(vParameter8)

                    'Order parameter
                    vParameter8 = New ParserFunctionParameter
                    vParameter8.Connector = CVFunctionConnector.None
                    vParameter8.OrderType = ""
                    vParameter8.Operator = CVFunctionOperator.None
                    ' The two controls map onto the four MDX Order flags: ascending with Keep
                    ' hierarchy checked gives ASC and unchecked gives BASC, descending gives DESC
                    ' or BDESC; the B forms sort across the whole set without keeping members
                    ' grouped under their parents.
                    vCondition = optAscending.Checked
                    If vCondition Then
                        vSelected = chkKeepHierarchy.CheckState = CheckState.Checked
                        If vSelected Then
                            vParameter8.OrderType = "ASC"
                        Else
                            vParameter8.OrderType = "BASC"
                        End If
                    Else
                        vSelected = chkKeepHierarchy.CheckState = CheckState.Checked
                        If vSelected Then
                            vParameter8.OrderType = "DESC"
                        Else
                            vParameter8.OrderType = "BDESC"
                        End If
                    End If
                    mvarParserFunction.Parameters.Add(vParameter8)

                Case 9
                    vParameter9 = New ParserFunctionParameter
                    ' The operator combo is offset by one, so SelectedIndex 0 becomes enum value
                    ' 1, index 1 becomes value 2, and an empty selection (-1) casts to value 0.
                    vParameter9.Operator = CType(cboOperator.SelectedIndex + 1, CVFunctionOperator)
                    vSelected = vParameter9.Operator = CVFunctionOperator.NotIn
                    If vSelected Then
                        Try
                            vNotFormula = ""
                            vHierarchyName = ""
                            vIndex = 0
                            vMembersText = ""
                            vCaptions = ""
                            vMembersText = Me.SelectedMembers

                            ' SelectedMembers is read as member unique names joined by '|'; empty
                            ' pieces, such as the one between the bars of '||', are skipped by the
                            ' test inside the loop.
                            vIdentifiers = vMembersText.Split("|"c)
                            vNotFormula = vNotFormula & vbCrLf & "NOT " & vbCrLf & "( " & vbCrLf

                            ' Traced example: for "[P].[A]|[P].[B]" the loop produces NOT (
                            ' [H].Currentmember IS [P].[A] OR [H].Currentmember IS [P].[B] ) with
                            ' line breaks between the parts, and captions "A|B", where [H] is the
                            ' hierarchy unique name of the member being written on that line.
                            For vIndex = 0 To vIdentifiers.Length - 1
                                vSelected = Not (vIdentifiers(vIndex) Is Nothing Or vIdentifiers(vIndex) = "")
                                If vSelected Then
                                    ' mvarCube.Member resolves each identifier; if the lookup or
                                    ' the Hierarchy access throws, control jumps to the Catch,
                                    ' which swallows the exception and leaves index 9 with no
                                    ' parameter at all.
                                    vMember = mvarCube.Member(vIdentifiers(vIndex))
                                    vHierarchyName = vMember.Hierarchy.UniqueName
                                    ' Only the entry at the last array position gets no trailing
                                    ' OR and no '|' after its caption, which closes the OR chain
                                    ' before the final parenthesis.
                                    vSelected = vIndex = vIdentifiers.Length - 1
                                    If vSelected Then
                                        vNotFormula = vNotFormula & vHierarchyName & ".Currentmember IS " & vIdentifiers(vIndex) & vbCrLf
                                        vCaptions = vCaptions & vMember.Caption
                                    Else
                                        vNotFormula = vNotFormula & vHierarchyName & ".Currentmember IS " & vIdentifiers(vIndex) & " OR " & vbCrLf
                                        vCaptions = vCaptions & vMember.Caption & "|"
                                    End If
                                End If
                            Next

                            vNotFormula = vNotFormula & ")" & vbCrLf

                            ' The captions ride on the expression after the literal marker
                            ' CAPTIONS, while Members now holds the NOT formula in place of the
                            ' raw '|' list, so readers of this parameter must split the expression
                            ' at that marker.
                            vParameter9.Expression = Me.FunctionExpression & "CAPTIONS" & vCaptions
                            vParameter9.Members = vNotFormula
                            vParameter9.Value = Me.FunctionValue
                            mvarParserFunction.Parameters.Add(vParameter9)

                        Catch ex As Exception
                        End Try
                    Else
                        ' Any operator other than NotIn passes the selection, expression and value
                        ' through unchanged.
                        vParameter9.Expression = Me.FunctionExpression
                        vParameter9.Members = Me.SelectedMembers
                        vParameter9.Value = Me.FunctionValue
                        mvarParserFunction.Parameters.Add(vParameter9)
                    End If

                Case 10
                    vParameter10 = New ParserFunctionParameter
                    vParameter10.Expression = Me.FunctionExpression
                    vParameter10.Members = Me.SelectedMembers
                    ' Index 10 always stores 0 as its value, whatever FunctionValue returns.
                    vParameter10.Value = 0
                    mvarParserFunction.Parameters.Add(vParameter10)

                Case 11
                    vParameter11 = New ParserFunctionParameter
                    ' Index 11 carries only the value, with expression, members, operator and
                    ' order type left at their defaults.
                    vParameter11.Value = Me.FunctionValue
                    mvarParserFunction.Parameters.Add(vParameter11)

                Case 12
                    vParameter12 = New ParserFunctionParameter
                    ' vSelected is forced to True here, so index 12 always builds the ordering
                    ' parameter in the Try block below.
                    vSelected = True
                    If vSelected Then
                        Try
                            vOrderExpression = ""
                            ' The sort key is the current member name of vHierarchy; with
                            ' hierarchy "[Time]" the expression is "[Time].CurrentMember.Name"
                            ' plus a line break, and with an empty hierarchy it starts at
                            ' ".CurrentMember".
                            vOrderExpression = vOrderExpression & vHierarchy & ".CurrentMember.Name" & vbCrLf
                            vParameter12.Expression = vOrderExpression
                            vParameter12.Members = ""
                            vParameter12.Value = 0

                            ' The same four-way mapping as index 8 chooses ASC, BASC, DESC or
                            ' BDESC from optAscending and chkKeepHierarchy.
                            vSelected = optAscending.Checked
                            If vSelected Then
                                vCondition = chkKeepHierarchy.CheckState = CheckState.Checked
                                If vCondition Then
                                    vParameter12.OrderType = "ASC"
                                Else
                                    vParameter12.OrderType = "BASC"
                                End If
                            Else
                                vSelected = chkKeepHierarchy.CheckState = CheckState.Checked
                                If vSelected Then
                                    vParameter12.OrderType = "DESC"
                                Else
                                    vParameter12.OrderType = "BDESC"
                                End If
                            End If

                            ' Members is empty and Value is 0, so this single parameter carries
                            ' only the sort key and the order type.
                            mvarParserFunction.Parameters.Add(vParameter12)

                        Catch ex As Exception
                            vOrderError = ""
                        End Try
                    Else
                        vParameter12.Expression = Me.FunctionExpression
                        vParameter12.Members = Me.SelectedMembers
                        vParameter12.Value = Me.FunctionValue
                        mvarParserFunction.Parameters.Add(vParameter12)
                    End If

                Case 13
                    vParameter13 = New ParserFunctionParameter
                    ' Index 13 repeats the NotIn handling of index 9 with its own variables: same
                    ' operator offset, same '|' splitting, same skipping of empty pieces and same
                    ' formula layout.
                    vParameter13.Operator = CType(cboOperator.SelectedIndex + 1, CVFunctionOperator)
                    vSelected = vParameter13.Operator = CVFunctionOperator.NotIn
                    If vSelected Then
                        Try
                            vExcludeFormula = ""
                            vExcludeHierarchy = ""
                            vExcludeIndex = 0
                            vExcludeText = ""
                            vExcludeCaptions = ""
                            vExcludeText = Me.SelectedMembers

                            vExcludeIdentifiers = vExcludeText.Split("|"c)
                            vExcludeFormula = vExcludeFormula & vbCrLf & "NOT " & vbCrLf & "( " & vbCrLf

                            For vExcludeIndex = 0 To vExcludeIdentifiers.Length - 1
                                vSelected = Not (vExcludeIdentifiers(vExcludeIndex) Is Nothing Or vExcludeIdentifiers(vExcludeIndex) = "")
                                If vSelected Then
                                    ' A failing member lookup again ends in the Catch, which only
                                    ' clears vExcludeError, so index 13 then adds no parameter.
                                    vExcludeMember = mvarCube.Member(vExcludeIdentifiers(vExcludeIndex))
                                    vExcludeHierarchy = vExcludeMember.Hierarchy.UniqueName
                                    vSelected = vExcludeIndex = vExcludeIdentifiers.Length - 1
                                    If vSelected Then
                                        vExcludeFormula = vExcludeFormula & vExcludeHierarchy & ".Currentmember IS " & vExcludeIdentifiers(vExcludeIndex) & vbCrLf
                                        vExcludeCaptions = vExcludeCaptions & vExcludeMember.Caption
                                    Else
                                        vExcludeFormula = vExcludeFormula & vExcludeHierarchy & ".Currentmember IS " & vExcludeIdentifiers(vExcludeIndex) & " OR " & vbCrLf
                                        vExcludeCaptions = vExcludeCaptions & vExcludeMember.Caption & "|"
                                    End If
                                End If
                            Next

                            vExcludeFormula = vExcludeFormula & ")" & vbCrLf

                            ' As with index 9, captions follow the CAPTIONS marker in the
                            ' expression and the NOT formula replaces the member list.
                            vParameter13.Expression = Me.FunctionExpression & "CAPTIONS" & vExcludeCaptions
                            vParameter13.Members = vExcludeFormula
                            vParameter13.Value = Me.FunctionValue
                            mvarParserFunction.Parameters.Add(vParameter13)

                        Catch ex As Exception
                            vExcludeError = ""
                        End Try
                    Else
                        ' Without NotIn the selected members, expression and value are stored as
                        ' they come.
                        vParameter13.Expression = Me.FunctionExpression
                        vParameter13.Members = Me.SelectedMembers
                        vParameter13.Value = Me.FunctionValue
                        mvarParserFunction.Parameters.Add(vParameter13)
                    End If

            End Select

            'Set the function type
            mvarParserFunction.SetFunction = Me.SetFunctionType

        End Sub
End Class
End Namespace
