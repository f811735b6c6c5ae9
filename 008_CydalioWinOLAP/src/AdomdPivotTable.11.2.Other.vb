' Finds the first hierarchy on the first pivot layout axis that IsIconSet rejects and returns that
' hierarchy's members through GetIconSetMembers_old. Reaching it requires a loaded cell set with a
' first axis and a layout whose first axis holds hierarchies.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Public Overrides Function GetIconSetMembers() As Members
        Dim iconMembers As Members
        Dim iconSetCount As Integer
        Dim i As Integer
        Dim level As Integer
        Dim iconHierarchy As Hierarchy

        iconMembers = New Members()

        ' Each failed guard returns the empty collection made above, so callers get an empty
        ' Members rather than Nothing.
        If mvarCellSet Is Nothing Then Return iconMembers
        If mvarCellSet.Axes.Count <= 0 Then Return iconMembers
        If mvarCellSet.Axes(0) Is Nothing Then Return iconMembers
        If PivotLayout.Axes.Count <= 0 Then Return iconMembers
        If PivotLayout.Axes(0).Hierarchies.Count <= 0 Then Return iconMembers

        iconHierarchy = Nothing
        iconSetCount = PivotLayout.Axes(0).Hierarchies.Count

        If iconSetCount = 1 Then
            ' With exactly one hierarchy, only the Data and Filter axes search; Column or any
            ' other mvarAxis value keeps iconHierarchy Nothing and ends empty.
            Select Case mvarAxis
                Case PivotAxisIndex.Column
                    Return iconMembers

                Case PivotAxisIndex.Data, PivotAxisIndex.Filter
                    For level = 0 To PivotLayout.Axes(0).Hierarchies.Count - 1
                        If Not IsIconSet(PivotLayout.Axes(0).Hierarchies(level).Hierarchy) Then
                            iconHierarchy = PivotLayout.Axes(0).Hierarchies(level).Hierarchy
                        End If
                        If iconHierarchy IsNot Nothing Then
                            Exit For
                        End If
                    Next
            End Select

        ElseIf iconSetCount > 1 Then
            ' Takes the first hierarchy that IsIconSet rejects: hierarchies [iconset, A, B] yield
            ' A.
            For i = 0 To PivotLayout.Axes(0).Hierarchies.Count - 1
                If Not IsIconSet(PivotLayout.Axes(0).Hierarchies(i).Hierarchy) Then
                    iconHierarchy = PivotLayout.Axes(0).Hierarchies(i).Hierarchy
                End If
                If iconHierarchy IsNot Nothing Then
                    Exit For
                End If
            Next

        End If

        ' No qualifying hierarchy found also means an empty result.
        If iconHierarchy Is Nothing Then Return iconMembers

        iconMembers = GetIconSetMembers_old(iconHierarchy)

        Return iconMembers

    End Function

End Class
