Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

    ''' <summary>
    ''' The Home tab's Pivot Data Row Axis and Column Axis groups hold a button per hierarchy of the current pivot
    ''' table's rows and columns (GetRowColDimensionSplitButton: its view, calculated members and sets, functions,
    ''' repository and layout menus), and Find a button per hierarchy. The first commit's InitialiseRowColDimensions (PowerPanels.77, left out) fills
    ''' groups, a find button and measures buttons of another design.
    ''' </summary>
    Private Sub InitialiseRowColDimensions(ByVal MyPivotTable As PivotTable)
        Me.RGPivotDataRowAxis.Items.Clear()
        Me.RGPivotDataColumnAxis.Items.Clear()
        Me.RSBFind.Items.Clear()
        Me.RSBFind.Tag = Nothing
        If MyPivotTable Is Nothing OrElse MyPivotTable.PivotData Is Nothing OrElse MyPivotTable.PivotData.PivotAxes Is Nothing Then Return
        For Each MyAxis As PivotAxis In MyPivotTable.PivotData.PivotAxes
            Dim MyGroup As C1.Win.C1Ribbon.RibbonGroup = If(MyAxis.PivotAxisIndex = PivotAxisIndex.Rows, Me.RGPivotDataRowAxis, If(MyAxis.PivotAxisIndex = PivotAxisIndex.Columns, Me.RGPivotDataColumnAxis, Nothing))
            If MyGroup Is Nothing Then Continue For
            ' A lone column hierarchy is passed on the data axis: its calculated members and sets are listed, with no layout menus.
            Dim MyAxisIndex As PivotAxisIndex = If(MyGroup Is Me.RGPivotDataColumnAxis AndAlso MyAxis.PivotHierarchies.Count <= 1, PivotAxisIndex.Data, MyAxis.PivotAxisIndex)
            For Each MyPivotHierarchy As PivotHierarchy In MyAxis.PivotHierarchies
                MyGroup.Items.Add(Me.GetRowColDimensionSplitButton(MyPivotHierarchy, MyAxisIndex, MyAxis.PivotHierarchies.Count, MyPivotTable.ParserBuilder))
            Next
        Next
        ' Find lists the rows' hierarchies, then the columns', and its face searches the last row hierarchy other than
        ' the measures, else the first such column hierarchy (as PowerPanels.77 fills it).
        For Each MyGroup As C1.Win.C1Ribbon.RibbonGroup In {Me.RGPivotDataRowAxis, Me.RGPivotDataColumnAxis}
            For Each MyButton As C1.Win.C1Ribbon.RibbonSplitButton In MyGroup.Items.OfType(Of C1.Win.C1Ribbon.RibbonSplitButton)().Where(Function(b) TypeOf b.Tag Is Cydalio.Connectors.Olap.Hierarchy).ToList()
                Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = CType(MyButton.Tag, Cydalio.Connectors.Olap.Hierarchy)
                Dim MyFind As New CVRibbonButton(MyHierarchy.Caption) With {.Tag = MyHierarchy}
                AddHandler MyFind.Click, AddressOf OnFind
                Me.RSBFind.Items.Add(MyFind)
                If Not MyHierarchy.IsMeasureHierarchy AndAlso (MyGroup Is Me.RGPivotDataRowAxis OrElse Me.RSBFind.Tag Is Nothing) Then Me.RSBFind.Tag = MyHierarchy
            Next
        Next
    End Sub

End Class
