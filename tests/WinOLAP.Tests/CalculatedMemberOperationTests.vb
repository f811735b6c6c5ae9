Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The pivot table's create calculated member operation over the ADOMD stand-in's sample cube:
''' the dialog opens on a hierarchy the table shows, and its new member joins that axis, so the
''' table runs again with a column for it.
''' </summary>
Public Class CalculatedMemberOperationTests

    <Fact>
    Public Sub ANewMemberJoinsItsAxisAndTheTableRunsAgain()
        Using MyForm As New Form(), MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyCube As Cube = MyTable.Cube
            Dim MyMeasures As Hierarchy = MyCube.Dimensions.Cast(Of Dimension)().Single(Function(d) d.IsMeasureDimension).Hierarchies(0)
            ' the table shown as the cube browser builds it: a measure on columns, the years on rows
            Dim MyBuilder As New ParserBuilder(MyCube)
            MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
            MyBuilder.RowParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Date]").Hierarchies(0).Levels(1)))
            MyBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns)
            MyBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows)
            MyTable.ExecuteQuery(MyBuilder)
            SamplePivotTable.WaitForQuery(MyTable)
            ' The dialog is modal: a timer fills it in and presses OK once it is shown.
            Dim MyTimer As New Timer With {.Interval = 50}
            AddHandler MyTimer.Tick, Sub()
                                         Dim MyDialog = Application.OpenForms.OfType(Of Cydalio.Win.OLAP.Source.DialogPivotCalculatedMember)().FirstOrDefault()
                                         If MyDialog Is Nothing OrElse Not MyDialog.Visible Then Return
                                         MyTimer.Stop()
                                         Dim MyPanel = MyDialog.Controls.Find("C1InputPanel1", True).OfType(Of C1.Win.C1InputPanel.C1InputPanel)().Single()
                                         MyPanel.Items.Cast(Of C1.Win.C1InputPanel.InputComponent)().Single(Function(i) i.Name = "TextBoxMemberName").Text = "Double Sales"
                                         CType(MyDialog.Controls.Find("MdxEditor", True).Single(), Cydalio.Win.Controls.MdxEditor).MdxCommand = "[Measures].[Sales Amount] * 2"
                                         MyDialog.Controls.OfType(Of C1.Win.C1Ribbon.C1StatusBar)().Single().RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
                                     End Sub
            MyTimer.Start()
            MyTable.DoThisOperation(PivotTableOperations.CalculatedMember_Create, MyMeasures)
            MyTimer.Dispose()
            SamplePivotTable.WaitForQuery(MyTable)

            Assert.Contains("Double Sales", CStr(MyTable.ParserBuilder))
            Assert.Equal(3, MyTable.Cols.Count)
            Assert.Equal("Double Sales", MyTable(0, 2))
            Assert.Equal("107,918.00", CStr(MyTable(1, 2)))
        End Using
    End Sub

End Class
