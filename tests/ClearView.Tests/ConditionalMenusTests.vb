' These tests run sample-cube pivots, select a Sales Amount cell and press Conditional Analysis
' items found by name. They then check the cell texts, the measure's PivotDataBar and
' PivotExceptions, the rendered pixels and the Conditional Explorer's ExceptionSource grid. The
' rerun tests design their pivot with DesignSamplePivot and call Unregister in a Finally block, so
' it runs even when an assertion throws.
Imports System.Linq
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The Conditional Analysis tab acts on the measure of the selected cell: a Format button shows its cells in that format
''' and Remove as the cube formats them, Series gives it data bars in the fill colour picked, and the Conditional Explorer
''' button lists the cells of its exception (Top 25 Percent of three categories: the first, with its share of the measure's sum).
''' </summary>
Public Class ConditionalMenusTests
    Inherits SampleWindowTests

    ''' <summary>
    ''' One pivot carries Quantity then Sales Amount on its columns, and every step acts on the
    ''' Sales Amount cell of the first category row.
    ''' </summary>
    <Fact>
    Public Sub FormatDataBarsAndTheExplorerActOnTheSelectedCellsMeasure()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity], [Measures].[Sales Amount]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        ' Quantity is listed first, so Sales Amount is the second column after the fixed ones.
        Dim MyRow As Integer = MyTable.Rows.Fixed, MyAmount As Integer = MyTable.Cols.Fixed + 1
        MyTable.Select(MyRow, MyAmount)
        ' The measure is kept from the selection so its data bar type and colour can be read after
        ' the ribbon changes them.
        Dim MyMeasure As PivotMeasure = CType(MyTable.SelectedObject, PivotMeasure)

        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBFormat2").PerformClick()

        ' RBFormat2 must give "#,#"; for example, 92100 shows as "92,100", with no decimals.
        Assert.Equal(Format(CDbl(MyTable.GetCellValue(MyRow, MyAmount)), "#,#"), MyTable(MyRow, MyAmount))
        ' The Quantity text is taken before Remove, so the test can show that Remove leaves the
        ' other measure's column as it was.
        Dim MyCubeText As String = CStr(MyTable(MyRow, MyAmount - 1))
        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBFormatRemove").PerformClick()
        ' After Remove the cube's own format shows again, with two decimals.
        Assert.Equal("92,100.00", MyTable(MyRow, MyAmount))
        Assert.Equal(MyCubeText, MyTable(MyRow, MyAmount - 1))

        WindowRibbon.Item(Of RibbonToggleButton)(mvarWindow, "RBDataBarsSeries").PerformClick()
        ' Only setting the picker's Color is expected to recolour the measure's bars; no click
        ' follows.
        WindowRibbon.Item(Of RibbonColorPicker)(mvarWindow, "RCBDataBarsFillColor").Color = Drawing.Color.Orange

        Assert.Equal(IconSetAppliesEnum.ISA_Series, MyMeasure.PivotDataBar.Type)
        Assert.True(WindowRibbon.Item(Of RibbonToggleButton)(mvarWindow, "RBDataBarsSeries").Pressed)
        Assert.Equal(Drawing.Color.Orange, MyMeasure.PivotDataBar.Color)
        ' The grid is drawn to a bitmap, and one pixel 4 px inside the cell's left edge at
        ' mid-height must be orange, proving the bar is painted in the fill colour. Using disposes
        ' the bitmap.
        Using MyImage As New Drawing.Bitmap(MyTable.Width, MyTable.Height)
            MyTable.DrawToBitmap(MyImage, New Drawing.Rectangle(0, 0, MyTable.Width, MyTable.Height))
            Dim MyCell As Drawing.Rectangle = MyTable.GetCellRect(MyRow, MyAmount)
            Assert.Equal(Drawing.Color.Orange.ToArgb(), MyImage.GetPixel(MyCell.Left + 4, MyCell.Top + MyCell.Height \ 2).ToArgb())
        End Using

        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBExceptionTop25Percent").PerformClick()
        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "rbtnConditionalExplorer").PerformClick()

        Assert.True(mvarWindow.ConditionalExplorer.Visible)
        Assert.Equal(3, mvarWindow.ConditionalExplorer.ExceptionSource.Rows.Count)
        Assert.Equal("Bikes - Sales Amount", CStr(mvarWindow.ConditionalExplorer.ExceptionSource(2, 1)))
        ' The expected share is 100 × largest / sum, with two decimals; 92,100, 1,821 and 1,250
        ' give 100 × 92100 / 95171 = 96.77, shown as "96.77%".
        Dim MyAmounts As Double() = Enumerable.Range(MyRow, MyTable.Rows.Count - MyRow).Select(Function(r) CDbl(MyTable.GetCellValue(r, MyAmount))).ToArray()
        Assert.Equal(FormatNumber(100 * MyAmounts.Max() / MyAmounts.Sum(), 2) & "%", CStr(mvarWindow.ConditionalExplorer.ExceptionSource(2, 4)))
    End Sub

    ''' <summary>Format > "..." opens the format dialog of the selected cell's measure: Cancel changes nothing, OK shows its cells in the format built (Number, 0 decimals, separator; Scientific, 2 decimals).</summary>
    <Fact>
    Public Sub MoreFormatsShowsTheMeasureInTheFormatItsDialogBuilds()
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Sales Amount], [Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        MyTable.Select(MyTable.Rows.Fixed, MyTable.Cols.Fixed)
        Dim MyMore As RibbonButton = WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBFormatMore")
        ' Cancel runs first, so its expectation is still the cube format; OK then applies the same
        ' dialog choices to the same cells.
        For Each MyButton As String In {"ButtonCancel", "ButtonOK"}
            ' The helper is given a test that picks out the dialog by type name and caption, the
            ' steps to take on it, and the click that opens it.
            DAXEditorTests.WhileShown(Function(f) f.GetType().Name = "FormFormat" AndAlso f.Text = "Format (Sales Amount)",
                                      Sub(f)
                                          Dim MyItems As List(Of C1.Win.C1InputPanel.InputComponent) = FindAll(Of C1.Win.C1InputPanel.C1InputPanel)(f).Single().Items.Cast(Of C1.Win.C1InputPanel.InputComponent)().ToList()
                                          CType(MyItems.Single(Function(i) i.Name = "cboFormatTypes"), C1.Win.C1InputPanel.InputComboBox).SelectedIndex = 1
                                          CType(MyItems.Single(Function(i) i.Name = "NUDDecimals"), C1.Win.C1InputPanel.InputNumericBox).Value = 0
                                          CType(MyItems.Single(Function(i) i.Name = "Chk1000Separator"), C1.Win.C1InputPanel.InputCheckBox).Checked = True
                                          FindAll(Of C1StatusBar)(f).Single().RightPaneItems.OfType(Of RibbonButton)().Single(Function(b) b.Name = MyButton).PerformClick()
                                      End Sub, AddressOf MyMore.PerformClick)
            ' With OK the three category cells read 92100, 1821 and 1250 with no decimals and a
            ' separator. With Cancel they keep the two-decimal cube text.
            Assert.Equal(If(MyButton = "ButtonOK", {"92,100", "1,821", "1,250"}, {"92,100.00", "1,821.00", "1,250.00"}), Enumerable.Range(MyTable.Rows.Fixed, 3).Select(Function(r) CStr(MyTable(r, MyTable.Cols.Fixed))).ToArray())
        Next
        DAXEditorTests.WhileShown(Function(f) f.GetType().Name = "FormFormat" AndAlso f.Text = "Format (Sales Amount)",
                                  Sub(f)
                                      Dim MyItems As List(Of C1.Win.C1InputPanel.InputComponent) = FindAll(Of C1.Win.C1InputPanel.C1InputPanel)(f).Single().Items.Cast(Of C1.Win.C1InputPanel.InputComponent)().ToList()
                                      ' A second dialog run replaces the Number format with index
                                      ' 6, so the cells must change again.
                                      CType(MyItems.Single(Function(i) i.Name = "cboFormatTypes"), C1.Win.C1InputPanel.InputComboBox).SelectedIndex = 6
                                      CType(MyItems.Single(Function(i) i.Name = "NUDDecimals"), C1.Win.C1InputPanel.InputNumericBox).Value = 2
                                      FindAll(Of C1StatusBar)(f).Single().RightPaneItems.OfType(Of RibbonButton)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
                                  End Sub, AddressOf MyMore.PerformClick)
        ' Scientific with 2 decimals: 92,100 becomes 9.21E+04, and 1,821 becomes 1.82E+03.
        Assert.Equal({"9.21E+04", "1.82E+03", "1.25E+03"}, Enumerable.Range(MyTable.Rows.Fixed, 3).Select(Function(r) CStr(MyTable(r, MyTable.Cols.Fixed))).ToArray())
        ' Once a format is applied, Remove must be enabled.
        Assert.True(WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBFormatRemove").Enabled)
    End Sub

End Class

''' <summary>
''' What the Conditional Analysis tab gave a measure stays after its pivot runs again with another layout (Pivot Swap Axis,
''' then the history's Previous): its format and its data bars; with Dynamic Sums at the bottom, its format and exception
''' mark also the data row where the Sums row stood (Filter Out Clothing, then Previous).
''' </summary>
Public Class ConditionalRerunTests
    Inherits CubeWindowTests

    ''' <summary>
    ''' A format and Series data bars are applied, then two ribbon buttons each run the pivot again.
    ''' </summary>
    <Fact>
    Public Sub AFormatAndDataBarsStayWhenTheHistoryRunsThePivotAgain()
        Try
            DesignSamplePivot()
            Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
            MyTable.Select(MyTable.Rows.Fixed, MyTable.Cols.Fixed)
            ' Checking the two-decimal cube text first makes the "92,100" read after the reruns
            ' evidence that the format was kept.
            Assert.Equal("92,100.00", MyTable(MyTable.Rows.Fixed, MyTable.Cols.Fixed))
            WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBFormat2").PerformClick()
            WindowRibbon.Item(Of RibbonToggleButton)(mvarWindow, "RBDataBarsSeries").PerformClick()

            ' The buttons are taken through Member and not the ribbon search, and each click is
            ' followed by Wait because each one runs the pivot again.
            For Each MyName As String In {"RBPivotSwapAxis", "RBHistoryPrevious"}
                CType(Member(mvarWindow, MyName), RibbonButton).PerformClick()
                Wait()
            Next

            Assert.Equal("92,100", MyTable(MyTable.Rows.Fixed, MyTable.Cols.Fixed))
            ' The measure is looked up again by caption from the table's PivotMeasures after the
            ' reruns, not kept from before them.
            Assert.Equal(IconSetAppliesEnum.ISA_Series, MyTable.PivotMeasures.Single(Function(m) m.Caption = "Sales Amount").PivotDataBar.Type)
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub AFormatAndAnExceptionMarkTheRowWhereADynamicSumsRowStood()
        Try
            DesignSamplePivot()
            Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
            Dim MyRow As Integer = MyTable.Rows.Fixed, MyColumn As Integer = MyTable.Cols.Fixed
            MyTable.Select(MyRow, MyColumn)
            WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBFormat2").PerformClick()
            WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBExceptionTop10Items").PerformClick()
            ' The last toggle captioned Sums in the bottom-functions split button is set pressed
            ' and then clicked, so the click acts while Pressed is already True.
            Dim MySums As RibbonToggleButton = WindowRibbon.Item(Of RibbonSplitButton)(mvarWindow, "RSBInsertFunctionsBottom").Items.OfType(Of RibbonToggleButton)().Last(Function(b) b.Text = "Sums")
            MySums.Pressed = True
            MySums.PerformClick()
            ' MyRow + 2 is the third category row (Clothing in the order checked below). The right
            ' click is a mouse move and a mouse up 3 px inside its row header in column 0.
            Dim MyCell As Drawing.Rectangle = MyTable.GetCellRect(MyRow + 2, 0)
            Dim MyClick As New MouseEventArgs(MouseButtons.Right, 1, MyCell.X + 3, MyCell.Y + 3, 0)
            Raise(MyTable, "OnMouseMove", MyClick)
            Raise(MyTable, "OnMouseUp", MyClick)
            Dim MyMenu As ContextMenuStrip = CType(Member(MyTable, "PopupMenu"), ContextMenuStrip)
            ' The menu is closed at once, and the first entry under Filter Out is clicked
            ' directly.
            MyMenu.Close()
            MyMenu.Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "Filter Out").DropDownItems(0).PerformClick()
            Wait()
            ' With Clothing filtered out, the Sums row moves up into the row Clothing held.
            Assert.Equal("Sums", MyTable(MyRow + 2, 0))
            CType(Member(mvarWindow, "RBHistoryPrevious"), RibbonButton).PerformClick()
            Wait()

            ' The exception's MinName is compared with cell style names, so each row must carry
            ' the format and that style. This includes Clothing's row, where Sums stood before
            ' Previous brought it back.
            Dim MyMark As String = MyTable.PivotMeasures.Single(Function(m) m.Caption = "Sales Amount").PivotExceptions.Single().MinName
            ' Each expected string joins the row caption, the formatted Sales Amount and whether
            ' the cell's style is the exception mark; for example, "Bikes 92,100 True".
            Assert.Equal({"Bikes 92,100 True", "Accessories 1,821 True", "Clothing 1,250 True"}, Enumerable.Range(MyRow, 3).Select(Function(r) MyTable(r, 0) & " " & MyTable(r, MyColumn) & " " & (MyTable.GetCellStyle(r, MyColumn).Name = MyMark)))
        Finally
            Unregister()
        End Try
    End Sub

End Class
