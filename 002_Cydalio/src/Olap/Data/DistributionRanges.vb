' A typed list of distribution ranges, with no added behaviour.
Namespace Olap.Data
    Public Class DistributionRanges
        Inherits List(Of IDistributionRange)

    End Class

End Namespace
