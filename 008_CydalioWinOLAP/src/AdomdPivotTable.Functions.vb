' Chooses the icon-set icon for one pivot cell and records which formatting rule produced it.
' SetDataBarIcon reads the cell's icon set definition and walks its rules in list order. For each
' rule whose operator pair and bounds contain the cell's number, it calls the class's SetCellIcon
' with an image from ImageList16, then stores that rule in the cell's FormattingRule. Percentage
' icon sets test Percent rules against the cell's Percentage; other icon sets test them against
' Value, with bounds scaled by the icon set's MaxValue, while Number rules always use Value
' unscaled. The axis argument only decides the order of the two indexes handed to SetCellIcon, and
' an axis other than None or Rows marks nothing.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer.Data
Imports Cydalio.Common
Imports System.Windows.Forms


Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Marks one cell with the icon of every rule in its icon set that the cell's value satisfies,
    ''' testing the rules in list order. Testing does not stop at the first match. FormattingRule
    ''' therefore ends up holding the last matching rule. A cell that matches no rule keeps the
    ''' FormattingRule it already had.
    ''' </summary>
    Private Sub SetDataBarIcon(ByVal MyCell As IconSetCell, Optional ByVal MyPivotAxisIndex As PivotAxisIndex = PivotAxisIndex.None)

        ' Filled only on the no-axis path for icon sets that are not percentage-based; on every
        ' other path it keeps its default of 0 and is never read.
        Dim MaxValue As Double
        ' Used only on the Rows path for icon sets that are not percentage-based. It is loaded
        ' from the same IconSet.MaxValue as MaxValue, so both paths scale Percent bounds by the
        ' same number.
        Dim MaxAxisValue As Double

        ' A missing cell or icon set marks nothing.
        If MyCell Is Nothing Then Exit Sub
        ' The exits run in this order because each later test dereferences what the earlier one
        ' proved present: reading MyCell.IconSet.Index would fail on a missing icon set.
        If MyCell.IconSet Is Nothing Then Exit Sub
        ' An index of zero or below, on the cell or on its icon set, marks nothing and leaves
        ' FormattingRule unchanged.
        If MyCell.Index <= 0 Then Exit Sub
        ' After these two exits, every SetCellIcon call below receives two indexes of at least 1,
        ' in whichever order the axis branch puts them.
        If MyCell.IconSet.Index <= 0 Then Exit Sub

        ' The parameter is Optional with a default of None, so a caller that omits it lands here.
        ' Only None and Rows have branches; any other axis value skips both, and the method
        ' returns with no icon set and FormattingRule untouched.
        If MyPivotAxisIndex = PivotAxisIndex.None Then
            'Seulement s'il n'y a pas de spécification d'axe

            If MyCell.IconSet.IsPercentage Then

                ' In percentage mode, a Percent rule tests PercentValue against the rule's bounds
                ' divided by 100. Bounds of 25 and 50 match a PercentValue between 0.25 and 0.50,
                ' so PercentValue must be a fraction, not a whole percentage. Number rules still
                ' test the raw Value.
                For Each objIconSetRule As IconSetFormattingRule In MyCell.IconSet.Definition.Rules

                    ' Only four operator pairs are handled: GreaterThan or GreaterThanOrEqualTo,
                    ' combined with LessThan or LessThanOrEqualTo. A rule with any other operator
                    ' pair matches nothing. The OrEqualTo operators decide which rule owns a value
                    ' lying exactly on a bound. If one rule covers 0 up to below 50 and the next
                    ' covers 50 or more up to 100, a value of 50 goes only to the second rule.
                    If objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThan AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                        ' A rule whose Type is neither Percent nor Number matches nothing.
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            ' Strict on both ends: Value1 20 and Value2 60 give bounds of 0.2 and
                            ' 0.6, so a Percentage of 0.35 matches while 0.2 and 0.6 do not.
                            If MyCell.Percentage > objIconSetRule.Value1 * 0.01 AndAlso MyCell.Percentage < objIconSetRule.Value2 * 0.01 Then
                                ' GetIconIndex depends on the icon set's IconStyle, so the same
                                ' rule can pick a different image when the style changes. The
                                ' result is used as a position in IconImageList.Images and must
                                ' fall inside that list.
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                ' Set only on a match; any later matching rule in the list
                                ' overwrites it.
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            ' No 0.01 factor here: Value1 10 and Value2 100 are compared to Value
                            ' as given, so a Value of 50 matches and neither 10 nor 100 does.
                            If MyCell.Value > objIconSetRule.Value1 AndAlso MyCell.Value < objIconSetRule.Value2 Then
                                ' The image is picked the same way on every match. GetIconIndex
                                ' returns the index that belongs to the set's IconStyle, CInt
                                ' turns it into an Integer, rounding any fraction, and that
                                ' Integer selects the entry in ImageList16.
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                ' SetCellIcon always runs just before this assignment, so when the
                                ' loop ends, the last icon set and the rule kept here come from
                                ' the same rule.
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    ElseIf objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThan AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThanOrEqualTo Then
                        ' Lower bound open, upper bound closed: with Value1 0 and Value2 30, a
                        ' Percentage of 0 is rejected, while 0.1 is accepted, as is a Percentage
                        ' equal to the computed upper bound.
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            If MyCell.Percentage > objIconSetRule.Value1 * 0.01 AndAlso MyCell.Percentage <= objIconSetRule.Value2 * 0.01 Then
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            ' Number form of the same pair: Value1 10 and Value2 20 reject a Value
                            ' of 10 and accept 20.
                            If MyCell.Value > objIconSetRule.Value1 AndAlso MyCell.Value <= objIconSetRule.Value2 Then
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    ElseIf objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThanOrEqualTo AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                        ' Lower bound closed, upper bound open: Value1 0 and Value2 50 accept a
                        ' Percentage of 0 and reject one equal to the computed upper bound.
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            If MyCell.Percentage >= objIconSetRule.Value1 * 0.01 AndAlso MyCell.Percentage < objIconSetRule.Value2 * 0.01 Then
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            ' Value1 10 and Value2 20 accept a Value of 10 and reject 20.
                            If MyCell.Value >= objIconSetRule.Value1 AndAlso MyCell.Value < objIconSetRule.Value2 Then
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    ElseIf objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThanOrEqualTo AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThanOrEqualTo Then
                        ' Both ends closed. If a neighbouring rule also closes the shared bound, a
                        ' value on that bound matches both rules. Because every match is applied
                        ' in list order, the later rule supplies the final icon and
                        ' FormattingRule.
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            If MyCell.Percentage >= objIconSetRule.Value1 * 0.01 AndAlso MyCell.Percentage <= objIconSetRule.Value2 * 0.01 Then
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            ' Equal bounds make a rule that matches one value only: Value1 and
                            ' Value2 both 5 match a Value of exactly 5 and nothing else.
                            If MyCell.Value >= objIconSetRule.Value1 AndAlso MyCell.Value <= objIconSetRule.Value2 Then
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    End If

                Next

            Else

                ' This is read once, before the loop. Percent rules below scale their bounds by
                ' it: Value1 of 20 and Value2 of 60 with a MaxValue of 500 give bounds of 100 and
                ' 300. When MaxValue is 0, both bounds become 0. Then only a GreaterThanOrEqualTo
                ' with LessThanOrEqualTo rule can match, and only for a Value of exactly 0.
                MaxValue = MyCell.IconSet.MaxValue

                ' Same four operator pairs and the same list-order overwriting as the percentage
                ' loop; here a Percent rule compares Value, not Percentage, against its bounds.
                For Each objIconSetRule As IconSetFormattingRule In MyCell.IconSet.Definition.Rules

                    If objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThan AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            ' Value1 0, Value2 25 and a MaxValue of 400 give bounds of 0 and 100,
                            ' so a Value of 50 matches and a Value of 0 or 100 does not.
                            If MyCell.Value > objIconSetRule.Value1 * MaxValue * 0.01 AndAlso MyCell.Value < objIconSetRule.Value2 * MaxValue * 0.01 Then
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            ' Number rules ignore MaxValue and compare the raw Value, just as in
                            ' percentage mode.
                            If MyCell.Value > objIconSetRule.Value1 AndAlso MyCell.Value < objIconSetRule.Value2 Then
                                ' Nothing here depends on MaxValue, so a Number rule can match
                                ' even when MaxValue is 0.
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    ElseIf objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThan AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThanOrEqualTo Then
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            ' The open lower bound means a Value1 of 0 gives a lower bound of 0
                            ' for any MaxValue. A Value of 0 therefore never matches this rule,
                            ' while a Value equal to the scaled upper bound does.
                            If MyCell.Value > objIconSetRule.Value1 * MaxValue * 0.01 AndAlso MyCell.Value <= objIconSetRule.Value2 * MaxValue * 0.01 Then
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            If MyCell.Value > objIconSetRule.Value1 AndAlso MyCell.Value <= objIconSetRule.Value2 Then
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    ElseIf objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThanOrEqualTo AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            ' A negative MaxValue turns the bounds around: Value1 20, Value2 60
                            ' and MaxValue -100 give -20 and -60. No Value is both at least -20
                            ' and below -60, so the rule never matches.
                            If MyCell.Value >= objIconSetRule.Value1 * MaxValue * 0.01 AndAlso MyCell.Value < objIconSetRule.Value2 * MaxValue * 0.01 Then
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            If MyCell.Value >= objIconSetRule.Value1 AndAlso MyCell.Value < objIconSetRule.Value2 Then
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    ElseIf objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThanOrEqualTo AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThanOrEqualTo Then
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            ' Value1 0, Value2 100 and a MaxValue of 500 cover every Value from 0
                            ' to 500, both ends included.
                            If MyCell.Value >= objIconSetRule.Value1 * MaxValue * 0.01 AndAlso MyCell.Value <= objIconSetRule.Value2 * MaxValue * 0.01 Then
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            ' Like every Number test, this ignores IsPercentage and MaxValue
                            ' entirely, so the same rule gives the same answer in both loops.
                            If MyCell.Value >= objIconSetRule.Value1 AndAlso MyCell.Value <= objIconSetRule.Value2 Then
                                SetCellIcon(MyCell.Index, MyCell.IconSet.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    End If

                Next

            End If

        ElseIf MyPivotAxisIndex = PivotAxisIndex.Rows Then

            ' Same tests as the branch with no axis given; only the order of the two indexes
            ' passed to SetCellIcon differs.
            If MyCell.IconSet.IsPercentage Then

                ' When Rules is empty, this loop, like every loop in this method, runs no
                ' iteration: the cell gets no icon and keeps its previous FormattingRule.
                For Each objIconSetRule As IconSetFormattingRule In MyCell.IconSet.Definition.Rules

                    If objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThan AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            If MyCell.Percentage > objIconSetRule.Value1 * 0.01 AndAlso MyCell.Percentage < objIconSetRule.Value2 * 0.01 Then
                                ' The icon set index is passed first and the cell index second.
                                ' This is the reverse of the order used when no axis is given.
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                ' The rule stored does not depend on the axis: the same cell and
                                ' rules leave the same FormattingRule here as with no axis.
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            If MyCell.Value > objIconSetRule.Value1 AndAlso MyCell.Value < objIconSetRule.Value2 Then
                                ' The swapped index order holds on every SetCellIcon call in this
                                ' branch, for Number rules as well as Percent rules.
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    ElseIf objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThan AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThanOrEqualTo Then
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            ' Percentage is compared as a fraction, so Value1 40 and Value2 80
                            ' give bounds of 0.4 and 0.8. A Percentage of 0.6 matches, but the
                            ' same share given as 60 falls outside.
                            If MyCell.Percentage > objIconSetRule.Value1 * 0.01 AndAlso MyCell.Percentage <= objIconSetRule.Value2 * 0.01 Then
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            If MyCell.Value > objIconSetRule.Value1 AndAlso MyCell.Value <= objIconSetRule.Value2 Then
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    ElseIf objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThanOrEqualTo AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            If MyCell.Percentage >= objIconSetRule.Value1 * 0.01 AndAlso MyCell.Percentage < objIconSetRule.Value2 * 0.01 Then
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            If MyCell.Value >= objIconSetRule.Value1 AndAlso MyCell.Value < objIconSetRule.Value2 Then
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    ElseIf objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThanOrEqualTo AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThanOrEqualTo Then
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            ' Both bounds closed: Value1 0 and Value2 100 accept every Percentage
                            ' from 0 to 1.
                            If MyCell.Percentage >= objIconSetRule.Value1 * 0.01 AndAlso MyCell.Percentage <= objIconSetRule.Value2 * 0.01 Then
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            If MyCell.Value >= objIconSetRule.Value1 AndAlso MyCell.Value <= objIconSetRule.Value2 Then
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    End If

                Next

            Else

                ' Comes from the same source as MaxValue above, so Percent bounds scale the same
                ' way: 20 percent of 500 is 100.
                MaxAxisValue = MyCell.IconSet.MaxValue

                ' Percent rules below scale by MaxAxisValue: Value1 50, Value2 100 and a
                ' MaxAxisValue of 80 give bounds of 40 and 80.
                For Each objIconSetRule As IconSetFormattingRule In MyCell.IconSet.Definition.Rules

                    If objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThan AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            ' Strict on both ends: with those bounds of 40 and 80, a Value of 60
                            ' matches while 40 and 80 do not.
                            If MyCell.Value > objIconSetRule.Value1 * MaxAxisValue * 0.01 AndAlso MyCell.Value < objIconSetRule.Value2 * MaxAxisValue * 0.01 Then
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            ' Number rules skip MaxAxisValue, so a MaxAxisValue of 0 changes
                            ' nothing for them.
                            If MyCell.Value > objIconSetRule.Value1 AndAlso MyCell.Value < objIconSetRule.Value2 Then
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    ElseIf objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThan AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThanOrEqualTo Then
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            ' Open below, closed above: bounds of 40 and 80 reject a Value of 40
                            ' and accept 80.
                            If MyCell.Value > objIconSetRule.Value1 * MaxAxisValue * 0.01 AndAlso MyCell.Value <= objIconSetRule.Value2 * MaxAxisValue * 0.01 Then
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            If MyCell.Value > objIconSetRule.Value1 AndAlso MyCell.Value <= objIconSetRule.Value2 Then
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    ElseIf objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThanOrEqualTo AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThan Then
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            ' Closed below, open above: bounds of 40 and 80 accept 40 and reject
                            ' 80. A following rule that starts with GreaterThanOrEqualTo at 80
                            ' would take that value instead.
                            If MyCell.Value >= objIconSetRule.Value1 * MaxAxisValue * 0.01 AndAlso MyCell.Value < objIconSetRule.Value2 * MaxAxisValue * 0.01 Then
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            If MyCell.Value >= objIconSetRule.Value1 AndAlso MyCell.Value < objIconSetRule.Value2 Then
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    ElseIf objIconSetRule.Operator1 = IconSetsRuleOperatorEnum.GreaterThanOrEqualTo AndAlso objIconSetRule.Operator2 = IconSetsRuleOperatorEnum.LessThanOrEqualTo Then
                        If objIconSetRule.Type = IconSetsRuleTypeEnum.Percent Then
                            ' Both scaled bounds closed: Value1 0 and Value2 100 with a
                            ' MaxAxisValue of 80 accept every Value from 0 to 80.
                            If MyCell.Value >= objIconSetRule.Value1 * MaxAxisValue * 0.01 AndAlso MyCell.Value <= objIconSetRule.Value2 * MaxAxisValue * 0.01 Then
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        ElseIf objIconSetRule.Type = IconSetsRuleTypeEnum.Number Then
                            ' Number bounds may be negative: Value1 -10 and Value2 10 accept every
                            ' Value from -10 to 10 inclusive.
                            If MyCell.Value >= objIconSetRule.Value1 AndAlso MyCell.Value <= objIconSetRule.Value2 Then
                                ' Once the last matching rule has run these two statements, the
                                ' loop ends and the method returns; no later step clears the icon
                                ' or the stored rule.
                                SetCellIcon(MyCell.IconSet.Index, MyCell.Index, ImageList16.Images(CInt(objIconSetRule.GetIconIndex(MyCell.IconSet.Definition.IconStyle))))
                                MyCell.FormattingRule = objIconSetRule
                            End If
                        End If
                    End If

                Next

            End If

        End If

    End Sub


End Class
