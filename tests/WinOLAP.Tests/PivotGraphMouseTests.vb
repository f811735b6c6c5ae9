Imports Cydalio.Olap.Data
Imports Xunit

''' <summary>
''' A line graph of a pivot table's measures over the sample cube, on a form that shows tooltips:
''' the point under the mouse shows the table's tooltip of the cell it draws (its measure, value and
''' members), a legend entry shows its row's values, and a right click on a point opens the table's
''' menu of its cell; the same tooltip and menu show over a bar of the 3D graph of a measure.
''' </summary>
Public Class PivotGraphMouseTests

    Private Shared ReadOnly MouseMove As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    Private Shared ReadOnly MouseUp As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    ''' <summary>The graph of both measures by year, drawn, and the height of 2023's sales point (row 1, column 2 of the table).</summary>
    Private Shared Function ShowGraph(ByVal MyForm As Form, ByVal MyTable As Cydalio.Win.OLAP.PivotTable, ByRef MyY As Integer) As Cydalio.Win.OLAP.PivotGraph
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
        Dim MySeries, MyPoint, MyDistance As Integer
        For MyY = 0 To MyGraph.Height - 1
            If MyGraph.ChartGroups.Group0.CoordToDataIndex(MyGraph.Width \ 2, MyY, C1.Win.C1Chart.CoordinateFocusEnum.YCoord, MySeries, MyPoint, MyDistance) AndAlso MyDistance = 0 AndAlso MySeries = 0 AndAlso MyPoint = 1 Then Exit For
        Next
        Return MyGraph
    End Function

    <Fact>
    Public Sub ThePointUnderTheMouseShowsItsCell()
        Using MyForm As New CurrentMemberGraphTests.HostForm() With {.Width = 600, .Height = 400}, MySample As New SamplePivotTable("SELECT {[Measures].[Quantity], [Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyY As Integer
            Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = ShowGraph(MyForm, MySample.Table, MyY)
            Dim MyText As String = Nothing
            MyForm.C1SuperTooltip.OwnerDraw = True
            AddHandler MyForm.C1SuperTooltip.Draw, Sub(S, E) MyText = E.ToolTipText

            MouseMove.Invoke(MyGraph, {New MouseEventArgs(MouseButtons.None, 0, MyGraph.Width \ 2, MyY, 0)})
            For MyPass As Integer = 1 To 5
                Application.DoEvents()
            Next

            Assert.NotNull(MyText)
            Assert.Contains("Sales Amount", MyText)
            Assert.Contains("2023", MyText)
            Assert.Contains(CStr(MySample.Table(1, 2)), MyText)
        End Using
    End Sub

    <Fact>
    Public Sub ALegendEntryShowsItsRowsValues()
        Using MyForm As New CurrentMemberGraphTests.HostForm() With {.Width = 600, .Height = 400}, MySample As New SamplePivotTable("SELECT CrossJoin({[Measures].[Sales Amount]}, [Date].[Calendar].[Year].MEMBERS) ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyY As Integer
            Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = ShowGraph(MyForm, MySample.Table, MyY)
            MyGraph.Legend.Visible = True
            MyGraph.Refresh()
            Dim MyText As String = Nothing
            MyForm.C1SuperTooltip.OwnerDraw = True
            AddHandler MyForm.C1SuperTooltip.Draw, Sub(S, E) MyText = E.ToolTipText

            ' The legend's first entry, at the top right, is the first category: its sales in each year.
            MouseMove.Invoke(MyGraph, {New MouseEventArgs(MouseButtons.None, 0, MyGraph.Width - 60, 14, 0)})
            For MyPass As Integer = 1 To 5
                Application.DoEvents()
            Next

            Dim MyRow As Integer = MyGraph.PivotGraphData.Legends(0).Index
            Assert.NotNull(MyText)
            Assert.Contains(CStr(MySample.Table(MyRow, 0)), MyText)
            Assert.Contains("2023", MyText)
            Assert.Contains(CStr(MySample.Table(MyRow, 1)), MyText)
            Assert.Contains("2024", MyText)
            Assert.Contains(CStr(MySample.Table(MyRow, 2)), MyText)
        End Using
    End Sub

    <Fact>
    Public Sub ARightClickOnAPointOpensItsCellsMenu()
        Using MyForm As New CurrentMemberGraphTests.HostForm() With {.Width = 600, .Height = 400}, MySample As New SamplePivotTable("SELECT {[Measures].[Quantity], [Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyY As Integer
            Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = ShowGraph(MyForm, MySample.Table, MyY)
            Dim MyMenu As ContextMenuStrip = CType(GetType(Cydalio.Win.OLAP.PivotGraph).GetField("PopupMenu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MyGraph), ContextMenuStrip)

            MouseUp.Invoke(MyGraph, {New MouseEventArgs(MouseButtons.Right, 1, MyGraph.Width \ 2, MyY, 0)})

            Assert.Contains("Drill Through", MyMenu.Items.Cast(Of ToolStripItem)().Select(Function(I) I.Text))
            ' The exceptions of the point's measure go into the graph's menu, not the table's.
            Assert.Contains("Exceptions", MyMenu.Items.Cast(Of ToolStripItem)().Select(Function(I) I.Text))
            MyMenu.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheBarUnderTheMouseOfA3DGraphShowsItsCell()
        Using MyForm As New CurrentMemberGraphTests.HostForm() With {.Width = 600, .Height = 400}, MySample As New SamplePivotTable("SELECT {[Measures].[Quantity], [Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyGraph As Cydalio.Win.OLAP.PivotGraph3D = MySample.Table.GetPivotGraph3D(New Cydalio.Common.Graph.PivotGraph3DSetting(), New PivotMeasure() With {.Name = "Sales Amount"})
            MySample.Table.Dock = DockStyle.Left
            MyGraph.Dock = DockStyle.Fill
            MyForm.Controls.Add(MyGraph)
            MyGraph.BringToFront()
            MyGraph.ExecuteQuery()
            MyForm.Show()
            Application.DoEvents()
            Dim MyText As String = Nothing
            MyForm.C1SuperTooltip.OwnerDraw = True
            AddHandler MyForm.C1SuperTooltip.Draw, Sub(S, E) MyText = E.ToolTipText
            Dim MyMenu As ContextMenuStrip = CType(GetType(Cydalio.Win.OLAP.PivotGraph3D).GetField("PopupMenu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MyGraph), ContextMenuStrip)

            ' The grid's first column is 2023, the table's row 1; its one row the sales, column 2.
            MouseMove.Invoke(MyGraph, {New MouseEventArgs(MouseButtons.None, 0, MyGraph.Width \ 4, MyGraph.Height \ 2, 0)})
            For MyPass As Integer = 1 To 5
                Application.DoEvents()
            Next
            MouseUp.Invoke(MyGraph, {New MouseEventArgs(MouseButtons.Right, 1, MyGraph.Width \ 4, MyGraph.Height \ 2, 0)})

            Assert.NotNull(MyText)
            Assert.Contains("2023", MyText)
            Assert.Contains(CStr(MySample.Table(1, 2)), MyText)
            Assert.Contains("Drill Through", MyMenu.Items.Cast(Of ToolStripItem)().Select(Function(I) I.Text))
            MyMenu.Close()
        End Using
    End Sub

End Class
