' Builds a query with a Germany filter through ParserBuilder, then swaps that filter for France
' through the modal filter members dialog. Each parser's MDX is prepared before
' ExecuteQuery(MyBuilder) runs it. DoThisOperation does not return while the dialog is open. A
' WinForms timer, which keeps ticking inside the dialog's message loop, therefore fills the dialog
' and confirms it.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The main window's replace filter (DoThisOperation ReplaceFilter) over the sample cube: the
''' filter members dialog opens on the filter's hierarchy, and the members picked there take the
''' place of the filter on the slicer; the table runs again.
''' </summary>
Public Class ReplaceFilterTests

    <Fact>
    Public Sub ThePickedMembersReplaceTheFilter()
        Using MyForm As New Form(), MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyTable As PivotTable = MySample.Table
            Dim MyCube As Cube = MyTable.Cube
            Dim MyBuilder As New ParserBuilder(MyCube)
            MyBuilder.ColumnParser.AddParserObject(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
            MyBuilder.RowParser.AddParserObject(New ParserObject(MyCube.Dimensions("[Date]").Hierarchies(0).Levels(1)))
            MyBuilder.FilterParser.AddParserObject(New ParserObject(MyCube.MemberFromUniqueName("[Store].[Geography].[Country].&[Germany]")))
            MyBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.Columns)
            MyBuilder.RowParser.PrepareMdx(PivotAxisIndex.Rows)
            MyBuilder.FilterParser.PrepareWhereMdx()
            MyTable.ExecuteQuery(MyBuilder)
            SamplePivotTable.WaitForQuery(MyTable)
            ' This is Germany's 2023 sales; the same cell reads France's after the replacement,
            ' which shows the slicer changed.
            Assert.Equal("4,933.00", CStr(MyTable(1, 1)))

            ' The dialog is modal: a timer ticks France once it is shown and presses OK.
            Dim MyTimer As New Timer With {.Interval = 50}
            ' Ticks before the dialog is visible just return; the first tick that finds it stops
            ' the timer so the picking runs once.
            AddHandler MyTimer.Tick, Sub()
                                         Dim MyDialog = Application.OpenForms.OfType(Of Cydalio.Win.OLAP.Source.DialogSelectFilterMembers)().FirstOrDefault()
                                         If MyDialog Is Nothing OrElse Not MyDialog.Visible Then Return
                                         MyTimer.Stop()
                                         ' Find with True searches nested controls, and Single
                                         ' fails the test unless exactly one member tree exists.
                                         Dim MyTree = MyDialog.Controls.Find("tvAvailableMembers", True).OfType(Of TreeView)().Single()
                                         Dim MyLevel As TreeNode = MyTree.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Country")
                                         MyLevel.Expand()
                                         MyLevel.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "France").Checked = True
                                         ' OK sits in the status bar's right pane and is found by
                                         ' its item name rather than as a button control.
                                         MyDialog.Controls.OfType(Of C1.Win.C1Ribbon.C1StatusBar)().Single().RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
                                     End Sub
            MyTimer.Start()
            ' Returns only after the dialog closes, once the timer has pressed OK; the filter
            ' passed is the only one, Germany.
            MyTable.DoThisOperation(PivotTableOperations.ReplaceFilter, MyTable.ParserBuilder.FilterParser.ParserFilterMembers(0))
            MyTimer.Dispose()
            SamplePivotTable.WaitForQuery(MyTable)

            ' Single proves France replaced Germany instead of joining it.
            Assert.Equal("[Store].[Geography].[Country].&[France]", MyTable.ParserBuilder.FilterParser.ParserFilterMembers.Single().UniqueName)
            Assert.Equal("49,026.00", CStr(MyTable(1, 1)))
        End Using
    End Sub

End Class
