' Gathers, from the current cell set, the members on the column or row axis that share the given
' member's hierarchy. Every member of every tuple on the chosen axis is tested. An empty
' collection comes back when there is no cell set, the axis is absent, or the axis index is
' neither Columns nor Rows.
Option Strict On
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer.Adomd
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Solutions.ActiveReports2


Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Function GetDimensionMembers(ByRef MyAdomdMember As Member, ByVal MyTableAxisIndex As PivotAxisIndex) As AdomdMembers
        Dim MyReturnValue As AdomdMembers = New AdomdMembers
        ' With no query result yet, an empty collection is returned instead of Nothing, so callers
        ' can loop over it.
        If mvarCellSet Is Nothing Then Return MyReturnValue
        Select Case MyTableAxisIndex
            Case PivotAxisIndex.Columns
                ' Columns read axis 0 and Rows read axis 1; the count check avoids an out-of-range
                ' index when the result has fewer axes.
                If mvarCellSet.Axes.Count > 0 Then
                    If mvarCellSet.Axes(0) Is Nothing Then Return MyReturnValue
                    For Each TuplePosition As Position In mvarCellSet.Axes(0).Positions
                        ' Positions are tuples; with tuples (Year.2023, Product.Bikes) and
                        ' (Year.2024, Product.Bikes) and a Year member, this yields 2023 and 2024,
                        ' while a Product member passes Bikes to Add twice.
                        For Each TupleMember As Member In TuplePosition.Members
                            Dim AxisMember As Member = TupleMember
                            ' Matching is by hierarchy only, so any member of that hierarchy
                            ' matches, at any level.
                            If AdomdHelper.GetParentHeirarchyUniqueName(CType(Me.Cube, Cube), AxisMember) = AdomdHelper.GetParentHeirarchyUniqueName(CType(Me.Cube, Cube), MyAdomdMember) Then
                                MyReturnValue.Add(AxisMember)
                            End If
                        Next
                    Next
                    Return MyReturnValue
                End If
                Return MyReturnValue
            Case PivotAxisIndex.Rows
                If mvarCellSet.Axes.Count > 1 Then
                    If mvarCellSet.Axes(1) Is Nothing Then Return MyReturnValue
                    ' Same walk as the column case, over axis 1.
                    For Each TuplePosition As Position In mvarCellSet.Axes(1).Positions
                        For Each TupleMember As Member In TuplePosition.Members
                            Dim AxisMember As Member = TupleMember
                            If AdomdHelper.GetParentHeirarchyUniqueName(CType(Me.Cube, Cube), AxisMember) = AdomdHelper.GetParentHeirarchyUniqueName(CType(Me.Cube, Cube), MyAdomdMember) Then
                                MyReturnValue.Add(AxisMember)
                            End If
                        Next
                    Next
                    Return MyReturnValue
                End If
                Return MyReturnValue
        End Select
        ' Reached only for axis indices other than Columns and Rows.
        Return MyReturnValue
    End Function
End Class
