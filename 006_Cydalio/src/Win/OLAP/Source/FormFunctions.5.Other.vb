' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports C1.Win.C1InputPanel

Namespace Win.OLAP.Source
Partial Public Class FormFunctions

' Moved out of FormFunctions.5.vb: SelectedFunction, reached only through CallSelectedFunction, which nothing calls; written for another designer
' of the dialog (ArgumentHeader, ArgumentComboBox, Sort*Option, ValueNumericBox, Member/Level/ExpressionOption) and another parser model (FunctionType, MdxFunction).

    ''' <summary>
    ''' Applies the function picked in ComboBoxFunction. It sets the function type, MDX name and
    ''' caption on mvarParserFunction, shows only the inputs that function uses, resets their
    ''' defaults and operator list, and then rebuilds the expression.
    ''' </summary>
    Private Sub SelectedFunction()
        ' A negative index means no function is selected. The method then leaves the parser
        ' function, the controls and the expression unchanged.
        If ComboBoxFunction.SelectedIndex < 0 Then
            Exit Sub
        End If

        ' The combo index is compared directly with PredefinedMdxFunctions values. The item order
        ' in ComboBoxFunction must therefore match the numbering of that enumeration, or the wrong
        ' function is applied.
        Select Case ComboBoxFunction.SelectedIndex
            ' Each case sets the type, MDX name and caption on mvarParserFunction, shows or hides
            ' the argument, condition, sort and value inputs, and gives ValueNumericBox that
            ' function's default. BottomCount shows the argument and value boxes and starts the
            ' count at 10000.
            Case PredefinedMdxFunctions.BottomCount
                mvarParserFunction.FunctionType = PredefinedMdxFunctions.BottomCount
                mvarParserFunction.MdxFunction = "BottomCount"
                mvarParserFunction.Caption = "BottomCount"

                ArgumentHeader.Visibility = Visibility.Visible
                ArgumentComboBox.Visibility = Visibility.Visible
                cmbCondition.Visibility = Visibility.Collapsed
                SortDescendingOption.Visibility = Visibility.Hidden
                SortAscendingOption.Visibility = Visibility.Hidden
                SortHeader.Visibility = Visibility.Hidden
                ValueNumericBox.Visibility = Visibility.Visible
                ValueNumericBox.Value = 10000D

            ' Head takes only a count, so the argument inputs are hidden and the value starts at
            ' 100.
            Case PredefinedMdxFunctions.Head
                mvarParserFunction.FunctionType = PredefinedMdxFunctions.Head
                mvarParserFunction.MdxFunction = "Head"
                mvarParserFunction.Caption = "Head"

                ArgumentHeader.Visibility = Visibility.Hidden
                ArgumentComboBox.Visibility = Visibility.Hidden
                cmbCondition.Visibility = Visibility.Collapsed
                SortDescendingOption.Visibility = Visibility.Hidden
                SortAscendingOption.Visibility = Visibility.Hidden
                SortHeader.Visibility = Visibility.Hidden
                ValueNumericBox.Visibility = Visibility.Visible
                ValueNumericBox.Value = 100D

            ' TopCount has the same layout as BottomCount but starts at 100 rather than 10000.
            Case PredefinedMdxFunctions.TopCount
                mvarParserFunction.FunctionType = PredefinedMdxFunctions.TopCount
                mvarParserFunction.MdxFunction = "TopCount"
                mvarParserFunction.Caption = "TopCount"

                ArgumentHeader.Visibility = Visibility.Visible
                ArgumentComboBox.Visibility = Visibility.Visible
                cmbCondition.Visibility = Visibility.Collapsed
                SortDescendingOption.Visibility = Visibility.Hidden
                SortAscendingOption.Visibility = Visibility.Hidden
                SortHeader.Visibility = Visibility.Hidden
                ValueNumericBox.Visibility = Visibility.Visible
                ValueNumericBox.Value = 100D

            ' Order uses the argument and the sort direction inputs instead of a value.
            ' ValueNumericBox is hidden but is still reset to 100.
            Case PredefinedMdxFunctions.Order
                mvarParserFunction.FunctionType = PredefinedMdxFunctions.Order
                mvarParserFunction.MdxFunction = "Order"
                mvarParserFunction.Caption = "Order"

                ArgumentHeader.Visibility = Visibility.Visible
                ArgumentComboBox.Visibility = Visibility.Visible
                cmbCondition.Visibility = Visibility.Collapsed
                SortDescendingOption.Visibility = Visibility.Visible
                SortAscendingOption.Visibility = Visibility.Visible
                SortHeader.Visibility = Visibility.Visible
                ValueNumericBox.Visibility = Visibility.Hidden
                ValueNumericBox.Value = 100D

            ' Tail mirrors Head: a count only, starting at 100.
            Case PredefinedMdxFunctions.Tail
                mvarParserFunction.FunctionType = PredefinedMdxFunctions.Tail
                mvarParserFunction.MdxFunction = "Tail"
                mvarParserFunction.Caption = "Tail"

                ArgumentHeader.Visibility = Visibility.Hidden
                ArgumentComboBox.Visibility = Visibility.Hidden
                cmbCondition.Visibility = Visibility.Collapsed
                SortDescendingOption.Visibility = Visibility.Hidden
                SortAscendingOption.Visibility = Visibility.Hidden
                SortHeader.Visibility = Visibility.Hidden
                ValueNumericBox.Visibility = Visibility.Visible
                ValueNumericBox.Value = 100D

            ' TopPercent starts at 10, and BottomPercent below starts at 5. Both show the argument
            ' and value boxes with the sort inputs hidden.
            Case PredefinedMdxFunctions.TopPercent
                mvarParserFunction.FunctionType = PredefinedMdxFunctions.TopPercent
                mvarParserFunction.MdxFunction = "TopPercent"
                mvarParserFunction.Caption = "TopPercent"

                ArgumentHeader.Visibility = Visibility.Visible
                ArgumentComboBox.Visibility = Visibility.Visible
                cmbCondition.Visibility = Visibility.Collapsed
                SortDescendingOption.Visibility = Visibility.Hidden
                SortAscendingOption.Visibility = Visibility.Hidden
                SortHeader.Visibility = Visibility.Hidden
                ValueNumericBox.Visibility = Visibility.Visible
                ValueNumericBox.Value = 10D

            Case PredefinedMdxFunctions.BottomPercent
                mvarParserFunction.FunctionType = PredefinedMdxFunctions.BottomPercent
                mvarParserFunction.MdxFunction = "BottomPercent"
                mvarParserFunction.Caption = "BottomPercent"

                ArgumentHeader.Visibility = Visibility.Visible
                ArgumentComboBox.Visibility = Visibility.Visible
                cmbCondition.Visibility = Visibility.Collapsed
                SortDescendingOption.Visibility = Visibility.Hidden
                SortAscendingOption.Visibility = Visibility.Hidden
                SortHeader.Visibility = Visibility.Hidden
                ValueNumericBox.Visibility = Visibility.Visible
                ValueNumericBox.Value = 5D

            ' Hierarchize takes no input, so every optional input is hidden and the value is reset
            ' to 0.
            Case PredefinedMdxFunctions.Hierarchize
                mvarParserFunction.FunctionType = PredefinedMdxFunctions.Hierarchize
                mvarParserFunction.MdxFunction = "Hierarchize"
                mvarParserFunction.Caption = "Hierarchize"

                ArgumentHeader.Visibility = Visibility.Hidden
                ArgumentComboBox.Visibility = Visibility.Hidden
                cmbCondition.Visibility = Visibility.Collapsed
                SortDescendingOption.Visibility = Visibility.Hidden
                SortAscendingOption.Visibility = Visibility.Hidden
                SortHeader.Visibility = Visibility.Hidden
                ValueNumericBox.Visibility = Visibility.Hidden
                ValueNumericBox.Value = 0D

            ' BottomSum starts at 10000 and TopSum below starts at 100, with the same layout as
            ' the count functions.
            Case PredefinedMdxFunctions.BottomSum
                mvarParserFunction.FunctionType = PredefinedMdxFunctions.BottomSum
                mvarParserFunction.MdxFunction = "BottomSum"
                mvarParserFunction.Caption = "BottomSum"

                ArgumentHeader.Visibility = Visibility.Visible
                ArgumentComboBox.Visibility = Visibility.Visible
                cmbCondition.Visibility = Visibility.Collapsed
                SortDescendingOption.Visibility = Visibility.Hidden
                SortAscendingOption.Visibility = Visibility.Hidden
                SortHeader.Visibility = Visibility.Hidden
                ValueNumericBox.Visibility = Visibility.Visible
                ValueNumericBox.Value = 10000D

            Case PredefinedMdxFunctions.TopSum
                mvarParserFunction.FunctionType = PredefinedMdxFunctions.TopSum
                mvarParserFunction.MdxFunction = "TopSum"
                mvarParserFunction.Caption = "TopSum"

                ArgumentHeader.Visibility = Visibility.Visible
                ArgumentComboBox.Visibility = Visibility.Visible
                cmbCondition.Visibility = Visibility.Collapsed
                SortDescendingOption.Visibility = Visibility.Hidden
                SortAscendingOption.Visibility = Visibility.Hidden
                SortHeader.Visibility = Visibility.Hidden
                ValueNumericBox.Visibility = Visibility.Visible
                ValueNumericBox.Value = 100D

            ' OrderByABC writes the MDX name Order, just as the Order case does, but hides the
            ' argument inputs. Only FunctionType and Caption tell the two apart.
            Case PredefinedMdxFunctions.OrderByABC
                mvarParserFunction.FunctionType = PredefinedMdxFunctions.OrderByABC
                mvarParserFunction.MdxFunction = "Order"
                mvarParserFunction.Caption = "OrderByABC"

                ArgumentHeader.Visibility = Visibility.Hidden
                ArgumentComboBox.Visibility = Visibility.Hidden
                cmbCondition.Visibility = Visibility.Collapsed
                SortDescendingOption.Visibility = Visibility.Visible
                SortAscendingOption.Visibility = Visibility.Visible
                SortHeader.Visibility = Visibility.Visible
                ValueNumericBox.Visibility = Visibility.Hidden
                ValueNumericBox.Value = 0D

            ' NonEmpty shows the argument inputs but no value box, and resets the value to 0.
            Case PredefinedMdxFunctions.NonEmpty
                mvarParserFunction.FunctionType = PredefinedMdxFunctions.NonEmpty
                mvarParserFunction.MdxFunction = "NonEmpty"
                mvarParserFunction.Caption = "NonEmpty"

                ArgumentHeader.Visibility = Visibility.Visible
                ArgumentComboBox.Visibility = Visibility.Visible
                cmbCondition.Visibility = Visibility.Collapsed
                SortDescendingOption.Visibility = Visibility.Hidden
                SortAscendingOption.Visibility = Visibility.Hidden
                SortHeader.Visibility = Visibility.Hidden
                ValueNumericBox.Visibility = Visibility.Hidden
                ValueNumericBox.Value = 0D

            ' Filter is the only case that shows the argument, the condition list and the value
            ' box together.
            Case PredefinedMdxFunctions.Filter
                mvarParserFunction.FunctionType = PredefinedMdxFunctions.Filter
                mvarParserFunction.MdxFunction = "Filter"
                mvarParserFunction.Caption = "Filter"

                ArgumentHeader.Visibility = Visibility.Visible
                ArgumentComboBox.Visibility = Visibility.Visible
                cmbCondition.Visibility = Visibility.Visible
                SortDescendingOption.Visibility = Visibility.Hidden
                SortAscendingOption.Visibility = Visibility.Hidden
                SortHeader.Visibility = Visibility.Hidden
                ValueNumericBox.Visibility = Visibility.Visible
                ValueNumericBox.Value = 0D

            ' Remove also writes the MDX name Filter, so only its FunctionType and Caption set it
            ' apart from Filter. It shows the argument header and condition list but hides the
            ' argument combo and the value box.
            Case PredefinedMdxFunctions.Remove
                mvarParserFunction.FunctionType = PredefinedMdxFunctions.Remove
                mvarParserFunction.MdxFunction = "Filter"
                mvarParserFunction.Caption = "Remove"

                ArgumentHeader.Visibility = Visibility.Visible
                ArgumentComboBox.Visibility = Visibility.Hidden
                cmbCondition.Visibility = Visibility.Visible
                SortDescendingOption.Visibility = Visibility.Hidden
                SortAscendingOption.Visibility = Visibility.Hidden
                SortHeader.Visibility = Visibility.Hidden
                ValueNumericBox.Visibility = Visibility.Hidden
                ValueNumericBox.Value = 0D

        End Select

        ' The condition list is rebuilt on each call, and clearing it first stops earlier lists
        ' from piling up. Remove gets seven entries, the first six with empty text and the seventh
        ' NOT. Every other function gets the eight comparison entries.
        If ComboBoxFunction.SelectedIndex = PredefinedMdxFunctions.Remove Then
            mvarParserFunction.FunctionType = PredefinedMdxFunctions.Remove
            cmbCondition.Items.Clear()
            cmbCondition.Items.Add(New C1.Win.C1InputPanel.InputOption(""))
            cmbCondition.Items.Add(New C1.Win.C1InputPanel.InputOption(""))
            cmbCondition.Items.Add(New C1.Win.C1InputPanel.InputOption(""))
            cmbCondition.Items.Add(New C1.Win.C1InputPanel.InputOption(""))
            cmbCondition.Items.Add(New C1.Win.C1InputPanel.InputOption(""))
            cmbCondition.Items.Add(New C1.Win.C1InputPanel.InputOption(""))
            cmbCondition.Items.Add(New C1.Win.C1InputPanel.InputOption("NOT"))
        Else
            cmbCondition.Items.Clear()
            cmbCondition.Items.Add(New C1.Win.C1InputPanel.InputOption("Less than"))
            cmbCondition.Items.Add(New C1.Win.C1InputPanel.InputOption("Less or Equal to"))
            cmbCondition.Items.Add(New C1.Win.C1InputPanel.InputOption("Equal to"))
            cmbCondition.Items.Add(New C1.Win.C1InputPanel.InputOption("Equal or More than"))
            cmbCondition.Items.Add(New C1.Win.C1InputPanel.InputOption("More than"))
            cmbCondition.Items.Add(New C1.Win.C1InputPanel.InputOption("Different than"))
            cmbCondition.Items.Add(New C1.Win.C1InputPanel.InputOption("Between"))
            cmbCondition.Items.Add(New C1.Win.C1InputPanel.InputOption("Outside"))
        End If

        ' The starting selection depends on the list just built: index 6 is the NOT entry for
        ' Remove, and index 0 is Less than otherwise.
        If ComboBoxFunction.SelectedIndex = PredefinedMdxFunctions.Remove Then
            cmbCondition.SelectedIndex = 6
        Else
            cmbCondition.SelectedIndex = 0
        End If

        ' GBValues starts disabled, and only the cases below that set it to True enable it.
        ' Hierarchize, OrderByABC and Remove match no case here. They keep it disabled and leave
        ' the Expression, Level and Member options as an earlier call set them.
        GBValues.Enabled = False

        Select Case ComboBoxFunction.SelectedIndex
            ' For the count, percent and sum functions, the value group is enabled. The Expression
            ' and Member options are shown but disabled, and the Level option is hidden.
            Case PredefinedMdxFunctions.TopCount, PredefinedMdxFunctions.TopPercent, PredefinedMdxFunctions.TopSum, PredefinedMdxFunctions.BottomCount, PredefinedMdxFunctions.BottomPercent, PredefinedMdxFunctions.BottomSum
                ExpressionOption.Enabled = False
                ExpressionOption.Visibility = Visibility.Visible
                GBValues.Enabled = True
                LevelOption.Enabled = True
                LevelOption.Visibility = Visibility.Hidden
                MemberOption.Enabled = False
                MemberOption.Visibility = Visibility.Visible

            ' Head and Tail keep the value group disabled and hide the Expression and Level
            ' options. The Member option stays shown and disabled.
            Case PredefinedMdxFunctions.Head, PredefinedMdxFunctions.Tail
                ExpressionOption.Enabled = True
                ExpressionOption.Visibility = Visibility.Hidden
                GBValues.Enabled = False
                LevelOption.Enabled = True
                LevelOption.Visibility = Visibility.Hidden
                MemberOption.Enabled = False
                MemberOption.Visibility = Visibility.Visible

            ' For Order, the Expression and Level options are shown and disabled, and the Member
            ' option is hidden.
            Case PredefinedMdxFunctions.Order
                ExpressionOption.Enabled = False
                ExpressionOption.Visibility = Visibility.Visible
                GBValues.Enabled = True
                LevelOption.Enabled = False
                LevelOption.Visibility = Visibility.Visible
                MemberOption.Enabled = False
                MemberOption.Visibility = Visibility.Hidden

            ' Filter shows all three options disabled and enables the value group.
            Case PredefinedMdxFunctions.Filter
                ExpressionOption.Enabled = False
                ExpressionOption.Visibility = Visibility.Visible
                GBValues.Enabled = True
                LevelOption.Enabled = False
                LevelOption.Visibility = Visibility.Visible
                MemberOption.Enabled = False
                MemberOption.Visibility = Visibility.Visible

                ' Indexes 6 and 7 of the eight-entry list are Between and Outside, the two
                ' conditions that take a second value. The index was set to 0 above, so on this
                ' path the second box ends up hidden.
                If cmbCondition.SelectedIndex >= 0 Then
                    If cmbCondition.SelectedIndex >= 6 Then
                        SecondValueNumericBox.Visibility = Visibility.Visible
                    Else
                        SecondValueNumericBox.Visibility = Visibility.Hidden
                    End If
                End If

            ' NonEmpty enables the value group with only the Expression option shown, disabled.
            Case PredefinedMdxFunctions.NonEmpty
                ExpressionOption.Enabled = False
                ExpressionOption.Visibility = Visibility.Visible
                GBValues.Enabled = True
                LevelOption.Enabled = True
                LevelOption.Visibility = Visibility.Hidden
                MemberOption.Enabled = False
                MemberOption.Visibility = Visibility.Hidden

        End Select

        ' This call comes after every control and parser setting above, so the rebuilt expression
        ' follows the newly selected function.
        BuildExpression()
    End Sub

End Class
End Namespace
