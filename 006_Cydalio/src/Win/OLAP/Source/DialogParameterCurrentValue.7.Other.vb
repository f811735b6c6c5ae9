' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class DialogParameterCurrentValue

' Moved out of DialogParameterCurrentValue.7.vb: OK and the button state as written for another designer; DialogParameterCurrentValue.Gaps.vb
' writes OK plainly over txtCurrentValue. nothing calls or wires them; written for another designer of the dialog (TreeCurrentValue, ComboCurrentValueType, ValueDynamicListMember,
' lvSelectedMembers, ParameterItem...) and another OLAP model (Cube.GetChildren/GetDescendants, Level.LevelNumber, FilterOptionEnum.Complex...).

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs)

        'Reset
        Me.mvarCurrentValue = String.Empty
        ' Both fields are reset on every click, so nothing from an earlier OK survives into the
        ' new value.
        Me.mvarIsBracketsNeed = False

        ' The empty Catch keeps whatever text was built before an exception. The bracket step and
        ' the close still run afterwards.
        Try

            ' The combo's SelectedIndex is compared directly with EnumCurrentValueType values, so
            ' the order of the combo items must match the enum values.
            Select Case Me.ComboCurrentValueType.SelectedIndex
                Case EnumCurrentValueType.Members
                    If (Me.TreeCurrentValue.Visible) Then
                        'Classic case
                        If (Me.TreeCurrentValue.CheckedNodes.Count > 0) Then
                            ' Each checked item adds the ToString text of its Tag. Tags of any
                            ' other type are skipped.
                            For Each currentItem As ListViewItem In Me.TreeCurrentValue.CheckedNodes
                                If (Not currentItem.Tag Is Nothing) Then
                                    Select Case True
                                        Case currentItem.Tag.GetType Is GetType(Dimension)
                                            ' ",|" is written only before the second and later
                                            ' items, and that is also what sets the bracket flag.
                                            ' One item gives "A"; two give "A,|B", which becomes
                                            ' "{|A,|B|}" further down.
                                            If (Not String.IsNullOrEmpty(mvarCurrentValue)) Then
                                                mvarCurrentValue &= ",|"
                                                mvarIsBracketsNeed = True
                                            End If
                                            mvarCurrentValue &= CType(currentItem.Tag, Dimension).ToString
                                        Case currentItem.Tag.GetType Is GetType(Hierarchy)
                                            If (Not String.IsNullOrEmpty(mvarCurrentValue)) Then
                                                mvarCurrentValue &= ",|"
                                                mvarIsBracketsNeed = True
                                            End If
                                            mvarCurrentValue &= CType(currentItem.Tag, Hierarchy).ToString
                                        Case currentItem.Tag.GetType Is GetType(Level)
                                            If (Not String.IsNullOrEmpty(mvarCurrentValue)) Then
                                                mvarCurrentValue &= ",|"
                                                mvarIsBracketsNeed = True
                                            End If
                                            mvarCurrentValue &= CType(currentItem.Tag, Level).ToString
                                        Case currentItem.Tag.GetType Is GetType(Member)
                                            If (Not String.IsNullOrEmpty(mvarCurrentValue)) Then
                                                mvarCurrentValue &= ",|"
                                                mvarIsBracketsNeed = True
                                            End If
                                            mvarCurrentValue &= CType(currentItem.Tag, Member).ToString
                                        Case currentItem.Tag.GetType Is GetType(Measure)
                                            If (Not String.IsNullOrEmpty(mvarCurrentValue)) Then
                                                mvarCurrentValue &= ",|"
                                                mvarIsBracketsNeed = True
                                            End If
                                            mvarCurrentValue &= CType(currentItem.Tag, Measure).ToString
                                    End Select
                                End If
                            Next
                        End If
                    Else
                        ' When the tree is hidden, a single selected item supplies the value, so
                        ' no separator is written and the bracket flag stays False.
                        If (Not mvarSelectedItem Is Nothing AndAlso Not mvarSelectedItem.Tag Is Nothing) Then
                            Select Case True
                                Case mvarSelectedItem.Tag.GetType Is GetType(Dimension) : mvarCurrentValue &= CType(mvarSelectedItem.Tag, Dimension).ToString
                                Case mvarSelectedItem.Tag.GetType Is GetType(Hierarchy) : mvarCurrentValue &= CType(mvarSelectedItem.Tag, Hierarchy).ToString
                                Case mvarSelectedItem.Tag.GetType Is GetType(Level) : mvarCurrentValue &= CType(mvarSelectedItem.Tag, Level).ToString
                                Case mvarSelectedItem.Tag.GetType Is GetType(Member) : mvarCurrentValue &= CType(mvarSelectedItem.Tag, Member).ToString
                                Case mvarSelectedItem.Tag.GetType Is GetType(Measure) : mvarCurrentValue &= CType(mvarSelectedItem.Tag, Measure).ToString
                            End Select
                        End If
                    End If
                Case EnumCurrentValueType.DynamicMembers
                    If (Me.ValueDynamicListMember.IsMultivalued) Then
                        ' For a multivalued dynamic list, AddCheckedMembers walks the node
                        ' collection; this method sets no separator or bracket flag in this branch
                        ' itself.
                        AddCheckedMembers(Me.ValueDynamicListMember.Nodes)
                    Else
                        ' In single-value mode, only mvarSelectedNode's Tag text is used.
                        If mvarSelectedNode Is Nothing = False AndAlso Not mvarSelectedNode.Tag Is Nothing Then
                            Select Case True
                                Case mvarSelectedNode.Tag.GetType Is GetType(Dimension) : mvarCurrentValue &= CType(mvarSelectedNode.Tag, Dimension).ToString
                                Case mvarSelectedNode.Tag.GetType Is GetType(Hierarchy) : mvarCurrentValue &= CType(mvarSelectedNode.Tag, Hierarchy).ToString
                                Case mvarSelectedNode.Tag.GetType Is GetType(Level) : mvarCurrentValue &= CType(mvarSelectedNode.Tag, Level).ToString
                                Case mvarSelectedNode.Tag.GetType Is GetType(Member) : mvarCurrentValue &= CType(mvarSelectedNode.Tag, Member).ToString
                                Case mvarSelectedNode.Tag.GetType Is GetType(Measure) : mvarCurrentValue &= CType(mvarSelectedNode.Tag, Measure).ToString
                            End Select
                        End If
                    End If
                Case EnumCurrentValueType.IntelliSense
                    ' IntelliSense mode takes the editor text exactly as typed, without separators
                    ' or brackets.
                    Me.mvarCurrentValue = Me.ValueIntelliSense.TextBoxEditor.Text
            End Select

        Catch dummyEx As Exception
        End Try

        'Check if Bracket are needed for query definition (Class: Query, Property: Statement)
        If (Me.mvarIsBracketsNeed = True AndAlso Not String.IsNullOrEmpty(Me.mvarCurrentValue)) Then

            'Padding bracket
            Me.mvarCurrentValue = String.Concat("{|", Me.mvarCurrentValue, "|}")

        End If

        ' Trim runs after the wrapping, so it removes only spaces around the whole value,
        ' including around "{|...|}".
        If (Not String.IsNullOrEmpty(Me.mvarCurrentValue)) Then
            Me.mvarCurrentValue = Trim(Me.mvarCurrentValue)
        End If

        'Validation of the value
        mvarDialogOk = True

        ' The dialog closes with mvarDialogOk set to True even when the built value is empty.
        Me.Close()

    End Sub

    ''' <summary>
    ''' This enables OK only when the current mode has something to return, using the same mode
    ''' split as OnButtonOkClick.
    ''' </summary>
    Private Sub UpdateButtonStatus()

        'Set the properties to the button OK
        Select Case Me.ComboCurrentValueType.SelectedIndex
            Case EnumCurrentValueType.Members
                If (Me.TreeCurrentValue.Visible) Then
                    ' With the tree visible, at least one checked item is needed.
                    Me.ButtonOk.Enabled = (Me.TreeCurrentValue.CheckedNodes.Count > 0)
                Else
                    ' With the tree hidden, a selected item is enough.
                    Me.ButtonOk.Enabled = (mvarSelectedItem Is Nothing = False)
                End If
            Case EnumCurrentValueType.DynamicMembers
                If (Me.ValueDynamicListMember.IsMultivalued) Then
                    ' The flag is cleared and OK disabled first. The button then takes whatever
                    ' mvarIsNodeChecked holds after CheckNodeSelected, and an empty list leaves it
                    ' False.
                    mvarIsNodeChecked = False
                    Me.ButtonOk.Enabled = mvarIsNodeChecked
                    If (Me.ValueDynamicListMember.GetNodeCount(False) > 0) Then
                        CheckNodeSelected(Me.ValueDynamicListMember.Nodes)
                    End If
                    Me.ButtonOk.Enabled = mvarIsNodeChecked
                Else
                    ' In single-value mode, a selected node enables OK.
                    Me.ButtonOk.Enabled = (mvarSelectedNode Is Nothing = False)
                End If
            Case EnumCurrentValueType.IntelliSense
                ' Any text in the editor enables OK, even text made only of spaces.
                Me.ButtonOk.Enabled = (Me.ValueIntelliSense.TextBoxEditor.Text.Length > 0)
        End Select

    End Sub

End Class
End Namespace
