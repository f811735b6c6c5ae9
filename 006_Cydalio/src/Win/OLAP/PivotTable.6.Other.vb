' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls

Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable

' Moved out of PivotTable.6.vb: FixedRowCount, FixedColCount and MeasureAxis as first written, for a DataCenterView usage mode
' read through a DataPivot and Tabular/Outline/Compact display modes that exist nowhere in this program;
' PivotTable.Gaps.vb holds them as the build uses them (the PivotData branch).

        Public ReadOnly Property FixedRowCount As Integer
            Get
                If QueryUsageMode = QueryUsageMode.DataCenterView Then
                    If DataPivot Is Nothing Then
                        Return 0
                    End If
                    Select Case DisplayMode
                        Case PivotDisplayMode.Tabular
                            Return DataPivot.ColumnLevelCount
                        Case PivotDisplayMode.Outline
                            Return DataPivot.GetColumnLevelCount(True)
                        Case PivotDisplayMode.Compact
                            ' Compact mode takes the header rows plus one row, whatever the column
                            ' levels are.
                            Return FixedRowHeaderCount + 1
                        Case Else
                            Return 0
                    End Select
                Else
                    If PivotData Is Nothing Then
                        Return 0
                    End If
                    ' Axis 0 gives the column header rows. With 2 hierarchies and
                    ' FixedRowHeaderCount 1, this returns 3. Without axis 0 it returns 0, not the
                    ' header count.
                    If PivotData.PivotAxes.Count > 0 Then
                        Return PivotData.PivotAxes(0).PivotHierarchies.Count + FixedRowHeaderCount
                    Else
                        Return 0
                    End If
                End If
            End Get
        End Property

        Public ReadOnly Property FixedColCount As Integer
            Get
                If QueryUsageMode = QueryUsageMode.DataCenterView Then
                    If DataPivot Is Nothing Then
                        Return 0
                    End If
                    Select Case DisplayMode
                        Case PivotDisplayMode.Tabular
                            Return DataPivot.RowLevelCount
                        Case PivotDisplayMode.Outline
                            Return DataPivot.GetRowLevelCount(True)
                        Case PivotDisplayMode.Compact
                            ' Compact mode places every row level beside the header columns, so
                            ' both counts are added.
                            Return DataPivot.RowLevelCount + FixedColumnHeaderCount
                        Case Else
                            ' Unknown display modes still keep the header columns, while
                            ' FixedRowCount returns 0 for them.
                            Return FixedColumnHeaderCount
                    End Select
                Else
                    If PivotData Is Nothing Then
                        Return 0
                    End If
                    ' Axis 1 gives the row header columns. Without it, only FixedColumnHeaderCount
                    ' is returned, unlike FixedRowCount, which drops to 0.
                    If PivotData.PivotAxes.Count > 1 Then
                        Return PivotData.PivotAxes(1).PivotHierarchies.Count + FixedColumnHeaderCount
                    Else
                        Return FixedColumnHeaderCount
                    End If
                End If
            End Get
        End Property

        Public ReadOnly Property MeasureAxis() As PivotAxisIndex
            Get
                ' The measure axis comes from DataPivot in DataCenterView and from PivotData
                ' otherwise. Without that pivot it is AxisIndexUndefined.
                If QueryUsageMode = QueryUsageMode.DataCenterView Then
                    If DataPivot Is Nothing Then
                        Return PivotAxisIndex.AxisIndexUndefined
                    Else
                        Return DataPivot.AxisIndex
                    End If
                Else
                    If PivotData Is Nothing Then
                        Return PivotAxisIndex.AxisIndexUndefined
                    Else
                        Return PivotData.MeasureAxis
                    End If
                End If
            End Get
        End Property

End Class
End Namespace
