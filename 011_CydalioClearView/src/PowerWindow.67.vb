' Fills the ribbon's Columns and Rows groups with one button per hierarchy found on the pivot
' table's first and second axes. It appends a separator and an axis button to each group depending
' on which axis holds the measures. A second pass then reads back the items just added and mirrors
' every split button tagged with a hierarchy into DimensionsSplitButton as a menu entry wired to
' OnFind, so the two groups must be filled before that pass runs. DimensionsSplitButton.Tag ends
' up holding a non-measures hierarchy, and row hierarchies take precedence over column ones.
Imports C1.C1Excel
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.Editors.CSharp
Imports Cydalio.Connectors.Olap
Imports Cydalio.Data
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Configuration
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Common
Imports Cydalio.Win.Data
Imports Cydalio.Win.OLAP
Imports PowerPanels.Repositories
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports C1.Win.C1Chart
Imports C1.Win.C1Input

Partial Public Class PowerWindow
    ''' <summary>
    ''' Returns without touching the ribbon when the table, its data or its axis list is missing, or
    ''' when the axis list is empty.
    ''' </summary>
    Private Sub InitialiseRowColDimensions(ByVal MyPivotTable As PivotTable)
        If MyPivotTable Is Nothing Then
            Return
        End If
        If MyPivotTable.PivotData Is Nothing Then
            Return
        End If
        Dim MyPivotData As PivotData = CType(MyPivotTable.PivotData, Cydalio.Olap.Data.PivotData)
        Dim MyBuilder As ParserBuilder = CType(MyPivotTable.Builder, ParserBuilder)
        If MyPivotData.PivotAxisList Is Nothing Then
            Return
        End If
        If MyPivotData.PivotAxisList.Count <= 0 Then
            Return
        End If
        Dim NoofCollevels As Integer
        Dim NoofRowlevels As Integer
        'Add the column dimension buttons...
        If MyPivotData.PivotAxisList.Item(0).Hierarchies.Count > 0 Then
            NoofCollevels = MyPivotData.PivotAxisList.Item(0).Hierarchies.Count
            For Each MyParentHierarchy As PivotHierarchy In MyPivotData.PivotAxisList.Item(0).Hierarchies
                ' With more than one column hierarchy, each button is given the Columns axis. A
                ' single column hierarchy gets AxisIndexUndefined instead. Row buttons below
                ' always get Rows, whatever their count.
                If NoofCollevels > 1 Then
                    ColumnsRibbonGroup.Items.Add(CreateDimensionButton(MyParentHierarchy, PivotAxisIndex.Columns, NoofCollevels, MyBuilder))
                Else
                    ColumnsRibbonGroup.Items.Add(CreateDimensionButton(MyParentHierarchy, PivotAxisIndex.AxisIndexUndefined, NoofCollevels, MyBuilder))
                End If
            Next
        End If
        'Add the row dimension buttons...
        If MyPivotData.PivotAxisList.Count > 1 AndAlso MyPivotData.PivotAxisList.Item(1).Hierarchies.Count > 0 Then
            NoofRowlevels = MyPivotData.PivotAxisList.Item(1).Hierarchies.Count
            For Each MyParentHierarchy As PivotHierarchy In MyPivotData.PivotAxisList.Item(1).Hierarchies
                RowsRibbonGroup.Items.Add(CreateDimensionButton(MyParentHierarchy, PivotAxisIndex.Rows, NoofRowlevels, MyBuilder))
            Next
        End If
        If RowsRibbonGroup.Items.Count > 0 Then
            ' The separator and row-axis button are added when measures sit on no axis or on
            ' columns. When measures are on rows, they are added only if the group already holds
            ' more than one item; a single row button gets no axis button.
            Select Case MyPivotTable.MeasureAxis
                Case PivotAxisIndex.None
                    RowsRibbonGroup.Items.Add(New RibbonSeparator)
                    RowsRibbonGroup.Items.Add(CreateRowAxisButton(MyBuilder.RowAxis))
                Case PivotAxisIndex.Columns
                    RowsRibbonGroup.Items.Add(New RibbonSeparator)
                    RowsRibbonGroup.Items.Add(CreateRowAxisButton(MyBuilder.RowAxis))
                Case PivotAxisIndex.Rows
                    If RowsRibbonGroup.Items.Count > 1 Then
                        RowsRibbonGroup.Items.Add(New RibbonSeparator)
                        RowsRibbonGroup.Items.Add(CreateRowAxisButton(MyBuilder.RowAxis))
                    End If
            End Select
        End If
        If ColumnsRibbonGroup.Items.Count > 0 Then
            ' This mirrors the row case. The column-axis button is skipped only when measures are
            ' on columns and the group holds just one item.
            Select Case MyPivotTable.MeasureAxis
                Case PivotAxisIndex.None
                    ColumnsRibbonGroup.Items.Add(New RibbonSeparator)
                    ColumnsRibbonGroup.Items.Add(CreateColumnAxisButton(MyBuilder.ColumnAxis))
                Case PivotAxisIndex.Columns
                    If ColumnsRibbonGroup.Items.Count > 1 Then
                        ColumnsRibbonGroup.Items.Add(New RibbonSeparator)
                        ColumnsRibbonGroup.Items.Add(CreateColumnAxisButton(MyBuilder.ColumnAxis))
                    End If
                Case PivotAxisIndex.Rows
                    ColumnsRibbonGroup.Items.Add(New RibbonSeparator)
                    ColumnsRibbonGroup.Items.Add(CreateColumnAxisButton(MyBuilder.ColumnAxis))
            End Select
        End If
        ' Tag is cleared first so that it is set only by the passes below, and it stays Nothing if
        ' every mirrored hierarchy is a measures hierarchy.
        DimensionsSplitButton.Tag = Nothing
        If RowsRibbonGroup.Items.Count > 0 Then
            Dim MyRowConfiguration As RibbonLabel = Nothing
            For roidx As Integer = 0 To RowsRibbonGroup.Items.Count - 1
                ' The exact type test admits only RibbonSplitButton items, so separators are
                ' passed over. Items whose Tag is not exactly a Connectors.Olap.Hierarchy are
                ' skipped by the next check.
                If RowsRibbonGroup.Items(roidx).GetType Is GetType(RibbonSplitButton) Then
                    If RowsRibbonGroup.Items(roidx).Tag IsNot Nothing AndAlso RowsRibbonGroup.Items(roidx).Tag.GetType Is GetType(Connectors.Olap.Hierarchy) Then
                        ' The header label is created lazily, so it appears only when at least one
                        ' row hierarchy entry follows it.
                        If MyRowConfiguration Is Nothing Then
                            'Add the Row Configuration label...
                            MyRowConfiguration = New RibbonLabel
                            MyRowConfiguration.SmallImage = My.Resources.Rows
                            DimensionsSplitButton.Items.Add(MyRowConfiguration)
                        End If
                        Dim MyRowMenu As New CVRibbonButton
                        MyRowMenu.Text = CType(RowsRibbonGroup.Items(roidx).Tag, Connectors.Olap.Hierarchy).Caption
                        MyRowMenu.Tag = CType(RowsRibbonGroup.Items(roidx).Tag, Connectors.Olap.Hierarchy)
                        ' Each menu entry carries its hierarchy in Tag, and row and column entries
                        ' share the same OnFind click handler.
                        AddHandler MyRowMenu.Click, AddressOf OnFind
                        DimensionsSplitButton.Items.Add(MyRowMenu)
                        If Not CType(RowsRibbonGroup.Items(roidx).Tag, Connectors.Olap.Hierarchy).IsMeasures Then
                            ' Every non-measures row hierarchy overwrites Tag, so the last one in
                            ' group order wins. For example, with row hierarchies A and B, Tag
                            ' ends as B.
                            DimensionsSplitButton.Tag = CType(RowsRibbonGroup.Items(roidx).Tag, Connectors.Olap.Hierarchy)
                        End If
                    End If
                End If
            Next
        End If
        If ColumnsRibbonGroup.Items.Count > 0 Then
            Dim MyColConfiguration As RibbonLabel = Nothing
            For coidx As Integer = 0 To ColumnsRibbonGroup.Items.Count - 1
                If ColumnsRibbonGroup.Items(coidx).GetType Is GetType(RibbonSplitButton) Then
                    If ColumnsRibbonGroup.Items(coidx).Tag IsNot Nothing AndAlso ColumnsRibbonGroup.Items(coidx).Tag.GetType Is GetType(Connectors.Olap.Hierarchy) Then
                        ' As with rows, the column header is added only once, just before the
                        ' first column hierarchy entry.
                        If MyColConfiguration Is Nothing Then
                            'Add the Column Configuration label...
                            MyColConfiguration = New RibbonLabel
                            MyColConfiguration.SmallImage = My.Resources.Columns
                            DimensionsSplitButton.Items.Add(MyColConfiguration)
                        End If
                        Dim MyColumnMenu As New CVRibbonButton
                        MyColumnMenu.Text = CType(ColumnsRibbonGroup.Items(coidx).Tag, Connectors.Olap.Hierarchy).Caption
                        MyColumnMenu.Tag = CType(ColumnsRibbonGroup.Items(coidx).Tag, Connectors.Olap.Hierarchy)
                        AddHandler MyColumnMenu.Click, AddressOf OnFind
                        DimensionsSplitButton.Items.Add(MyColumnMenu)
                        ' Column hierarchies fill Tag only when no row hierarchy did. Once one is
                        ' set, Tag is no longer Nothing, so the first non-measures column
                        ' hierarchy is kept.
                        If DimensionsSplitButton.Tag Is Nothing Then
                            If Not CType(ColumnsRibbonGroup.Items(coidx).Tag, Connectors.Olap.Hierarchy).IsMeasures Then
                                DimensionsSplitButton.Tag = CType(ColumnsRibbonGroup.Items(coidx).Tag, Connectors.Olap.Hierarchy)
                            End If
                        End If
                    End If
                End If
            Next
        End If
    End Sub

End Class
