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
    ''' <summary>
    ''' MyIndex is 1-based: 1 gives "A.", 26 "Z.", 27 "AA.", 28 "AB.". Two letters reach only
    ''' index 702 ("ZZ.").
    ''' </summary>
    Private Function GetGridNumerPrefix(ByVal MyIndex As Integer) As String
        Dim Alpha As String = ""
        Dim MI As Integer = MyIndex - 1
        Dim additional As Integer = CInt(Math.Floor(MI / 26))
        Dim remaining As Integer = MI Mod 26
        If additional > 0 Then
            Alpha = Chr(64 + additional) & Chr(65 + remaining)
        Else
            Alpha = Chr(65 + remaining)
        End If
        Return String.Format("{0}.", Alpha)
    End Function

    ''' <summary>
    ''' Filter flags are set before the grid checks, so they apply even when the grid is not yet
    ''' ready.
    ''' </summary>
    Protected Overrides Sub BuildFilterFromSubCube()
        ' The base call runs first because the PivotFilters count below depends on it.
        MyBase.BuildFilterFromSubCube()
        If PivotFilters.Count > 0 Then
            PivotData.MeasureNotSpecified = False
            PivotData.MeasureInFilter = True
        End If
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
        ' Only a single, non-empty filter tuple goes on to build temporary hierarchies.
        If (FilterAxis.Set.Tuples.Count <> 1) Then
            Return
        End If
        If (FilterAxis.Set.Tuples(0).Members.Count = 0) Then
            Return
        End If
        For Each hier As Hierarchy In Cube.Hierarchies
            ' Hierarchies already in PivotHierarchies are skipped, so none gets a second
            ' temporary copy.
            If Not PivotHierarchies.Contains(hier.UniqueName) Then
                BuildTempHierarchy(hier)
            End If
        Next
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
    Protected Overrides Function ParseQueryAsSnapShot(ByVal pivotQuery As PivotQuery) As Boolean
        If (pivotQuery.QueryUsageMode = QueryUsageMode.Batch) Then
            Return False
        End If
        Dim xmlDoc As New XmlDocument
        ' Malformed CurrentMdx throws here, before any section is read.
        xmlDoc.LoadXml(pivotQuery.CurrentMdx)
        ' Without a valid name no other section is read.
        If (Not ParsePivotName(pivotQuery)) Then
            Return False
        End If
        ParsePivotProperties(pivotQuery)
        ParsePivotStyles(pivotQuery)
        ParsePivotMeasures(pivotQuery)
        ParsePivotParameters(pivotQuery)
        ParsePivotGraphs(pivotQuery)
        ParseCellNotes(pivotQuery)
        ParsePivotShowModes(pivotQuery)
        ' AndAlso short-circuits, so the row axis is not parsed when the column axis fails.
        ' The same holds for the filter axis after the subcube axis.
        If Not (ParseColumnAxis(pivotQuery) AndAlso ParseRowAxis(pivotQuery)) Then
            Return False
        End If
        If Not (ParseSubcubeAxis(pivotQuery) AndAlso ParseFilterAxis(pivotQuery)) Then
            Return False
        End If
        Return True
    End Function

    Private Sub ParsePivotGraphs(ByVal pivotQuery As PivotQuery)
    End Sub

    Private Function ParseSubcubeAxis(ByVal pivotQuery As PivotQuery) As Boolean
        Return True
    End Function

#End Region

End Class
