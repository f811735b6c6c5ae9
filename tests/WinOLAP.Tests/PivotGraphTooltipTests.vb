Imports Cydalio.Olap.Data
Imports Xunit

''' <summary>
''' The graph of a pivot table's measures over the sample cube, on a form that shows tooltips: the
''' point under the mouse shows the table's tooltip of the cell it draws (its measure, value and
''' members).
''' </summary>
Public Class PivotGraphTooltipTests

    <Fact>
    Public Sub ThePointUnderTheMouseShowsItsCell()
        Using MyForm As New CurrentMemberGraphTests.HostForm() With {.Width = 600, .Height = 400}, MySample As New SamplePivotTable("SELECT {[Measures].[Quantity], [Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyTable As Cydalio.Win.OLAP.PivotTable = MySample.Table
            Dim MyMeasures As New PivotMeasures()
            MyMeasures.Add(New PivotMeasure() With {.Name = "Quantity"})
            MyMeasures.Add(New PivotMeasure() With {.Name = "Sales Amount"})
            Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = MyTable.GetPivotGraph(Nothing, MyMeasures, New PivotMeasures())
            MyTable.Dock = DockStyle.Left
            MyGraph.Dock = DockStyle.Fill
            MyForm.Controls.Add(MyGraph)
            MyGraph.BringToFront()
            MyGraph.ChartGroups(0).ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
            MyGraph.ExecuteQuery()
            MyForm.Show()
            Application.DoEvents()
            Dim MyTexts As New List(Of String)
            MyForm.C1SuperTooltip.OwnerDraw = True
            AddHandler MyForm.C1SuperTooltip.Draw, Sub(S, E) MyTexts.Add(E.ToolTipText)
            Dim MyMouseMove As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

            For MyY As Integer = 0 To MyGraph.Height - 1 Step 2
                MyMouseMove.Invoke(MyGraph, {New MouseEventArgs(MouseButtons.None, 0, MyGraph.Width \ 2, MyY, 0)})
                For MyPass As Integer = 1 To 3
                    Application.DoEvents()
                Next
                If MyTexts.Count > 0 Then Exit For
            Next

            ' Down a line graph: the top point is 2023's sales, the table's cell at row 1, column 2.
            Assert.Contains(MyTexts, Function(T) T.Contains("Sales Amount") AndAlso T.Contains("2023") AndAlso T.Contains(CStr(MyTable(1, 2))))
        End Using
    End Sub

End Class
