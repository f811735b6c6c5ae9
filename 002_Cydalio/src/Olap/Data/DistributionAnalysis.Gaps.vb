Imports Cydalio.Common.Math.Statistics

Namespace Olap.Data
    ' What 011's distribution run checks before it runs an analysis: the measure's descriptive
    ' statistics and the values they were taken from; no file holds them.
    Partial Public Class DistributionAnalysis

        Public ReadOnly Property Description() As DescriptiveStatistics Implements IDistributionAnalysis.Description
            Get
                If mvarPivotMeasure Is Nothing Then Return Nothing
                Return mvarPivotMeasure.DescriptiveStatistics
            End Get
        End Property

        Public ReadOnly Property DependentVariable() As Double() Implements IDistributionAnalysis.DependentVariable
            Get
                If Description Is Nothing OrElse Description.ValuesY Is Nothing Then Return New Double() {}
                Return Description.ValuesY
            End Get
        End Property

    End Class
End Namespace
