' Two overloads of GetTableAxisIndex report which pivot axis holds a given hierarchy. Each
' searches the hierarchy list of PivotData axis 0, then axis 1, by unique name, and returns Column
' for axis 0, Row for axis 1, or -2 cast to PivotAxisIndex when neither matches. The member
' overload gets the name from the member's parent hierarchy, using
' AdomdHelper.GetParentHeirarchyUniqueName with the cube from CMGetCube.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Get Table Axis Index "

    Private Function GetTableAxisIndex(ByRef MyAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member) As PivotAxisIndex
        ' Determine myTableAxis
        Const MyTableAxisInvalid As Integer = -2
        ' MyTableAxis stays at -2 throughout, so every path that finds no match returns -2 and
        ' callers must test for that value.
        Dim MyTableAxis As PivotAxisIndex = CType(MyTableAxisInvalid, PivotAxisIndex)
        '
        If MyTableAxis = MyTableAxisInvalid Then
            If Me.PivotData.Axes Is Nothing Then
                Return MyTableAxis
            End If
            If Me.PivotData.Axes.Count <= 0 Then
                Return MyTableAxis
            End If
            ' Axis 0 is searched first, so a hierarchy found on both axes reports Column; an empty
            ' axis 0 goes on to axis 1.
            If Me.PivotData.Axes(0).Hierarchies.Count > 0 AndAlso Not Me.PivotData.Axes(0).Hierarchies.Find(AdomdHelper.GetParentHeirarchyUniqueName(Me.CMGetCube, MyAdomdMember)) Is Nothing Then
                Return PivotAxisIndex.Column
            End If
        End If
        '
        If MyTableAxis = MyTableAxisInvalid Then
            If Me.PivotData.Axes Is Nothing Then
                Return MyTableAxis
            End If
            ' Axis 1 only exists when there are at least two axes, so a one-axis layout ends here
            ' with -2.
            If Me.PivotData.Axes.Count <= 1 Then
                Return MyTableAxis
            End If
            If Me.PivotData.Axes(1).Hierarchies.Count <= 0 Then
                Return MyTableAxis
            End If
            ' A result of Nothing from Find means the hierarchy is not on axis 1, so control falls
            ' through to return -2.
            If Not Me.PivotData.Axes(1).Hierarchies.Find(AdomdHelper.GetParentHeirarchyUniqueName(Me.CMGetCube, MyAdomdMember)) Is Nothing Then
                Return PivotAxisIndex.Row
            End If
        End If

        Return MyTableAxis

    End Function

    ''' <summary>
    ''' Uses the hierarchy's own UniqueName instead of looking up a parent hierarchy, and follows
    ''' the same axis 0, then axis 1 order.
    ''' </summary>
    Private Function GetTableAxisIndex(ByRef MyHierarchy As Hierarchy) As PivotAxisIndex
        ' Determine myTableAxis
        Const MyTableAxisInvalid As Integer = -2
        Dim MyTableAxis As PivotAxisIndex = CType(MyTableAxisInvalid, PivotAxisIndex)
        '
        If MyTableAxis = MyTableAxisInvalid Then
            If Me.PivotData.Axes Is Nothing Then
                Return MyTableAxis
            End If
            If Me.PivotData.Axes.Count <= 0 Then
                Return MyTableAxis
            End If
            ' A hierarchy found on both axes reports Column, because axis 0 is checked first.
            If Me.PivotData.Axes(0).Hierarchies.Count > 0 AndAlso Not Me.PivotData.Axes(0).Hierarchies.Find(MyHierarchy.UniqueName) Is Nothing Then
                Return PivotAxisIndex.Column
            End If
        End If
        '
        If MyTableAxis = MyTableAxisInvalid Then
            If Me.PivotData.Axes Is Nothing Then
                Return MyTableAxis
            End If
            If Me.PivotData.Axes.Count <= 1 Then
                Return MyTableAxis
            End If
            If Me.PivotData.Axes(1).Hierarchies.Count <= 0 Then
                Return MyTableAxis
            End If
            If Not Me.PivotData.Axes(1).Hierarchies.Find(MyHierarchy.UniqueName) Is Nothing Then
                Return PivotAxisIndex.Row
            End If
        End If

        Return MyTableAxis

    End Function

#End Region

End Class
