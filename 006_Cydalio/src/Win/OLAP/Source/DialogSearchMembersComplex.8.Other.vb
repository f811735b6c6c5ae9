' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1InputPanel

Namespace Win.OLAP.Source
Partial Public Class DialogSearchMembersComplex

' Moved out of the piece: written for another designer of the dialog (controls, enum values and helpers its
' InitializeComponent does not create: tab pages, rpcb*/cbo*Operator boxes, lvwSearch, nudMaxSearchMembers, FilterOptionEnum
' None/All/KEEP/IsEqualTo/SearchOwner...) and wired to nothing; DialogSearchMembersComplex.Gaps.vb holds what callers use.

    Private Function UpdateMembersStatus() As Boolean
        ' The result is True only when row 1 has an operator and a value that is not blank after
        ' Trim. For example, operator "=" with value "  " gives False. Rows 2 and 3 are tested
        ' only when they are both visible and checked.
        Dim mBln As Boolean

        mBln = False
        'Condition 1
        mBln = (Me.cboMemberOperator.Text.Length > 0)
        mBln = mBln AndAlso (Me.txtMemberValue.Text.Trim.Length > 0)
        'Condition 2
        If Me.grpMember2.Visibility = Visibility.Visible AndAlso Me.chkMember2.Checked Then
            mBln = mBln AndAlso (Me.cboMember2Operator.Text.Length > 0)
            mBln = mBln AndAlso (Me.txtMember2Value.Text.Trim.Length > 0)
        End If
        'Condition 3
        If Me.grpMember3.Visibility = Visibility.Visible AndAlso Me.chkMember3.Checked Then
            mBln = mBln AndAlso (Me.cboMember3Operator.Text.Length > 0)
            mBln = mBln AndAlso (Me.txtMember3Value.Text.Trim.Length > 0)
        End If

        Return mBln

    End Function
    ''' <summary>
    ''' Returns True without checking anything when property search is disabled or unchecked.
    ''' Otherwise every active row needs a property, an operator and a non-blank value.
    ''' </summary>
    Private Function UpdateMemberPropertyStatus() As Boolean
        Dim mBln As Boolean

        If Not Me.chkPropertySearch.Enabled Then
            Return True
        End If
        If Not Me.chkPropertySearch.Checked Then
            Return True
        End If

        mBln = False
        'Condition 1
        mBln = (Me.cboConditionProperty.Text.Length > 0)
        mBln = mBln AndAlso (Me.cboConditionOperator.Text.Length > 0)
        mBln = mBln AndAlso (Me.txtConditionValue.Text.Trim.Length > 0)
        'Condition 2
        If Me.chkCondition2.Checked Then
            mBln = mBln AndAlso (Me.cboCondition2Property.Text.Length > 0)
            mBln = mBln AndAlso (Me.cboCondition2Operator.Text.Length > 0)
            mBln = mBln AndAlso (Me.txtCondition2Value.Text.Trim.Length > 0)
        End If
        'Condition 3
        If Me.chkCondition3.Checked Then
            mBln = mBln AndAlso (Me.cboCondition3Property.Text.Length > 0)
            mBln = mBln AndAlso (Me.cboCondition3Operator.Text.Length > 0)
            mBln = mBln AndAlso (Me.txtCondition3Value.Text.Trim.Length > 0)
        End If

        Return mBln

    End Function

    ''' <summary>
    ''' Handles Selected for the options InitialiseControls puts in the level combo, and switches
    ''' the search owner to the option's Tag. Either way the three operator combos are emptied, and
    ''' only the first is refilled through FillConditionValues.
    ''' </summary>
    Private Sub OnOptionSelected(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim mObjItem As InputOption
        Dim mObjHier As Cydalio.Connectors.Olap.Hierarchy
        Dim mObjLevel As Cydalio.Connectors.Olap.Level

        ' A null sender, a sender that is not an InputOption, or an option without a Tag leaves
        ' the owner unchanged.
        If MySender Is Nothing Then Exit Sub

        mObjItem = TryCast(MySender, C1.Win.C1InputPanel.InputOption)
        If mObjItem Is Nothing Then Exit Sub
        If mObjItem.Tag Is Nothing Then Exit Sub

        Select Case True
            ' Picking the hierarchy ("All Levels") changes mvarOwner but leaves mvarLevel at
            ' whatever level was chosen before.
            Case mObjItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                mObjHier = CType(mObjItem.Tag, Cydalio.Connectors.Olap.Hierarchy)
                Me.cboConditionOperator.Items.Clear()
                Me.cboCondition2Operator.Items.Clear()
                Me.cboCondition3Operator.Items.Clear()
                Me.mvarOwner = mObjHier
                Me.cboConditionOperator.Text = String.Empty
                Me.cboCondition2Operator.Text = String.Empty
                Me.cboCondition3Operator.Text = String.Empty
                Call Me.FillConditionValues(Me.cboConditionOperator)
            ' Picking a level sets both mvarOwner and mvarLevel, so code that reads either field
            ' sees the same level.
            Case mObjItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                Me.cboConditionOperator.Items.Clear()
                Me.cboCondition2Operator.Items.Clear()
                Me.cboCondition3Operator.Items.Clear()
                mObjLevel = CType(mObjItem.Tag, Cydalio.Connectors.Olap.Level)
                Me.mvarOwner = mObjLevel
                Me.mvarLevel = mObjLevel
                Me.cboConditionOperator.Text = String.Empty
                Me.cboCondition2Operator.Text = String.Empty
                Me.cboCondition3Operator.Text = String.Empty
                Call Me.FillConditionValues(Me.cboConditionOperator)
            ' A LevelProperty tag matches this case but changes nothing.
            Case mObjItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.LevelProperty)
        End Select

        Me.UpdateMemberPropertyStatus()
    End Sub

End Class
End Namespace
