' Returns the members of the first non-measures hierarchy on axis 0 for use as icon set members.
' Every early exit returns an empty Members collection rather than Nothing, so callers can always
' iterate the result.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable

    Inherits PivotTable

#Region " Public Methods "

    Public Overrides Function GetIconSetMembers() As Members

        Dim oMembers As Members
        Dim oHierarchy As Hierarchy
        Dim iHierCount As Integer
        Dim bSearch As Boolean

        oMembers = New Members

        ' A missing cell set, a cell set with no columns, or an axis 0 with no hierarchies all
        ' yield the empty collection.
        If Me.mvarCellSet Is Nothing = True Then Return oMembers
        If Me.mvarCellSet.Columns.Count <= 0 Then Return oMembers
        If Me.mvarCellSet.Columns(0) Is Nothing = True Then Return oMembers

        If Me.Axes.Count <= 0 OrElse Me.Axes(0).Hierarchies.Count <= 0 Then Return oMembers

        oHierarchy = Nothing
        iHierCount = Me.Axes(0).Hierarchies.Count

        If iHierCount = 1 Then
            'A single hierarchy on the columns is the measures one.
            If Me.MeasuresAxis = PivotAxisIndex.Columns Then Return oMembers
            ' A lone hierarchy is searched only when measures are hidden or not placed.
            bSearch = Me.MeasuresAxis = PivotAxisIndex.Hidden OrElse Me.MeasuresAxis = PivotAxisIndex.None
        Else
            bSearch = iHierCount > 1
        End If

        If bSearch = True Then
            'Take the first hierarchy that is not the measures.
            For iIndex As Integer = 0 To iHierCount - 1
                If Not Me.Axes(0).Hierarchies(iIndex).Hierarchy.IsMeasures Then
                    oHierarchy = Me.Axes(0).Hierarchies(iIndex).Hierarchy
                End If
                ' Stops at the first match, so hierarchies Measures, Product, Time yield Product.
                If oHierarchy IsNot Nothing Then Exit For
            Next
        End If

        ' If every hierarchy is measures, the empty collection is returned.
        If oHierarchy IsNot Nothing Then
            oMembers = Me.GetHierarchyMembers(oHierarchy)
        End If

        Return oMembers
    End Function

#End Region

End Class
