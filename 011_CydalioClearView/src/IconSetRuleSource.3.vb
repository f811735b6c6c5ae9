' Left out (README): InitialiseIcons of another design of the rules dialog (its ParentDialog, ConditionalFormat, IconSet, IconRule, picIcon, nudValue1/2); written plainly in IconSetRuleSource.Gaps.vb.
#Region "Imports statements"

Imports System.Drawing
Imports System.Windows.Forms
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Olap
Imports Cydalio.Win.SQL
Imports Cydalio.Common

#End Region

Partial Public Class IconSetRuleSource
    Inherits System.Windows.Forms.UserControl

#Region "Methods"

    ''' <summary>
    ''' Loads the editor for one icon rule: it picks the rule's picture from ParentDialog.ImageList
    ''' and fills the two numeric bounds, and when a stored icon set exists it also sets the two
    ''' operator buttons and the type button to the images of the matching menu items. The choice is
    ''' a two-level lookup, first on mvarDialogFormatting.IconSet (Arrows5, Ratings5 or Quarters5),
    ''' then on IconRule (Rule1 to Rule5). Which branch runs depends on whether the conditional
    ''' format already carries an icon set.
    ''' </summary>
    Public Sub InitialiseIcons()
        ' Holds the stored formatting as an IconSetFormatting. It is assigned and read only inside
        ' the HasIconSet branch, so the default branch below never touches it.
        Dim iconSet As IconSetFormatting

        ' Both guards return without changing any control. A call made before mvarDialogFormatting
        ' and ParentDialog are both assigned leaves the editor showing whatever it showed before,
        ' so the caller has to call again once both are set.
        If mvarDialogFormatting Is Nothing Then
            Exit Sub
        End If
        ' ParentDialog supplies the ImageList that every branch reads, so no picture could be
        ' chosen without it.
        If ParentDialog Is Nothing Then
            Exit Sub
        End If

        ' With a stored icon set the controls mirror the saved rule. Without one, the Else branch
        ' fills fixed starting bounds instead.
        If mvarDialogFormatting.ConditionalFormat.HasIconSet Then
            ' If Formatting holds some other reference type, CType throws InvalidCastException
            ' here, and the method stops before any control changes.
            iconSet = CType(mvarDialogFormatting.ConditionalFormat.Formatting, IconSetFormatting)
            ' Assigning NumericUpDown.Value raises ValueChanged whenever the value actually
            ' changes. The flag is therefore raised for the whole copy of the stored rule and
            ' lowered after the outer Select, and other members of the class can read it to tell
            ' these loads apart from the user's edits. No Try/Finally wraps this block, so an
            ' exception between here and the reset leaves the flag True.
            mvarFirstPass = True

            ' Only Arrows5, Ratings5 and Quarters5 have cases. For any other icon set no control
            ' is changed, although the flag is still raised and lowered.
            Select Case mvarDialogFormatting.IconSet
                Case IconSetsEnum.Arrows5
                    ' IconRule picks one of five rules, and RuleN reads Rules(N - 1): Rule1 reads
                    ' Rules(0) and Rule5 reads Rules(4). Rules must hold at least five entries
                    ' when Rule5 is chosen. An IconRule outside Rule1 to Rule5 changes nothing.
                    Select Case IconRule
                        Case IconSetsRuleEnum.Rule1
                            ' Arrows5 pictures run from index 171 to 175, one per rule in order,
                            ' so Rule1 gets 171 and Rule5 gets 175. The ImageList must hold at
                            ' least 176 images, or its indexer throws ArgumentOutOfRangeException.
                            picIcon.Image = ParentDialog.ImageList.Images(171)
                            ' When Value1 carries a fraction, CLng rounds it to the nearest whole
                            ' number with halves going to the even neighbour, so 20.5 gives 20 and
                            ' 21.5 gives 22. CInt then narrows the result and throws
                            ' OverflowException outside the Int32 range. The NumericUpDown throws
                            ' ArgumentOutOfRangeException if the result lies outside its Minimum
                            ' and Maximum.
                            nudValue1.Value = CInt(CLng(iconSet.Rules(0).Value1))
                            ' The upper bound is converted the same way. Nothing here checks that
                            ' Value1 is not above Value2, so the two boxes show the stored order
                            ' as it is.
                            nudValue2.Value = CInt(CLng(iconSet.Rules(0).Value2))
                            ' Each operator image is assigned only on an exact match: the
                            ' lower-bound button from Operator1, the upper-bound button from
                            ' Operator2. A button whose operator matches neither of its two
                            ' values keeps the image it already had.
                            If iconSet.Rules(0).Operator1 = IconSetsRuleOperatorEnum.GreaterThan Then
                                btnOperator1.Image = mnuGreaterThan.Image
                            End If
                            If iconSet.Rules(0).Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual Then
                                btnOperator1.Image = mnuGreaterThanEqualTo.Image
                            End If
                            If iconSet.Rules(0).Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                                btnOperator2.Image = mnuLessThan.Image
                            End If
                            If iconSet.Rules(0).Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual Then
                                btnOperator2.Image = mnuLessThanEqualTo.Image
                            End If
                            ' The type button follows the same exact-match rule. Percent and Value
                            ' each have a menu image, and any other type leaves btnType as it was,
                            ' which may be the image left from the rule shown before.
                            If iconSet.Rules(0).Type = IconSetsRuleTypeEnum.Percent Then
                                btnType.Image = mnuTypePercent.Image
                            End If
                            If iconSet.Rules(0).Type = IconSetsRuleTypeEnum.Value Then
                                btnType.Image = mnuTypeValue.Image
                            End If

                        ' Rule2 repeats the Rule1 steps against Rules(1) with picture 172. The
                        ' fifteen cases (three icon sets, five rules each) differ only in the rule
                        ' index and the picture index, so a change to one case has to be copied to
                        ' all of them.
                        Case IconSetsRuleEnum.Rule2
                            picIcon.Image = ParentDialog.ImageList.Images(172)
                            ' The picture is set before the bounds. If a bound fails conversion or
                            ' lies outside the box range, the exception comes after picIcon
                            ' already shows the new rule, while btnOperator1, btnOperator2 and
                            ' btnType still show the earlier one.
                            nudValue1.Value = CInt(CLng(iconSet.Rules(1).Value1))
                            nudValue2.Value = CInt(CLng(iconSet.Rules(1).Value2))
                            If iconSet.Rules(1).Operator1 = IconSetsRuleOperatorEnum.GreaterThan Then
                                btnOperator1.Image = mnuGreaterThan.Image
                            End If
                            If iconSet.Rules(1).Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual Then
                                btnOperator1.Image = mnuGreaterThanEqualTo.Image
                            End If
                            If iconSet.Rules(1).Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                                btnOperator2.Image = mnuLessThan.Image
                            End If
                            If iconSet.Rules(1).Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual Then
                                btnOperator2.Image = mnuLessThanEqualTo.Image
                            End If
                            If iconSet.Rules(1).Type = IconSetsRuleTypeEnum.Percent Then
                                btnType.Image = mnuTypePercent.Image
                            End If
                            If iconSet.Rules(1).Type = IconSetsRuleTypeEnum.Value Then
                                btnType.Image = mnuTypeValue.Image
                            End If

                        ' Rule3 reads the middle entry, Rules(2), with picture 173.
                        Case IconSetsRuleEnum.Rule3
                            picIcon.Image = ParentDialog.ImageList.Images(173)
                            nudValue1.Value = CInt(CLng(iconSet.Rules(2).Value1))
                            nudValue2.Value = CInt(CLng(iconSet.Rules(2).Value2))
                            If iconSet.Rules(2).Operator1 = IconSetsRuleOperatorEnum.GreaterThan Then
                                btnOperator1.Image = mnuGreaterThan.Image
                            End If
                            If iconSet.Rules(2).Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual Then
                                btnOperator1.Image = mnuGreaterThanEqualTo.Image
                            End If
                            If iconSet.Rules(2).Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                                btnOperator2.Image = mnuLessThan.Image
                            End If
                            If iconSet.Rules(2).Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual Then
                                btnOperator2.Image = mnuLessThanEqualTo.Image
                            End If
                            If iconSet.Rules(2).Type = IconSetsRuleTypeEnum.Percent Then
                                btnType.Image = mnuTypePercent.Image
                            End If
                            If iconSet.Rules(2).Type = IconSetsRuleTypeEnum.Value Then
                                btnType.Image = mnuTypeValue.Image
                            End If

                        ' Rule4 reads Rules(3) with picture 174.
                        Case IconSetsRuleEnum.Rule4
                            picIcon.Image = ParentDialog.ImageList.Images(174)
                            nudValue1.Value = CInt(CLng(iconSet.Rules(3).Value1))
                            nudValue2.Value = CInt(CLng(iconSet.Rules(3).Value2))
                            If iconSet.Rules(3).Operator1 = IconSetsRuleOperatorEnum.GreaterThan Then
                                btnOperator1.Image = mnuGreaterThan.Image
                            End If
                            If iconSet.Rules(3).Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual Then
                                btnOperator1.Image = mnuGreaterThanEqualTo.Image
                            End If
                            If iconSet.Rules(3).Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                                btnOperator2.Image = mnuLessThan.Image
                            End If
                            If iconSet.Rules(3).Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual Then
                                btnOperator2.Image = mnuLessThanEqualTo.Image
                            End If
                            If iconSet.Rules(3).Type = IconSetsRuleTypeEnum.Percent Then
                                btnType.Image = mnuTypePercent.Image
                            End If
                            If iconSet.Rules(3).Type = IconSetsRuleTypeEnum.Value Then
                                btnType.Image = mnuTypeValue.Image
                            End If

                        ' Rule5 reads the last entry, Rules(4), with picture 175, the top of the
                        ' Arrows5 range.
                        Case IconSetsRuleEnum.Rule5
                            picIcon.Image = ParentDialog.ImageList.Images(175)
                            nudValue1.Value = CInt(CLng(iconSet.Rules(4).Value1))
                            nudValue2.Value = CInt(CLng(iconSet.Rules(4).Value2))
                            If iconSet.Rules(4).Operator1 = IconSetsRuleOperatorEnum.GreaterThan Then
                                btnOperator1.Image = mnuGreaterThan.Image
                            End If
                            If iconSet.Rules(4).Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual Then
                                btnOperator1.Image = mnuGreaterThanEqualTo.Image
                            End If
                            If iconSet.Rules(4).Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                                btnOperator2.Image = mnuLessThan.Image
                            End If
                            If iconSet.Rules(4).Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual Then
                                btnOperator2.Image = mnuLessThanEqualTo.Image
                            End If
                            If iconSet.Rules(4).Type = IconSetsRuleTypeEnum.Percent Then
                                btnType.Image = mnuTypePercent.Image
                            End If
                            If iconSet.Rules(4).Type = IconSetsRuleTypeEnum.Value Then
                                btnType.Image = mnuTypeValue.Image
                            End If
                    End Select

                ' Ratings5 uses the same per-rule steps with pictures 161 to 165. Its Rule1 gets
                ' 161, the lowest index any branch uses.
                Case IconSetsEnum.Ratings5
                    Select Case IconRule
                        Case IconSetsRuleEnum.Rule1
                            picIcon.Image = ParentDialog.ImageList.Images(161)
                            nudValue1.Value = CInt(CLng(iconSet.Rules(0).Value1))
                            nudValue2.Value = CInt(CLng(iconSet.Rules(0).Value2))
                            If iconSet.Rules(0).Operator1 = IconSetsRuleOperatorEnum.GreaterThan Then
                                btnOperator1.Image = mnuGreaterThan.Image
                            End If
                            If iconSet.Rules(0).Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual Then
                                btnOperator1.Image = mnuGreaterThanEqualTo.Image
                            End If
                            If iconSet.Rules(0).Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                                btnOperator2.Image = mnuLessThan.Image
                            End If
                            If iconSet.Rules(0).Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual Then
                                btnOperator2.Image = mnuLessThanEqualTo.Image
                            End If
                            If iconSet.Rules(0).Type = IconSetsRuleTypeEnum.Percent Then
                                btnType.Image = mnuTypePercent.Image
                            End If
                            If iconSet.Rules(0).Type = IconSetsRuleTypeEnum.Value Then
                                btnType.Image = mnuTypeValue.Image
                            End If

                        Case IconSetsRuleEnum.Rule2
                            picIcon.Image = ParentDialog.ImageList.Images(162)
                            nudValue1.Value = CInt(CLng(iconSet.Rules(1).Value1))
                            nudValue2.Value = CInt(CLng(iconSet.Rules(1).Value2))
                            If iconSet.Rules(1).Operator1 = IconSetsRuleOperatorEnum.GreaterThan Then
                                btnOperator1.Image = mnuGreaterThan.Image
                            End If
                            If iconSet.Rules(1).Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual Then
                                btnOperator1.Image = mnuGreaterThanEqualTo.Image
                            End If
                            If iconSet.Rules(1).Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                                btnOperator2.Image = mnuLessThan.Image
                            End If
                            If iconSet.Rules(1).Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual Then
                                btnOperator2.Image = mnuLessThanEqualTo.Image
                            End If
                            If iconSet.Rules(1).Type = IconSetsRuleTypeEnum.Percent Then
                                btnType.Image = mnuTypePercent.Image
                            End If
                            If iconSet.Rules(1).Type = IconSetsRuleTypeEnum.Value Then
                                btnType.Image = mnuTypeValue.Image
                            End If

                        Case IconSetsRuleEnum.Rule3
                            ' For example, Ratings5 with IconRule Rule3 shows picture 163 and
                            ' copies Rules(2).Value1 and Value2 into the boxes. Stored bounds of
                            ' 40 and 60 appear as 40 and 60.
                            picIcon.Image = ParentDialog.ImageList.Images(163)
                            nudValue1.Value = CInt(CLng(iconSet.Rules(2).Value1))
                            nudValue2.Value = CInt(CLng(iconSet.Rules(2).Value2))
                            If iconSet.Rules(2).Operator1 = IconSetsRuleOperatorEnum.GreaterThan Then
                                btnOperator1.Image = mnuGreaterThan.Image
                            End If
                            If iconSet.Rules(2).Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual Then
                                btnOperator1.Image = mnuGreaterThanEqualTo.Image
                            End If
                            If iconSet.Rules(2).Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                                btnOperator2.Image = mnuLessThan.Image
                            End If
                            If iconSet.Rules(2).Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual Then
                                btnOperator2.Image = mnuLessThanEqualTo.Image
                            End If
                            If iconSet.Rules(2).Type = IconSetsRuleTypeEnum.Percent Then
                                btnType.Image = mnuTypePercent.Image
                            End If
                            If iconSet.Rules(2).Type = IconSetsRuleTypeEnum.Value Then
                                btnType.Image = mnuTypeValue.Image
                            End If

                        Case IconSetsRuleEnum.Rule4
                            picIcon.Image = ParentDialog.ImageList.Images(164)
                            nudValue1.Value = CInt(CLng(iconSet.Rules(3).Value1))
                            nudValue2.Value = CInt(CLng(iconSet.Rules(3).Value2))
                            If iconSet.Rules(3).Operator1 = IconSetsRuleOperatorEnum.GreaterThan Then
                                btnOperator1.Image = mnuGreaterThan.Image
                            End If
                            If iconSet.Rules(3).Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual Then
                                btnOperator1.Image = mnuGreaterThanEqualTo.Image
                            End If
                            If iconSet.Rules(3).Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                                btnOperator2.Image = mnuLessThan.Image
                            End If
                            If iconSet.Rules(3).Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual Then
                                btnOperator2.Image = mnuLessThanEqualTo.Image
                            End If
                            If iconSet.Rules(3).Type = IconSetsRuleTypeEnum.Percent Then
                                btnType.Image = mnuTypePercent.Image
                            End If
                            If iconSet.Rules(3).Type = IconSetsRuleTypeEnum.Value Then
                                btnType.Image = mnuTypeValue.Image
                            End If

                        Case IconSetsRuleEnum.Rule5
                            picIcon.Image = ParentDialog.ImageList.Images(165)
                            nudValue1.Value = CInt(CLng(iconSet.Rules(4).Value1))
                            nudValue2.Value = CInt(CLng(iconSet.Rules(4).Value2))
                            If iconSet.Rules(4).Operator1 = IconSetsRuleOperatorEnum.GreaterThan Then
                                btnOperator1.Image = mnuGreaterThan.Image
                            End If
                            If iconSet.Rules(4).Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual Then
                                btnOperator1.Image = mnuGreaterThanEqualTo.Image
                            End If
                            If iconSet.Rules(4).Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                                btnOperator2.Image = mnuLessThan.Image
                            End If
                            If iconSet.Rules(4).Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual Then
                                btnOperator2.Image = mnuLessThanEqualTo.Image
                            End If
                            If iconSet.Rules(4).Type = IconSetsRuleTypeEnum.Percent Then
                                btnType.Image = mnuTypePercent.Image
                            End If
                            If iconSet.Rules(4).Type = IconSetsRuleTypeEnum.Value Then
                                btnType.Image = mnuTypeValue.Image
                            End If
                    End Select

                ' Quarters5 takes pictures 166 to 170, the range between Ratings5 and Arrows5,
                ' again one per rule in order.
                Case IconSetsEnum.Quarters5
                    Select Case IconRule
                        Case IconSetsRuleEnum.Rule1
                            picIcon.Image = ParentDialog.ImageList.Images(166)
                            nudValue1.Value = CInt(CLng(iconSet.Rules(0).Value1))
                            nudValue2.Value = CInt(CLng(iconSet.Rules(0).Value2))
                            If iconSet.Rules(0).Operator1 = IconSetsRuleOperatorEnum.GreaterThan Then
                                btnOperator1.Image = mnuGreaterThan.Image
                            End If
                            If iconSet.Rules(0).Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual Then
                                btnOperator1.Image = mnuGreaterThanEqualTo.Image
                            End If
                            If iconSet.Rules(0).Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                                btnOperator2.Image = mnuLessThan.Image
                            End If
                            If iconSet.Rules(0).Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual Then
                                btnOperator2.Image = mnuLessThanEqualTo.Image
                            End If
                            If iconSet.Rules(0).Type = IconSetsRuleTypeEnum.Percent Then
                                btnType.Image = mnuTypePercent.Image
                            End If
                            If iconSet.Rules(0).Type = IconSetsRuleTypeEnum.Value Then
                                btnType.Image = mnuTypeValue.Image
                            End If

                        Case IconSetsRuleEnum.Rule2
                            ' Quarters5 Rule2 maps to picture 167 and reads Rules(1), one step
                            ' above the Rule1 picture 166.
                            picIcon.Image = ParentDialog.ImageList.Images(167)
                            nudValue1.Value = CInt(CLng(iconSet.Rules(1).Value1))
                            nudValue2.Value = CInt(CLng(iconSet.Rules(1).Value2))
                            If iconSet.Rules(1).Operator1 = IconSetsRuleOperatorEnum.GreaterThan Then
                                btnOperator1.Image = mnuGreaterThan.Image
                            End If
                            If iconSet.Rules(1).Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual Then
                                btnOperator1.Image = mnuGreaterThanEqualTo.Image
                            End If
                            If iconSet.Rules(1).Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                                btnOperator2.Image = mnuLessThan.Image
                            End If
                            If iconSet.Rules(1).Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual Then
                                btnOperator2.Image = mnuLessThanEqualTo.Image
                            End If
                            If iconSet.Rules(1).Type = IconSetsRuleTypeEnum.Percent Then
                                btnType.Image = mnuTypePercent.Image
                            End If
                            If iconSet.Rules(1).Type = IconSetsRuleTypeEnum.Value Then
                                btnType.Image = mnuTypeValue.Image
                            End If

                        Case IconSetsRuleEnum.Rule3
                            picIcon.Image = ParentDialog.ImageList.Images(168)
                            nudValue1.Value = CInt(CLng(iconSet.Rules(2).Value1))
                            nudValue2.Value = CInt(CLng(iconSet.Rules(2).Value2))
                            If iconSet.Rules(2).Operator1 = IconSetsRuleOperatorEnum.GreaterThan Then
                                btnOperator1.Image = mnuGreaterThan.Image
                            End If
                            If iconSet.Rules(2).Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual Then
                                btnOperator1.Image = mnuGreaterThanEqualTo.Image
                            End If
                            If iconSet.Rules(2).Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                                btnOperator2.Image = mnuLessThan.Image
                            End If
                            If iconSet.Rules(2).Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual Then
                                btnOperator2.Image = mnuLessThanEqualTo.Image
                            End If
                            If iconSet.Rules(2).Type = IconSetsRuleTypeEnum.Percent Then
                                btnType.Image = mnuTypePercent.Image
                            End If
                            If iconSet.Rules(2).Type = IconSetsRuleTypeEnum.Value Then
                                btnType.Image = mnuTypeValue.Image
                            End If

                        Case IconSetsRuleEnum.Rule4
                            picIcon.Image = ParentDialog.ImageList.Images(169)
                            nudValue1.Value = CInt(CLng(iconSet.Rules(3).Value1))
                            nudValue2.Value = CInt(CLng(iconSet.Rules(3).Value2))
                            If iconSet.Rules(3).Operator1 = IconSetsRuleOperatorEnum.GreaterThan Then
                                btnOperator1.Image = mnuGreaterThan.Image
                            End If
                            If iconSet.Rules(3).Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual Then
                                btnOperator1.Image = mnuGreaterThanEqualTo.Image
                            End If
                            If iconSet.Rules(3).Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                                btnOperator2.Image = mnuLessThan.Image
                            End If
                            If iconSet.Rules(3).Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual Then
                                btnOperator2.Image = mnuLessThanEqualTo.Image
                            End If
                            If iconSet.Rules(3).Type = IconSetsRuleTypeEnum.Percent Then
                                btnType.Image = mnuTypePercent.Image
                            End If
                            If iconSet.Rules(3).Type = IconSetsRuleTypeEnum.Value Then
                                btnType.Image = mnuTypeValue.Image
                            End If

                        Case IconSetsRuleEnum.Rule5
                            ' Quarters5 Rule5 shows picture 170, the last index before the Arrows5
                            ' range begins at 171.
                            picIcon.Image = ParentDialog.ImageList.Images(170)
                            nudValue1.Value = CInt(CLng(iconSet.Rules(4).Value1))
                            nudValue2.Value = CInt(CLng(iconSet.Rules(4).Value2))
                            If iconSet.Rules(4).Operator1 = IconSetsRuleOperatorEnum.GreaterThan Then
                                btnOperator1.Image = mnuGreaterThan.Image
                            End If
                            If iconSet.Rules(4).Operator1 = IconSetsRuleOperatorEnum.GreaterThanorEqual Then
                                btnOperator1.Image = mnuGreaterThanEqualTo.Image
                            End If
                            If iconSet.Rules(4).Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                                btnOperator2.Image = mnuLessThan.Image
                            End If
                            If iconSet.Rules(4).Operator2 = IconSetsRuleOperatorEnum.LessThanorEqual Then
                                btnOperator2.Image = mnuLessThanEqualTo.Image
                            End If
                            If iconSet.Rules(4).Type = IconSetsRuleTypeEnum.Percent Then
                                btnType.Image = mnuTypePercent.Image
                            End If
                            If iconSet.Rules(4).Type = IconSetsRuleTypeEnum.Value Then
                                btnType.Image = mnuTypeValue.Image
                            End If
                    End Select
            End Select

            ' This line runs whichever icon set and rule matched, including when none did. The
            ' flag is therefore lowered on every path through the stored branch that does not
            ' throw.
            mvarFirstPass = False
        Else
            ' Without a stored icon set, the bounds come from fixed bands of width 20 covering 0
            ' to 100. Rule n gets (n - 1) × 20 and n × 20, so Rule4 shows 60 and 80. This branch
            ' sets no operator or type button, so those keep their current images. It also leaves
            ' mvarFirstPass alone, so the ValueChanged events from these assignments arrive with
            ' the flag at its current value.
            Select Case mvarDialogFormatting.IconSet
                Case IconSetsEnum.Arrows5
                    Select Case IconRule
                        Case IconSetsRuleEnum.Rule1
                            ' Each picture index here matches the stored branch for the same set
                            ' and rule, so the icon shown does not depend on whether formatting
                            ' was stored.
                            picIcon.Image = ParentDialog.ImageList.Images(171)
                            ' Both NumericUpDown controls must accept the whole range from 0 to
                            ' 100, or these assignments throw ArgumentOutOfRangeException.
                            nudValue1.Value = 0
                            nudValue2.Value = 20
                        Case IconSetsRuleEnum.Rule2
                            picIcon.Image = ParentDialog.ImageList.Images(172)
                            ' Adjacent bands share a boundary: 20 is the upper bound of Rule1 and
                            ' the lower bound of Rule2. Whether a value of exactly 20 falls in one
                            ' band or the other depends on the operator buttons, which this branch
                            ' leaves alone.
                            nudValue1.Value = 20
                            nudValue2.Value = 40
                        Case IconSetsRuleEnum.Rule3
                            ' Rule3 is the middle band, 40 to 60, with the middle Arrows5 picture
                            ' 173.
                            picIcon.Image = ParentDialog.ImageList.Images(173)
                            nudValue1.Value = 40
                            nudValue2.Value = 60
                        Case IconSetsRuleEnum.Rule4
                            picIcon.Image = ParentDialog.ImageList.Images(174)
                            nudValue1.Value = 60
                            nudValue2.Value = 80
                        Case IconSetsRuleEnum.Rule5
                            picIcon.Image = ParentDialog.ImageList.Images(175)
                            ' The lower box is set before the upper one. Between the two
                            ' assignments the boxes can briefly hold an inverted pair: moving from
                            ' Rule1 (0, 20) to Rule5 gives (80, 20) until the next line sets 100.
                            nudValue1.Value = 80
                            nudValue2.Value = 100
                    End Select

                ' Ratings5 gets the same default bands as Arrows5, with pictures 161 to 165.
                Case IconSetsEnum.Ratings5
                    Select Case IconRule
                        Case IconSetsRuleEnum.Rule1
                            picIcon.Image = ParentDialog.ImageList.Images(161)
                            nudValue1.Value = 0
                            nudValue2.Value = 20
                        Case IconSetsRuleEnum.Rule2
                            picIcon.Image = ParentDialog.ImageList.Images(162)
                            nudValue1.Value = 20
                            nudValue2.Value = 40
                        Case IconSetsRuleEnum.Rule3
                            picIcon.Image = ParentDialog.ImageList.Images(163)
                            nudValue1.Value = 40
                            nudValue2.Value = 60
                        Case IconSetsRuleEnum.Rule4
                            picIcon.Image = ParentDialog.ImageList.Images(164)
                            nudValue1.Value = 60
                            nudValue2.Value = 80
                        Case IconSetsRuleEnum.Rule5
                            picIcon.Image = ParentDialog.ImageList.Images(165)
                            nudValue1.Value = 80
                            nudValue2.Value = 100
                    End Select

                ' Quarters5 repeats the 0-to-100 bands with pictures 166 to 170. All three sets
                ' share identical default bounds, so only the picture differs between them.
                Case IconSetsEnum.Quarters5
                    Select Case IconRule
                        Case IconSetsRuleEnum.Rule1
                            picIcon.Image = ParentDialog.ImageList.Images(166)
                            nudValue1.Value = 0
                            nudValue2.Value = 20
                        Case IconSetsRuleEnum.Rule2
                            picIcon.Image = ParentDialog.ImageList.Images(167)
                            nudValue1.Value = 20
                            nudValue2.Value = 40
                        Case IconSetsRuleEnum.Rule3
                            picIcon.Image = ParentDialog.ImageList.Images(168)
                            nudValue1.Value = 40
                            nudValue2.Value = 60
                        Case IconSetsRuleEnum.Rule4
                            picIcon.Image = ParentDialog.ImageList.Images(169)
                            nudValue1.Value = 60
                            nudValue2.Value = 80
                        Case IconSetsRuleEnum.Rule5
                            ' Rule5 closes the range at 100, the top of the five bands.
                            picIcon.Image = ParentDialog.ImageList.Images(170)
                            nudValue1.Value = 80
                            nudValue2.Value = 100
                    End Select
            End Select
        End If
    End Sub

#End Region

End Class
