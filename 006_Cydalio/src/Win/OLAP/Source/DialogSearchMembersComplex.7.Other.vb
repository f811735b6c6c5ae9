' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1InputPanel

Namespace Win.OLAP.Source
    Partial Public Class DialogSearchMembersComplex

' Moved out of the piece: written for another designer of the dialog (controls, enum values and helpers its
' InitializeComponent does not create: tab pages, rpcb*/cbo*Operator boxes, lvwSearch, nudMaxSearchMembers, FilterOptionEnum
' None/All/KEEP/IsEqualTo/SearchOwner...) and wired to nothing; DialogSearchMembersComplex.Gaps.vb holds what callers use.

        Private Sub UpdateButtonStatus()

            Dim bCanSearch As Boolean

            ' While mvarFirstPass is True nothing below runs, and every control keeps its current
            ' state.
            If mvarFirstPass Then
                Exit Sub
            End If

            ' The Find button starts disabled and is re-enabled only at the end, in find mode,
            ' when the current inputs pass validation.
            btnFind.Enabled = False
            ' The second condition row can be switched on only once txtSearchValue holds text.
            ' Disabling the checkbox forces the row hidden below, whatever its checked state.
            chkCondition2.Enabled = (txtSearchValue.Text.Length > 0)

            ' Second condition row
            If chkCondition2.Enabled Then
                ' Collapsed and Visibility are always set together, so a hidden group also gives
                ' up its space in the panel.
                If chkCondition2.Checked Then
                    grpCondition2.Collapsed = False
                    grpCondition2.Visibility = Visibility.Visible
                Else
                    grpCondition2.Collapsed = True
                    grpCondition2.Visibility = Visibility.Hidden
                End If
            Else
                grpCondition2.Collapsed = True
                grpCondition2.Visibility = Visibility.Hidden
            End If

            ' Rows cascade: when row 2 is hidden, rows 3 and 4 are hidden too, even if their own
            ' checkboxes are checked.
            If grpCondition2.Visibility = Visibility.Hidden Then
                grpCondition3.Collapsed = True
                grpCondition3.Visibility = Visibility.Hidden
                grpCondition4.Collapsed = True
                grpCondition4.Visibility = Visibility.Hidden
            End If

            ' Filter option
            Select Case True
                ' Each filter radio sets mvarFilterOption. Only Property shows the range rows, and
                ' the level combo is enabled only for Caption and UniqueName. If no radio is
                ' checked, mvarFilterOption keeps its previous value.
                Case optFilterName.Checked
                    cboLevel.Enabled = False
                    grpRange1.Collapsed = True
                    grpRange1.Visibility = Visibility.Hidden
                    mvarFilterOption = FilterOptionEnum.Name
                Case optFilterCaption.Checked
                    cboLevel.Enabled = True
                    grpRange1.Collapsed = True
                    grpRange1.Visibility = Visibility.Hidden
                    mvarFilterOption = FilterOptionEnum.Caption
                Case optFilterUniqueName.Checked
                    cboLevel.Enabled = True
                    grpRange1.Collapsed = True
                    grpRange1.Visibility = Visibility.Hidden
                    mvarFilterOption = FilterOptionEnum.UniqueName
                Case optFilterProperty.Checked
                    cboLevel.Enabled = False
                    grpRange1.Collapsed = False
                    grpRange1.Visibility = Visibility.Visible
                    mvarFilterOption = FilterOptionEnum.Property
            End Select

            ' Range rows
            If grpRange1.Visibility = Visibility.Hidden Then
                grpRange2.Collapsed = True
                grpRange2.Visibility = Visibility.Hidden
                grpRange3.Collapsed = True
                grpRange3.Visibility = Visibility.Hidden
            End If

            ' Lists are loaded only when the combo text is empty, so a choice the user already
            ' made survives repeated calls.
            If grpRange1.Visibility = Visibility.Visible Then
                If cboRangeOperator1.Text.Length <= 0 Then
                    LoadOperators(cboRangeOperator1)
                End If
            End If

            ' Range 2 needs range 1 visible and chkRange2 checked. Otherwise both range 2 and
            ' range 3 are hidden.
            If grpRange1.Visibility = Visibility.Visible AndAlso chkRange2.Checked Then
                grpRange2.Collapsed = False
                grpRange2.Visibility = Visibility.Visible
            Else
                grpRange2.Collapsed = True
                grpRange2.Visibility = Visibility.Hidden
                grpRange3.Collapsed = True
                grpRange3.Visibility = Visibility.Hidden
            End If

            If grpRange2.Visibility = Visibility.Visible AndAlso chkRange3.Checked Then
                grpRange3.Collapsed = False
                grpRange3.Visibility = Visibility.Visible
            Else
                grpRange3.Collapsed = True
                grpRange3.Visibility = Visibility.Hidden
            End If

            ' Each visible extra range row gets its property and operator lists on first showing
            ' only.
            If grpRange2.Visibility = Visibility.Visible Then
                If cboRangeProperty2.Text.Length <= 0 Then
                    LoadProperties(cboRangeProperty2)
                End If
                If cboRangeOperator2.Text.Length <= 0 Then
                    LoadOperators(cboRangeOperator2)
                End If
            End If

            If grpRange3.Visibility = Visibility.Visible Then
                If cboRangeProperty3.Text.Length <= 0 Then
                    LoadProperties(cboRangeProperty3)
                End If
                If cboRangeOperator3.Text.Length <= 0 Then
                    LoadOperators(cboRangeOperator3)
                End If
            End If

            ' Condition rows
            If grpCondition2.Visibility = Visibility.Visible Then
                ' When condition row 2 is visible, the operator list is filled once, while the
                ' operator text is empty.
                If cboSearchOperator.Text.Length <= 0 Then
                    LoadOperators(cboSearchOperator)
                End If
                If txtSearchValue.Text.Length <= 0 Then
                    LoadValues(txtSearchValue)
                End If
            End If

            ' Row 3 needs row 2 visible and chkCondition3 checked, and row 4 in turn needs row 3.
            ' Hiding one row hides every row after it.
            If grpCondition2.Visibility = Visibility.Visible AndAlso chkCondition3.Checked Then
                grpCondition3.Collapsed = False
                grpCondition3.Visibility = Visibility.Visible
            Else
                grpCondition3.Collapsed = True
                grpCondition3.Visibility = Visibility.Hidden
                grpCondition4.Collapsed = True
                grpCondition4.Visibility = Visibility.Hidden
            End If

            If grpCondition3.Visibility = Visibility.Visible AndAlso chkCondition4.Checked Then
                grpCondition4.Collapsed = False
                grpCondition4.Visibility = Visibility.Visible
            Else
                grpCondition4.Collapsed = True
                grpCondition4.Visibility = Visibility.Hidden
            End If

            ' Visible condition rows 3 and 4 load property, operator and value lists, each only
            ' while its text is empty.
            If grpCondition3.Visibility = Visibility.Visible Then
                If cboProperty3.Text.Length <= 0 Then
                    LoadProperties(cboProperty3)
                End If
                If cboOperator3.Text.Length <= 0 Then
                    LoadOperators(cboOperator3)
                End If
                If txtValue3.Text.Length <= 0 Then
                    LoadValues(txtValue3)
                End If
            End If

            If grpCondition4.Visibility = Visibility.Visible Then
                If cboProperty4.Text.Length <= 0 Then
                    LoadProperties(cboProperty4)
                End If
                If cboOperator4.Text.Length <= 0 Then
                    LoadOperators(cboOperator4)
                End If
                If txtValue4.Text.Length <= 0 Then
                    LoadValues(txtValue4)
                End If
            End If

            ' Buttons
            bCanSearch = False
            btnOK.Enabled = False

            ' Name, Caption and UniqueName need only IsFilterValid. Property also needs
            ' IsRangeValid, and AndAlso skips IsFilterValid when the range is invalid. With no
            ' radio checked, bCanSearch stays False.
            Select Case True
                Case optFilterName.Checked
                    bCanSearch = IsFilterValid()
                Case optFilterCaption.Checked
                    bCanSearch = IsFilterValid()
                Case optFilterUniqueName.Checked
                    bCanSearch = IsFilterValid()
                Case optFilterProperty.Checked
                    bCanSearch = IsRangeValid() AndAlso IsFilterValid()
            End Select

            ' In find mode, Find follows validity and OK needs at least one entry in lstResults.
            ' Otherwise OK follows validity directly.
            If mvarIsFind Then
                btnFind.Enabled = bCanSearch
                btnOK.Enabled = (lstResults.Items.Count > 0)
            Else
                btnOK.Enabled = bCanSearch
            End If

        End Sub

End Class
End Namespace
