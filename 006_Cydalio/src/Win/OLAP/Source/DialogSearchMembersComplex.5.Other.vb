' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class DialogSearchMembersComplex

' Moved out of the piece: written for another designer of the dialog (controls, enum values and helpers its
' InitializeComponent does not create: tab pages, rpcb*/cbo*Operator boxes, lvwSearch, nudMaxSearchMembers, FilterOptionEnum
' None/All/KEEP/IsEqualTo/SearchOwner...) and wired to nothing; DialogSearchMembersComplex.Gaps.vb holds what callers use.

    Private ReadOnly Property CustomSearchConditions() As SearchConditions
        Get
            ' Built fresh on every read, so conditions never carry over between calls. The getter
            ' adds at most one condition per visible panel, in the order main, first auxiliary,
            ' second auxiliary, so a caller iterating the result sees them in that order. Because
            ' rejections show a message box, merely reading this property can interrupt the user.
            Dim oConditions As New SearchConditions
            ' Shared by all three panels for the level branch with operator 2. Each panel assigns
            ' it just before reading it, so one panel's value never leaks into the next. It is
            ' True when the value box is empty, and a condition is added only when it is False.
            Dim bFilterOK As Boolean

            'Main
            If Me.Panel1.Visibility = C1.Win.C1InputPanel.Visibility.Visible Then
                ' A panel counts only when visible. A hidden panel adds nothing and is never
                ' validated, so its selectors may hold any index. The cbLevel1 index picks the
                ' kind of condition (7 level, 0 to 2 name, 3 caption, 4 MDX, 5 property), and
                ' cbOperator1 then picks the operator within that kind.
                Select Case Me.cbLevel1.SelectedIndex
                    ' For level conditions, an operator index outside 1 to 5 matches no branch. No
                    ' message is shown and nothing is added, so the getter simply moves on to the
                    ' next panel.
                    Case 7
                        Select Case Me.cbOperator1.SelectedIndex
                            ' Operator 1 always matches the level as a prefix, whether or not the
                            ' text came from the list. Operator 2 below chooses between a prefix
                            ' and an exact match depending on that.
                            Case 1
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Begin, SearchConditionTypeEnum.Level, Me.txtValue11.Text)
                                oConditions.Add(oCondition)
                            Case 2
                                ' An empty box makes bFilterOK True, so this panel quietly
                                ' contributes nothing and no message is shown. For example, an
                                ' empty txtValue11 with operator 2 leaves the main panel out of
                                ' the result.
                                bFilterOK = Me.txtValue11.IsEmpty

                                If Not bFilterOK Then
                                    ' A ListIndex of -1 (no list entry selected) sends the typed
                                    ' text as a prefix (Begin). A text chosen from the list is
                                    ' sent as an exact Equal match. For example, typing a partial
                                    ' level text gives Begin on that text, while picking an entry
                                    ' gives Equal on the entry's text.
                                    If Me.txtValue11.ListIndex = -1 Then
                                        Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Begin, SearchConditionTypeEnum.Level, Me.txtValue11.Text)
                                        oConditions.Add(oCondition)
                                    Else
                                        ' This Equal condition is the same one operator 4 builds
                                        ' below, so operator 2 with a list entry selected behaves
                                        ' like operator 4.
                                        Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.Level, Me.txtValue11.Text)
                                        oConditions.Add(oCondition)
                                    End If
                                End If
                            Case 3
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.BeginAndEqual, SearchConditionTypeEnum.Level, Me.txtValue11.Text)
                                oConditions.Add(oCondition)
                            Case 4
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.Level, Me.txtValue11.Text)
                                oConditions.Add(oCondition)
                            Case 5
                                ' Operators 4 and 5 both build Equal on the level. Operator 4
                                ' sends the box's Text, while operator 5 sends its Value converted
                                ' with CStr, so the two send different strings whenever the stored
                                ' value differs from the displayed text.
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.Level, CStr(Me.txtValue11.Value))
                                oConditions.Add(oCondition)
                        End Select

                    ' Indexes 0, 1 and 2 share one mapping and produce identical conditions: 1
                    ' gives Contains on the name, 2 gives Equal on the name, and 3 gives Equal on
                    ' name-or-caption.
                    Case 0, 1, 2
                        Select Case Me.cbOperator1.SelectedIndex
                            Case 1
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Contains, SearchConditionTypeEnum.Name, Me.txtValue11.Text)
                                oConditions.Add(oCondition)
                            Case 2
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.Name, Me.txtValue11.Text)
                                oConditions.Add(oCondition)
                            Case 3
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.NameOrCaption, Me.txtValue11.Text)
                                oConditions.Add(oCondition)
                            ' Any other operator index, including 0 or -1 for no selection, ends
                            ' the whole getter. The message is shown and Nothing is returned,
                            ' discarding any conditions already gathered, so callers must test for
                            ' Nothing rather than for an empty collection. This message passes the
                            ' form's Name as a second argument to GLOBALIZER.NewGlobalizer.
                            Case Else
                                MsgBox(GLOBALIZER.NewGlobalizer("OperatorIsNotSupportedForThisProperty", Me.Name).ToString)
                                Return Nothing
                        End Select

                    ' Caption accepts only operators 1 (Contains) and 2 (Equal). Operator 3, which
                    ' means name-or-caption under the name choices, is rejected here with the
                    ' unsupported-operator message.
                    Case 3
                        Select Case Me.cbOperator1.SelectedIndex
                            Case 1
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Contains, SearchConditionTypeEnum.Caption, Me.txtValue11.Text)
                                oConditions.Add(oCondition)
                            Case 2
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.Caption, Me.txtValue11.Text)
                                oConditions.Add(oCondition)
                            Case Else
                                MsgBox(GLOBALIZER.NewGlobalizer("OperatorIsNotSupportedForThisProperty", Me.Name).ToString)
                                Return Nothing
                        End Select

                    ' MDX conditions use only prefix and exact operators: 1 Begin, 2
                    ' BeginAndEqual, 3 Equal. Every other operator index, including the
                    ' Contains-style index 1 used by name and caption, maps differently here or is
                    ' rejected.
                    Case 4
                        Select Case Me.cbOperator1.SelectedIndex
                            Case 1
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Begin, SearchConditionTypeEnum.MDX, Me.txtValue11.Text)
                                oConditions.Add(oCondition)
                            Case 2
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.BeginAndEqual, SearchConditionTypeEnum.MDX, Me.txtValue11.Text)
                                oConditions.Add(oCondition)
                            Case 3
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.MDX, Me.txtValue11.Text)
                                oConditions.Add(oCondition)
                            Case Else
                                MsgBox(GLOBALIZER.NewGlobalizer("OperatorIsNotSupportedForThisProperty", Me.Name).ToString)
                                Return Nothing
                        End Select


                    ' Property conditions are the only kind whose operator indexes start at 0: 0
                    ' Begin, 1 BeginAndEqual, 2 Equal. The same cbOperator1 index therefore means
                    ' different operators across kinds; index 1 is Begin for MDX but BeginAndEqual
                    ' here.
                    Case 5
                        Select Case Me.cbOperator1.SelectedIndex
                            Case 0
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Begin, SearchConditionTypeEnum.HasProperty, Me.txtValue11.Text)
                                oConditions.Add(oCondition)
                            Case 1
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.BeginAndEqual, SearchConditionTypeEnum.HasProperty, Me.txtValue11.Text)
                                oConditions.Add(oCondition)
                            Case 2
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.HasProperty, Me.txtValue11.Text)
                                oConditions.Add(oCondition)
                            Case Else
                                MsgBox(GLOBALIZER.NewGlobalizer("OperatorIsNotSupportedForThisProperty", Me.Name).ToString)
                                Return Nothing
                        End Select

                    ' Level index 6, -1 for no selection, or any index above 7 stops the getter
                    ' and returns Nothing. Unlike the operator message, this one is built without
                    ' the form's Name.
                    Case Else
                        MsgBox(GLOBALIZER.NewGlobalizer("PropertyIsNotSupported").ToString)
                        Return Nothing
                End Select
            End If

            'Aux 1
            If Me.Panel2.Visibility = C1.Win.C1InputPanel.Visibility.Visible Then
                ' The first auxiliary panel repeats the main panel's mapping exactly, reading
                ' cbLevel2, cbOperator2 and txtValue2 instead. A change to the mapping must be
                ' copied into all three panels for them to stay in step.
                Select Case Me.cbLevel2.SelectedIndex
                    Case 7
                        Select Case Me.cbOperator2.SelectedIndex
                            Case 1
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Begin, SearchConditionTypeEnum.Level, Me.txtValue2.Text)
                                oConditions.Add(oCondition)
                            Case 2
                                ' The same empty check as the main panel applies: an empty
                                ' txtValue2 with operator 2 adds nothing and shows no message.
                                bFilterOK = Me.txtValue2.IsEmpty

                                If Not bFilterOK Then
                                    If Me.txtValue2.ListIndex = -1 Then
                                        Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Begin, SearchConditionTypeEnum.Level, Me.txtValue2.Text)
                                        oConditions.Add(oCondition)
                                    Else
                                        Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.Level, Me.txtValue2.Text)
                                        oConditions.Add(oCondition)
                                    End If
                                End If
                            Case 3
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.BeginAndEqual, SearchConditionTypeEnum.Level, Me.txtValue2.Text)
                                oConditions.Add(oCondition)
                            Case 4
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.Level, Me.txtValue2.Text)
                                oConditions.Add(oCondition)
                            Case 5
                                ' As in the main panel, operator 5 sends CStr of the Value rather
                                ' than the Text.
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.Level, CStr(Me.txtValue2.Value))
                                oConditions.Add(oCondition)
                        End Select

                    Case 0, 1, 2
                        Select Case Me.cbOperator2.SelectedIndex
                            Case 1
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Contains, SearchConditionTypeEnum.Name, Me.txtValue2.Text)
                                oConditions.Add(oCondition)
                            Case 2
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.Name, Me.txtValue2.Text)
                                oConditions.Add(oCondition)
                            Case 3
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.NameOrCaption, Me.txtValue2.Text)
                                oConditions.Add(oCondition)
                            ' Returning here yields Nothing even when the main panel already
                            ' produced a valid condition, so one unsupported selection in this
                            ' panel voids the whole search.
                            Case Else
                                MsgBox(GLOBALIZER.NewGlobalizer("OperatorIsNotSupportedForThisProperty", Me.Name).ToString)
                                Return Nothing
                        End Select

                    Case 3
                        Select Case Me.cbOperator2.SelectedIndex
                            Case 1
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Contains, SearchConditionTypeEnum.Caption, Me.txtValue2.Text)
                                oConditions.Add(oCondition)
                            Case 2
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.Caption, Me.txtValue2.Text)
                                oConditions.Add(oCondition)
                            Case Else
                                MsgBox(GLOBALIZER.NewGlobalizer("OperatorIsNotSupportedForThisProperty", Me.Name).ToString)
                                Return Nothing
                        End Select

                    Case 4
                        Select Case Me.cbOperator2.SelectedIndex
                            Case 1
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Begin, SearchConditionTypeEnum.MDX, Me.txtValue2.Text)
                                oConditions.Add(oCondition)
                            Case 2
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.BeginAndEqual, SearchConditionTypeEnum.MDX, Me.txtValue2.Text)
                                oConditions.Add(oCondition)
                            Case 3
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.MDX, Me.txtValue2.Text)
                                oConditions.Add(oCondition)
                            Case Else
                                MsgBox(GLOBALIZER.NewGlobalizer("OperatorIsNotSupportedForThisProperty", Me.Name).ToString)
                                Return Nothing
                        End Select

                    ' Operator indexes for property conditions again start at 0 here, one lower
                    ' than for the other kinds.
                    Case 5
                        Select Case Me.cbOperator2.SelectedIndex
                            Case 0
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Begin, SearchConditionTypeEnum.HasProperty, Me.txtValue2.Text)
                                oConditions.Add(oCondition)
                            Case 1
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.BeginAndEqual, SearchConditionTypeEnum.HasProperty, Me.txtValue2.Text)
                                oConditions.Add(oCondition)
                            Case 2
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.HasProperty, Me.txtValue2.Text)
                                oConditions.Add(oCondition)
                            Case Else
                                MsgBox(GLOBALIZER.NewGlobalizer("OperatorIsNotSupportedForThisProperty", Me.Name).ToString)
                                Return Nothing
                        End Select

                    Case Else
                        MsgBox(GLOBALIZER.NewGlobalizer("PropertyIsNotSupported").ToString)
                        Return Nothing
                End Select
            End If

            'Aux 2
            If Me.Panel3.Visibility = C1.Win.C1InputPanel.Visibility.Visible Then
                ' The second auxiliary panel follows the same mapping using cbLevel3, cbOperator3
                ' and txtValue3. It is checked last, so its rejection messages can only appear
                ' once both earlier visible panels have passed.
                Select Case Me.cbLevel3.SelectedIndex
                    Case 7
                        Select Case Me.cbOperator3.SelectedIndex
                            Case 1
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Begin, SearchConditionTypeEnum.Level, Me.txtValue3.Text)
                                oConditions.Add(oCondition)
                            Case 2
                                ' An empty txtValue3 with operator 2 leaves this panel out of the
                                ' result, just as in the other two panels.
                                bFilterOK = Me.txtValue3.IsEmpty

                                If Not bFilterOK Then
                                    If Me.txtValue3.ListIndex = -1 Then
                                        Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Begin, SearchConditionTypeEnum.Level, Me.txtValue3.Text)
                                        oConditions.Add(oCondition)
                                    Else
                                        Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.Level, Me.txtValue3.Text)
                                        oConditions.Add(oCondition)
                                    End If
                                End If
                            Case 3
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.BeginAndEqual, SearchConditionTypeEnum.Level, Me.txtValue3.Text)
                                oConditions.Add(oCondition)
                            Case 4
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.Level, Me.txtValue3.Text)
                                oConditions.Add(oCondition)
                            Case 5
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.Level, CStr(Me.txtValue3.Value))
                                oConditions.Add(oCondition)
                        End Select

                    Case 0, 1, 2
                        Select Case Me.cbOperator3.SelectedIndex
                            Case 1
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Contains, SearchConditionTypeEnum.Name, Me.txtValue3.Text)
                                oConditions.Add(oCondition)
                            Case 2
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.Name, Me.txtValue3.Text)
                                oConditions.Add(oCondition)
                            Case 3
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.NameOrCaption, Me.txtValue3.Text)
                                oConditions.Add(oCondition)
                            Case Else
                                ' Returning here throws away up to two conditions already built by
                                ' the visible earlier panels.
                                MsgBox(GLOBALIZER.NewGlobalizer("OperatorIsNotSupportedForThisProperty", Me.Name).ToString)
                                Return Nothing
                        End Select

                    Case 3
                        Select Case Me.cbOperator3.SelectedIndex
                            Case 1
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Contains, SearchConditionTypeEnum.Caption, Me.txtValue3.Text)
                                oConditions.Add(oCondition)
                            Case 2
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.Caption, Me.txtValue3.Text)
                                oConditions.Add(oCondition)
                            Case Else
                                MsgBox(GLOBALIZER.NewGlobalizer("OperatorIsNotSupportedForThisProperty", Me.Name).ToString)
                                Return Nothing
                        End Select

                    Case 4
                        Select Case Me.cbOperator3.SelectedIndex
                            Case 1
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Begin, SearchConditionTypeEnum.MDX, Me.txtValue3.Text)
                                oConditions.Add(oCondition)
                            Case 2
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.BeginAndEqual, SearchConditionTypeEnum.MDX, Me.txtValue3.Text)
                                oConditions.Add(oCondition)
                            Case 3
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.MDX, Me.txtValue3.Text)
                                oConditions.Add(oCondition)
                            Case Else
                                MsgBox(GLOBALIZER.NewGlobalizer("OperatorIsNotSupportedForThisProperty", Me.Name).ToString)
                                Return Nothing
                        End Select

                    ' The 0-based operator mapping for properties is repeated here; keep it
                    ' aligned with the copies in the other two panels.
                    Case 5
                        Select Case Me.cbOperator3.SelectedIndex
                            Case 0
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Begin, SearchConditionTypeEnum.HasProperty, Me.txtValue3.Text)
                                oConditions.Add(oCondition)
                            Case 1
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.BeginAndEqual, SearchConditionTypeEnum.HasProperty, Me.txtValue3.Text)
                                oConditions.Add(oCondition)
                            Case 2
                                Dim oCondition As New SearchCondition(mvarOwner, SearchOperatorTypeEnum.Equal, SearchConditionTypeEnum.HasProperty, Me.txtValue3.Text)
                                oConditions.Add(oCondition)
                            Case Else
                                MsgBox(GLOBALIZER.NewGlobalizer("OperatorIsNotSupportedForThisProperty", Me.Name).ToString)
                                Return Nothing
                        End Select

                    Case Else
                        MsgBox(GLOBALIZER.NewGlobalizer("PropertyIsNotSupported").ToString)
                        Return Nothing
                End Select
            End If

            ' Reached only when no visible panel hit an unsupported property or operator. With no
            ' panel visible, or when each visible panel skipped adding (a level choice with an
            ' empty value or an unmatched operator index), this is an empty collection rather than
            ' Nothing, holding between zero and three conditions.
            Return oConditions
        End Get
    End Property

End Class
End Namespace
