Imports Cydalio.Connectors.Olap

Namespace Olap.Data
    ' Members of PivotMeasure that its callers (011's segmentation and distribution menus) use and
    ' that no file holds: here from the data the class already keeps.
    Partial Public Class PivotMeasure

        ' The cube's measure this pivot measure stands for: the one its Name names (the measure's
        ' unique name, or its name or caption as the pivot table's result names it).
        Public ReadOnly Property Measure As Measure
            Get
                If mvarCube Is Nothing Then Return Nothing
                Return mvarCube.Measures.Cast(Of Measure)().FirstOrDefault(Function(MyMeasure) String.Equals(MyMeasure.UniqueName, mvarName, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(MyMeasure.Name, mvarName) OrElse String.Equals(MyMeasure.Caption, mvarName))
            End Get
        End Property

        ' Gives the measure its distribution analysis (with the default settings) unless it has one.
        Public Sub CreateDistributionAnalysis()
            If mvarDistribution Is Nothing Then
                mvarDistribution = New DistributionAnalysis(Me)
            End If
        End Sub

    End Class
End Namespace
