' Exercises per-measure highlight rules on a five-row product quantity query. Rules are added
' either through the pivot menu that the table's non-public PrepareExceptionsMenus fills for a
' clicked cell, or directly on PivotMeasure.PivotExceptions followed by a rerun. Both helpers read
' only the first data column from Rows.Fixed down and sort greatest first, so arrays compare
' regardless of row order. A cell counts as highlighted when its style's name equals the rule's
' MinName.
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' A measure's conditional-format exceptions (PivotMeasure.PivotExceptions) over the sample cube's
''' product quantities: the pivot menu's exception items add one for the clicked cell's value and
''' highlight the cells that meet it, and a measure's exceptions highlight their cells again each
''' time the table shows its result.
''' </summary>
Public Class ExceptionTests

    ''' <summary>
    ''' One measure on columns makes Cols.Fixed the only data column, which both helpers rely on.
    ''' </summary>
    Private Const ProductQuantities As String = "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]"

    ''' <summary>The values of the data cells drawn with the exception's highlight, greatest first.</summary>
    Private Shared Function Highlighted(ByVal MyTable As PivotTable, ByVal MyException As PivotException) As Double()
        Dim MyValues As New List(Of Double)
        For MyRow As Integer = MyTable.Rows.Fixed To MyTable.Rows.Count - 1
            ' The style is checked for Nothing before its name is compared, so cells with no style
            ' of their own are simply skipped.
            Dim MyStyle As C1.Win.C1FlexGrid.CellStyle = MyTable.GetCellStyle(MyRow, MyTable.Cols.Fixed)
            If MyStyle IsNot Nothing AndAlso MyStyle.Name = MyException.MinName Then MyValues.Add(CDbl(MyTable.GetCellValue(MyRow, MyTable.Cols.Fixed)))
        Next
        Return MyValues.OrderByDescending(Function(v) v).ToArray()
    End Function

    Private Shared Function Values(ByVal MyTable As PivotTable) As Double()
        ' Rows.Count minus Rows.Fixed is the number of data rows, and sorting greatest first puts
        ' the largest quantity at index 0.
        Return Enumerable.Range(MyTable.Rows.Fixed, MyTable.Rows.Count - MyTable.Rows.Fixed).Select(Function(r) CDbl(MyTable.GetCellValue(r, MyTable.Cols.Fixed))).OrderByDescending(Function(v) v).ToArray()
    End Function

    <Fact>
    Public Sub TheMenusAtLeastItemHighlightsTheCellsFromTheClickedValueUp()
        Using MySample As New SamplePivotTable(ProductQuantities)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyMeasure As PivotMeasure = MyTable.PivotMeasures.Single()
            ' The third data row; the menu is built for this cell, so its value becomes the rule's
            ' threshold.
            Dim MyRow As Integer = MyTable.Rows.Fixed + 2
            Dim MyValue As Double = CDbl(MyTable.GetCellValue(MyRow, MyTable.Cols.Fixed))
            Dim MyMenu As New ToolStripMenuItem("Exceptions")
            ' PrepareExceptionsMenus is not public, so it is reached by reflection. It fills
            ' MyMenu's drop-down items for the given cell, and this test expects item 0 to add a
            ' more-or-equal rule.
            GetType(AdomdPivotTable).GetMethod("PrepareExceptionsMenus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyTable, {MyMenu, AdomdPivotCell.CreateInstance(CType(MyTable, AdomdPivotTable), MyRow, MyTable.Cols.Fixed)})

            MyMenu.DropDownItems(0).PerformClick()

            Dim MyException As PivotException = MyMeasure.PivotExceptions.Single()
            Assert.Equal(PivotExceptionConnector.PEC_MoreOrEqual, MyException.Connector)
            ' Expected are all quantities at or above the clicked one; if the clicked cell held
            ' 33, that would be 47, 35 and 33.
            Assert.Equal(Values(MyTable).Where(Function(v) v >= MyValue).ToArray(), Highlighted(MyTable, MyException))
            ' ExceptionCells must list the same values, in the same greatest-first order, as the
            ' styled cells.
            Assert.Equal(Highlighted(MyTable, MyException), MyException.ExceptionCells.Select(Function(c) c.Value).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub TheMenusCustomItemTakesTheRuleTheDialogGives()
        Using MyForm As New Form(), MySample As New SamplePivotTable(ProductQuantities, MyForm)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyMeasure As PivotMeasure = MyTable.PivotMeasures.Single()
            Dim MyMenu As New ToolStripMenuItem("Exceptions")
            GetType(AdomdPivotTable).GetMethod("PrepareExceptionsMenus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyTable, {MyMenu, AdomdPivotCell.CreateInstance(CType(MyTable, AdomdPivotTable), MyTable.Rows.Fixed, MyTable.Cols.Fixed)})
            ' The dialog is modal: a timer asks it for the top 2 cells in red and presses OK once it is shown.
            Dim MyTimer As New Timer With {.Interval = 50}
            AddHandler MyTimer.Tick, Sub()
                                         Dim MyDialog = Application.OpenForms.OfType(Of Cydalio.Win.OLAP.Source.DialogExceptions)().FirstOrDefault()
                                         ' The timer keeps ticking until the dialog exists and is
                                         ' visible, since its items cannot be driven before it is
                                         ' shown.
                                         If MyDialog Is Nothing OrElse Not MyDialog.Visible Then Return
                                         ' Stopping first keeps later ticks from re-entering while
                                         ' the nested colour dialog runs.
                                         MyTimer.Stop()
                                         Dim MyItems = MyDialog.Controls.Find("MainInputPanel", True).OfType(Of C1.Win.C1InputPanel.C1InputPanel)().Single().Items.Cast(Of C1.Win.C1InputPanel.InputComponent)()
                                         ' The first highlight's back colour is picked: a second timer answers the colour dialog with red.
                                         Dim MyColors As ColorDialog = CType(GetType(Cydalio.Win.OLAP.Source.DialogExceptions).GetProperty("ColorDialog1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MyDialog), ColorDialog)
                                         Dim MyPicker As New Timer With {.Interval = 50}
                                         AddHandler MyPicker.Tick, Sub()
                                                                       ' The colour dialog is taken to be any other visible
                                                                       ' open form, excluding the rule dialog and the
                                                                       ' test's own form.
                                                                       Dim MyPickerForm = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot MyDialog AndAlso f IsNot MyForm AndAlso f.Visible)
                                                                       If MyPickerForm Is Nothing Then Return
                                                                       MyPicker.Stop()
                                                                       ' The colour is set on the rule dialog's
                                                                       ' ColorDialog1 before it closes with OK, so the rule
                                                                       ' dialog reads red as the choice.
                                                                       MyColors.Color = Color.Red
                                                                       MyPickerForm.DialogResult = DialogResult.OK
                                                                   End Sub
                                         MyPicker.Start()
                                         ' This click blocks while the colour dialog is open. Only
                                         ' after the picker timer closes it are Top and the value
                                         ' 2 set.
                                         CType(MyItems.Single(Function(i) i.Name = "btnSelectMinimumBackColor"), C1.Win.C1InputPanel.InputButton).PerformClick()
                                         MyPicker.Dispose()
                                         CType(MyItems.Single(Function(i) i.Name = "RBTop"), C1.Win.C1InputPanel.InputRadioButton).Checked = True
                                         CType(MyItems.Single(Function(i) i.Name = "C1Value"), C1.Win.C1InputPanel.InputNumericBox).Value = 2
                                         MyDialog.Controls.OfType(Of C1.Win.C1Ribbon.C1StatusBar)().Single().RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
                                     End Sub
            MyTimer.Start()
            ' PerformClick returns only after the rule dialog closes, so the timer has to be
            ' started before it.
            MyMenu.DropDownItems(MyMenu.DropDownItems.Count - 1).PerformClick()
            MyTimer.Dispose()

            Dim MyException As PivotException = MyMeasure.PivotExceptions.Single()
            ' The test never types a name, so Highlight 1 is the name the dialog gives the first
            ' rule.
            Assert.Equal("Highlight 1", MyException.Name)
            Assert.Equal(PivotExceptionConnector.PEC_Top, MyException.Connector)
            ' Top with the value 2 highlights the two greatest quantities, 47 and 35.
            Assert.Equal({47.0, 35.0}, Highlighted(MyTable, MyException))
            Assert.Equal(Color.Red.ToArgb(), MyTable.Styles(MyException.MinName).BackColor.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub TheHighlightFollowsTheNewResultWhenTheTableRunsAgain()
        Using MySample As New SamplePivotTable(ProductQuantities)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyException As New PivotException(MyTable.PivotMeasures.Single().Name) With {.Connector = PivotExceptionConnector.PEC_Top, .Value = 1}
            MyTable.PivotMeasures.Single().PivotExceptions.Add(MyException)
            MyTable.ExecuteQuery()
            SamplePivotTable.WaitForQuery(MyTable)
            Assert.Equal({47.0}, Highlighted(MyTable, MyException))

            ' The same products with the helmet (47) first: the row it had shows another product now.
            MyTable.ExecuteQuery("SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].&[AC-HE], [Product].[Product].[Product].&[BK-M100], [Product].[Product].[Product].&[BK-R200], [Product].[Product].[Product].&[AC-WB], [Product].[Product].[Product].&[CL-JE]} ON ROWS FROM [Sales]")
            SamplePivotTable.WaitForQuery(MyTable)
            ' The helmet is now the first data row, so the highlight must be recomputed from the
            ' new result and not kept on the old row.
            Assert.Equal(47.0, CDbl(MyTable.GetCellValue(MyTable.Rows.Fixed, MyTable.Cols.Fixed)))
            Assert.Equal({47.0}, Highlighted(MyTable, MyException))
        End Using
    End Sub

    ''' <summary>The quantities are 47, 35, 33, 25 and 22 (average 32.4); the ranks are those of the cells to highlight, greatest first.</summary>
    <Theory>
    <InlineData(PivotExceptionConnector.PEC_Top, 2, "0,1")>
    <InlineData(PivotExceptionConnector.PEC_Bottom, 2, "3,4")>
    <InlineData(PivotExceptionConnector.PEC_TopPercent, 40, "0,1")>
    <InlineData(PivotExceptionConnector.PEC_AboveAverage, 0, "0,1,2")>
    <InlineData(PivotExceptionConnector.PEC_BelowAverage, 0, "3,4")>
    <InlineData(PivotExceptionConnector.PEC_Equal, 33, "2")>
    <InlineData(PivotExceptionConnector.PEC_Different, 33, "0,1,3,4")>
    Public Sub TheRulesHighlightTheCellsThatMeetThemWhenTheTableRuns(ByVal MyConnector As PivotExceptionConnector, ByVal MyValue As Integer, ByVal MyRanks As String)
        Using MySample As New SamplePivotTable(ProductQuantities)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyValues As Double() = Values(MyTable)
            Dim MyException As New PivotException(MyTable.PivotMeasures.Single().Name) With {.Connector = MyConnector, .Value = MyValue, .BackColor = Color.Yellow}
            MyTable.PivotMeasures.Single().PivotExceptions.Add(MyException)

            MyTable.ExecuteQuery()
            SamplePivotTable.WaitForQuery(MyTable)

            ' MyRanks indexes the greatest-first values. For example, PEC_Top with 2 gives "0,1",
            ' which maps to 47 and 35, and AboveAverage keeps 47, 35 and 33, the values over 32.4.
            Dim MyExpected As Double() = MyRanks.Split({","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(i) MyValues(CInt(i))).ToArray()
            Assert.Equal(MyExpected, Highlighted(MyTable, MyException))
            ' The BackColor given to the rule when it was created ends up on the style that
            ' Highlighted looks for.
            Assert.Equal(Color.Yellow.ToArgb(), MyTable.Styles(MyException.MinName).BackColor.ToArgb())
        End Using
    End Sub

End Class
