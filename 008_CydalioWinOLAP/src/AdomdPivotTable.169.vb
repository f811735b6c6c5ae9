' Extends the base pivot table's filter building. Filter state is flagged on the pivot data, and
' hierarchies the pivot lacks get temporary entries when the cell set's filter axis holds one
' non-empty tuple. Snapshot execution is routed to ExecuteSnapshotQuery, and the tooltip override
' always returns Nothing.
#Region "Imports"
Imports System.Xml
Imports Microsoft.AnalysisServices
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.ChartingEngine
Imports Cydalio.Win.OLAP.Olap
Imports Cydalio.Olap.Command
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
#End Region
Partial Public Class AdomdPivotTable
    Inherits PivotTable
    Private mParser As Parser

    Protected Overrides Sub BuildFilterFromSubCube()
        ' The base build runs first, so PivotFilters already reflects the subcube when the measure
        ' flags are set.
        MyBase.BuildFilterFromSubCube()
        If PivotFilters.Count > 0 Then
            PivotData.MeasureNotSpecified = False
            PivotData.MeasureInFilter = True
        End If
        ' Returns early when the grid or cell set is missing or the grid is not initialized, but
        ' the filter flags set above still apply.
        If MyBase.PivotGrid Is Nothing OrElse MyBase.CellSet Is Nothing Then
            Return
        End If
        If (Not MyBase.PivotGrid.GridInitialized) Then
            Return
        End If
        Dim Hierarchies As New List(Of PivotHierarchy)
        Dim FilterAxis As AdomdClient.CubeAxis = CellSet.FilterAxis
        Dim key As String
        Dim tp As PivotHierarchy
        For Each filterHier As AdomdClient.Hierarchy In FilterAxis.Set.Hierarchies
            key = filterHier.UniqueName
            tp = PivotHierarchies(key)
            If (Not Hierarchies.Contains(tp)) Then
                Hierarchies.Add(tp)
            End If
        Next
        Hierarchies.Clear()
        ' Continues only when the filter axis has exactly one tuple with at least one member; two
        ' tuples, or one empty tuple, return here.
        If (FilterAxis.Set.Tuples.Count <> 1) Then
            Return
        End If
        If (FilterAxis.Set.Tuples(0).Members.Count = 0) Then
            Return
        End If
        For Each hier As Hierarchy In Cube.Hierarchies
            ' Cube hierarchies not yet keyed in PivotHierarchies by unique name each get a
            ' temporary hierarchy.
            If Not PivotHierarchies.Contains(hier.UniqueName) Then
                BuildTempHierarchy(hier)
            End If
        Next
        ' The cube is rebuilt only when it is valid.
        If Cube.IsValid Then
            Cube.Rebuild()
        End If
    End Sub

    Protected Overrides Function GetToolTip(ByVal axis As RangeRows, ByVal hPos As Integer, ByVal aPos As Integer) As String
        Dim cs As AdomdClient.CellSet = CType(MyBase.CellSet, AdomdClient.CellSet)
        Dim axisCount As Integer = cs.Axes.Count
        axisCount = ((axis.Cube.Axes(axis.Index).IsMeasuresDefined AndAlso Not PivotAxis.ShowMeasuresAtMemeberPosition) AndAlso axis.Cube.Axes(axis.Index).BaseHierarchies.Count = 0) Xor (axis.AxisNumber = 1)
        Return Nothing
    End Function


    Protected Overrides Sub ExecuteQueryAsSnapshot()
        ExecuteSnapshotQuery()
    End Sub
#Region "Query Parsing Process"



#End Region

End Class
