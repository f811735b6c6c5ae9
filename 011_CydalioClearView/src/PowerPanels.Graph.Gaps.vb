Imports C1.Win.C1Ribbon
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerPanels

    ''' <summary>
    ''' An item of the Pivot Graph 2D or 3D menu (PreparePivotGraph2dMenus, PreparePivotGraph3DMenus) charts the query
    ''' in its Tag in a new panel of the current sheet, and the ribbon follows the new graph. PowerPanels.59's version reads
    ''' report types of another design.
    ''' </summary>
    Private Sub OnAddGraphToPanel(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MySheet As CVReportSheet = Me.CurrentSheet
        Dim MyItem As RibbonItem = TryCast(MySender, RibbonItem)
        If MySheet Is Nothing OrElse MyItem Is Nothing Then Exit Sub
        If TypeOf MyItem.Tag Is PivotGraph3DQuery Then
            MySheet.AddPivotGraph3dMore(CType(MyItem.Tag, PivotGraph3DQuery), True)
        ElseIf TypeOf MyItem.Tag Is PivotGraphQuery Then
            MySheet.AddPivotGraph2dMore(CType(MyItem.Tag, PivotGraphQuery), True)
        End If
        Me.InitialiseRibbon()
    End Sub

    ''' <summary>
    ''' Graph Options (Graph tab, Graph Settings), which nothing handled: the colour scheme picked in the available graph
    ''' colour schemes dialog (DialogLoadGraphColorSchema, which nothing opened) colours the current graph: its back, its
    ''' plot area and its series, the n-th series in the scheme's n-th colour.
    ''' </summary>
    Private Sub OnRBGraphOptions(ByVal MySender As Object, ByVal e As System.EventArgs) Handles RBGraphOptions.Click
        Dim MyGraph As Cydalio.Win.OLAP.PivotGraph = Me.PivotGraph
        If MyGraph Is Nothing Then Exit Sub
        Using MyDialog As New DialogLoadGraphColorSchema(Me)
            MyDialog.Initialise()
            MyDialog.ShowDialog(Me)
            If Not MyDialog.DialogOk Then Exit Sub
            Dim MySchema As SolutionGraphColorSchema = MyDialog.SolutionGraphColorSchema
            MyGraph.BackColor = MySchema.BGColor
            MyGraph.ChartArea.PlotArea.BackColor = MySchema.PlotAreaColor
            Dim MyIndex As Integer = 0
            For Each MyGroup As C1.Win.C1Chart.ChartGroup In MyGraph.ChartGroups.ChartGroupsCollection
                For Each MySeries As C1.Win.C1Chart.ChartDataSeries In MyGroup.ChartData.SeriesList
                    MyIndex = MyIndex Mod 50 + 1
                    MySeries.FillStyle.Color1 = CType(CallByName(MySchema, "Color" & MyIndex, CallType.Get), Color)
                    MySeries.LineStyle.Color = MySeries.FillStyle.Color1
                Next
            Next
            MyGraph.Invalidate()
        End Using
    End Sub

End Class
