' Left out of the build: written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls
Imports Cydalio.Common.Win

Namespace Win.OLAP.Source
Partial Public Class DialogPivotCalculatedMember

' Moved out of DialogPivotCalculatedMember.7.vb: PrepareCalculatedMember, the simple-formula menu and the key and status handlers, written for another designer (C1ComboParent, C1ComboFormula, txtName, txtSolveOrder, MenuSumSum, BttnOK, StatusBarLabel, ProgressBar); the OK handler of DialogPivotCalculatedMember.6 does this dialog's work

#Region "Methods"
        ''' <summary>
        ''' Runs its checks in a fixed order: formula, then name, then duplicate name. The first
        ''' check that fails shows a message and returns False. After that it resolves the parent,
        ''' creates or re-parents mvarCalculatedMember, and copies the form values into it. It
        ''' returns False with no message when no member could be built, and True otherwise.
        ''' </summary>
        Private Function PrepareCalculatedMember() As Boolean
            '
            '   Formula
            '
            If String.IsNullOrEmpty(Trim(Me.C1ComboFormula.Text)) Then
                '
                MessageBox.Show("Formula cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The formula text is trimmed before the empty test, so a formula made only of
                ' blanks is rejected here too.
                Return False
                '
            End If
            '
            '   Name
            '
            If String.IsNullOrEmpty(Trim(Me.txtName.Text)) Then
                '
                MessageBox.Show("Enter a valid name for the calculated member.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The name gets the same trimmed test, but it is later stored untrimmed as the
                ' caption.
                Return False
                '
            End If
            '
            If Not ValidateName() Then
                '
                MessageBox.Show("Calculated member by this name already exists in My repository.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' A False result from ValidateName is reported as a duplicate name; because of the
                ' check order, only the first failing check's message is ever shown.
                Return False
                '
            End If
            '
            '   Parent
            '
            If mvarParentMember Is Nothing Then
                ' The combo's selection is used only when no parent is held yet, so a parent
                ' already in mvarParentMember wins over the combo.
                If Not (Me.C1ComboParent.SelectedItem Is Nothing) Then
                    ' The selected item is taken as it is; its runtime type decides below which
                    ' constructor or branch applies.
                    mvarParentMember = Me.C1ComboParent.SelectedItem
                End If
            End If
            '
            If mvarCalculatedMember Is Nothing Then
                ' A new member is built only when there is a parent, and the exact type is
                ' compared, so a subclass of Member or Level matches no case and leaves
                ' mvarCalculatedMember Nothing.
                If Not (mvarParentMember Is Nothing) Then
                    Select Case True
                        ' For a Member parent, the new calculated member is created under that
                        ' member; the Level case below does the same for a level.
                        Case mvarParentMember.GetType() Is GetType(Connectors.Olap.Member)
                            mvarCalculatedMember = New Connectors.Olap.CalculatedMember(CType(mvarParentMember, Connectors.Olap.Member))
                        Case mvarParentMember.GetType() Is GetType(Connectors.Olap.Level)
                            mvarCalculatedMember = New Connectors.Olap.CalculatedMember(CType(mvarParentMember, Connectors.Olap.Level))
                    End Select
                End If
            Else
                ' When editing an existing member, Parent is reassigned only if the chosen
                ' parent's UniqueName differs from the stored ParentUniqueName, so picking the
                ' same parent again changes nothing.
                If Not (mvarParentMember Is Nothing) Then
                    Select Case True
                        Case mvarParentMember.GetType() Is GetType(Connectors.Olap.Member) AndAlso Not String.Equals(CType(mvarParentMember, Connectors.Olap.Member).UniqueName, mvarCalculatedMember.ParentUniqueName)
                            mvarCalculatedMember.Parent = mvarParentMember
                        Case mvarParentMember.GetType() Is GetType(Connectors.Olap.Level) AndAlso Not String.Equals(CType(mvarParentMember, Connectors.Olap.Level).UniqueName, mvarCalculatedMember.ParentUniqueName)
                            mvarCalculatedMember.Parent = mvarParentMember
                    End Select
                End If
            End If
            '
            '   Default
            '
            If mvarCalculatedMember Is Nothing Then
                ' This fallback applies only when no member exists yet, and it needs both a
                ' hierarchy with an All level and a Level selected in the combo.
                If mvarHierarchy.HasAllLevel Then
                    If Not (Me.C1ComboParent.SelectedItem Is Nothing) AndAlso Me.C1ComboParent.SelectedItem.GetType() Is GetType(Connectors.Olap.Level) Then
                        mvarCalculatedMember = New Connectors.Olap.CalculatedMember(CType(Me.C1ComboParent.SelectedItem, Connectors.Olap.Level))
                    End If
                End If
            End If
            '
            If mvarCalculatedMember Is Nothing Then Return False
            '
            mvarCalculatedMember.Formula = Trim(Me.C1ComboFormula.Text)
            ' The caption keeps the name exactly as typed, blanks included, while the formula
            ' above is trimmed.
            mvarCalculatedMember.Caption = Me.txtName.Text
            ' The unique name is the hierarchy's unique name plus the caption in brackets, e.g.
            ' [Time].[Year] and caption Growth give [Time].[Year].[Growth].
            mvarCalculatedMember.UniqueName = mvarHierarchy.UniqueName & ".[" & mvarCalculatedMember.Caption & "]"
            '
            Try
                '
                If Not String.IsNullOrEmpty(Me.txtFormatString.Text) Then
                    ' Empty format text clears any earlier format string. An exception raised
                    ' anywhere in this Try block is caught and ignored, and the method still
                    ' returns True.
                    mvarCalculatedMember.FormatString = Me.txtFormatString.Text
                Else
                    mvarCalculatedMember.FormatString = String.Empty
                End If
                '
                If Me.txtSolveOrder.Value > 0 Then
                    ' A solve order of zero or less is stored as an empty string. Larger values go
                    ' through CInt, which rounds to the nearest whole number, so 3.7 is stored as
                    ' "4".
                    mvarCalculatedMember.SolveOrder = CInt(Me.txtSolveOrder.Value).ToString()
                Else
                    mvarCalculatedMember.SolveOrder = String.Empty
                End If
                '
            Catch ex As Exception
            End Try
            '
            '   No problem
            '
            Return True
            '
        End Function

        ''' <summary>
        ''' The menu item that sent the click picks the connector. A DialogCalculatedMemberSimple
        ''' built over the hierarchy and the formula combo's items then supplies a formula. Only an
        ''' OK result with non-empty text replaces the combo's text.
        ''' </summary>
        Private Sub OnMenuSimpleClick(ByVal MySender As Object, ByVal e As System.EventArgs)

            '
            Dim frm As DialogCalculatedMemberSimple
            Dim Formula As String
            '
            If MySender Is Nothing Then Exit Sub
            '
            Formula = String.Empty
            '
            frm = New DialogCalculatedMemberSimple(mvarHierarchy, ImageList16, Me.C1ComboFormula.Items)
            ' The child dialog is disposed in the Finally block, whether it ends with OK, with
            ' another result or with an exception.
            With frm
                '
                Try
                    '
                    If MySender Is Me.MenuSumSum Then
                        .Connector = DialogCalculatedMemberSimple.ConnectorEnum.Sum
                    ElseIf MySender Is Me.MenuSumDifference Then
                        .Connector = DialogCalculatedMemberSimple.ConnectorEnum.Difference
                    ElseIf MySender Is Me.MenuSumDifferenceInPercent Then
                        .Connector = DialogCalculatedMemberSimple.ConnectorEnum.DifferenceInPercent
                    ElseIf MySender Is Me.MenuSumRatio Then
                        .Connector = DialogCalculatedMemberSimple.ConnectorEnum.Ratio
                    ElseIf MySender Is Me.MenuSumMarkup Then
                        .Connector = DialogCalculatedMemberSimple.ConnectorEnum.Markup
                    ElseIf MySender Is Me.MenuSumProduct Then
                        .Connector = DialogCalculatedMemberSimple.ConnectorEnum.Product
                    Else
                        ' Any sender that is not one of the six menu items falls back to Sum, the
                        ' same as MenuSumSum.
                        .Connector = DialogCalculatedMemberSimple.ConnectorEnum.Sum
                    End If
                    ' Setting Owner ties the child dialog to this form while it is shown.
                    .Owner = Me
                    '
                    Select Case .ShowDialog()
                        Case System.Windows.Forms.DialogResult.OK
                            Formula = .Formula
                        ' Cancel or any other result returns at once; the Finally block still
                        ' disposes the child dialog, and the combo is left unchanged.
                        Case Else : Return
                    End Select
                    '
                Finally
                    '
                    If Not (frm Is Nothing) Then Call frm.Dispose()
                    '
                End Try
            End With
            '
            If Formula <> String.Empty Then Me.C1ComboFormula.Text = Formula

        End Sub

        ''' <summary>
        ''' Escape cancels, Return presses OK and F1 opens help, each by calling the button handler
        ''' directly with Nothing as the sender.
        ''' </summary>
        Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
            Dim lngKey As Keys
            '
            lngKey = e.KeyCode
            Select Case lngKey
                Case Keys.Escape : Call BttnCancel_Click(Nothing, System.EventArgs.Empty)
                ' Testing Enabled keeps the Return key from reaching OK while the button is
                ' disabled.
                Case Keys.Return : If Me.BttnOK.Enabled Then Call BttnOK_Click(Nothing, System.EventArgs.Empty)
                Case Keys.F1 : Call BttnHelp_Click(Nothing, System.EventArgs.Empty)
            End Select
        End Sub

        ''' <summary>
        ''' Puts the text in the status label and sets the progress bar to 50 while a message is
        ''' shown, or to 0 when the text is empty or MySetProgressBar is False. For example,
        ''' SetPanelStatus("Loading") gives 50, while SetPanelStatus() and SetPanelStatus("x",
        ''' False) both give 0.
        ''' </summary>
        Friend Overloads Sub SetPanelStatus(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True)
            Me.StatusBarLabel.Text = MyText
            If MySetProgressBar Then
                If Me.StatusBarLabel.Text = "" Then
                    Me.ProgressBar.Value = 0
                Else
                    Me.ProgressBar.Value = 50
                End If
            Else
                Me.ProgressBar.Value = 0
            End If
            ' Repainting at once makes the new text visible even if the calling code keeps the UI
            ' thread busy afterwards.
            Me.StatusBar.Refresh()
        End Sub

#End Region
End Class
End Namespace
