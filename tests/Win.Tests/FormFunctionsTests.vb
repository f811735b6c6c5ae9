' Drives FormFunctions, the MDX function dialog. A function is picked by name in the constructor
' or in the function combo, its inputs are filled, and OK builds a ParserFunction whose
' GetFunctionMdx text is checked. A ParserFunction can be passed back in to reopen the dialog with
' its controls set. Item and ClickOk look up controls by name in the dialog's single input panel
' and status bar.
Imports C1.Win.C1InputPanel
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP.Source
Imports Xunit

''' <summary>
''' The MDX function dialog under Xvfb: OK writes the function its controls describe into the parser
''' model GetFunctionMdx reads, and a parsed function opens with its controls set.
''' </summary>
Public Class FormFunctionsTests

    Private Shared Function Item(MyDialog As FormFunctions, MyName As String) As InputComponent
        Dim MyPanel As C1InputPanel = MyDialog.Controls.OfType(Of C1InputPanel)().Single()
        Return MyPanel.Items.Single(Function(i) i.Name = MyName)
    End Function

    Private Shared Sub ClickOk(MyDialog As FormFunctions)
        Dim MyBar = MyDialog.Controls.OfType(Of C1.Win.C1Ribbon.C1StatusBar)().Single()
        MyBar.RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
    End Sub

    <Fact>
    Public Sub OkWritesAFilterBetweenTwoValuesOnTheMeasure()
        Using MyDialog As New FormFunctions(Nothing, ColorSchemaEnum.Blue, Nothing, "Filter", "", "")
            MyDialog.Show()
            Item(MyDialog, "TextBoxMeasure").Text = "Sales"
            ' Condition index 6 is the one that yields the between operator and shows the second
            ' value box.
            CType(Item(MyDialog, "cmbCondition"), InputComboBox).SelectedIndex = 6
            CType(Item(MyDialog, "txtValue"), InputNumericBox).Value = 10D
            CType(Item(MyDialog, "txtValue2"), InputNumericBox).Value = 20D
            Assert.Equal(Visibility.Visible, Item(MyDialog, "txtValue2").Visibility)

            ClickOk(MyDialog)

            Assert.True(MyDialog.DialogOk)
            Dim MyFunction As ParserFunction = MyDialog.ParserFunction
            Assert.Equal("Filter", MyFunction.FunctionName)
            Assert.Equal(PredefinedMdxFunctions.Filter, MyFunction.Type)
            Assert.Equal(CVFunctionOperator.OperatorBetween, MyFunction.FunctionParameters(0).Operator)
            ' GetFunctionMdx takes the set expression as its argument, here X, separates the
            ' pieces of its output with '|', and turns between into a >= and a <= comparison
            ' joined by AND.
            Assert.Equal("Filter|(|X, |(|[Measures].[Sales] >= 10|)| AND |(|[Measures].[Sales] <= 20|)|)|", MyFunction.GetFunctionMdx("X"))
        End Using
    End Sub

    <Fact>
    Public Sub APickedFunctionShowsOnlyTheInputsItTakes()
        Using MyDialog As New FormFunctions(Nothing, ColorSchemaEnum.Blue, Nothing, "TopCount", "", "")
            MyDialog.Show()
            Dim MyFunctions As InputComboBox = CType(Item(MyDialog, "ComboBoxFunction"), InputComboBox)
            Assert.Equal(Visibility.Visible, Item(MyDialog, "txtValue").Visibility)
            Assert.Equal(Visibility.Collapsed, Item(MyDialog, "checkAscending").Visibility)

            ' Picking Order by its text swaps the visible inputs: the value and condition boxes
            ' collapse and the ascending option shows.
            MyFunctions.SelectedIndex = MyFunctions.Items.IndexOf(MyFunctions.Items.Single(Function(o) o.Text = "Order"))

            Assert.Equal(Visibility.Collapsed, Item(MyDialog, "txtValue").Visibility)
            Assert.Equal(Visibility.Visible, Item(MyDialog, "checkAscending").Visibility)
            Assert.Equal(Visibility.Collapsed, Item(MyDialog, "cmbCondition").Visibility)
        End Using
    End Sub

    <Fact>
    Public Sub AnOrderWrittenByOkOpensAgainWithItsFunctionAndDirection()
        Dim MyFunction As ParserFunction
        Using MyDialog As New FormFunctions(Nothing, ColorSchemaEnum.Blue, Nothing, "Order", "", "")
            MyDialog.Show()
            Item(MyDialog, "TextBoxMeasure").Text = "Sales"
            CType(Item(MyDialog, "checkAscending"), InputRadioButton).Checked = True
            ' Ascending with the hierarchy box cleared gives the BASC direction in the MDX checked
            ' below.
            CType(Item(MyDialog, "checkHierarchy"), InputCheckBox).Checked = False
            ClickOk(MyDialog)
            MyFunction = MyDialog.ParserFunction
        End Using
        ' MyFunction outlives the first dialog, so the second dialog can reopen it.
        Assert.Equal("Order|(|X, |[Measures].[Sales]|, BASC|)|", MyFunction.GetFunctionMdx("X"))

        ' This constructor overload takes the parsed function instead of a function name.
        Using MyDialog As New FormFunctions(Nothing, MyFunction, ColorSchemaEnum.Blue)
            MyDialog.Show()
            Assert.Equal("Order", CType(Item(MyDialog, "ComboBoxFunction"), InputComboBox).SelectedItem.Text)
            Assert.True(CType(Item(MyDialog, "checkAscending"), InputRadioButton).Checked)
            Assert.False(CType(Item(MyDialog, "checkHierarchy"), InputCheckBox).Checked)
            Assert.Equal(Visibility.Visible, Item(MyDialog, "checkAscending").Visibility)
        End Using
    End Sub

End Class
