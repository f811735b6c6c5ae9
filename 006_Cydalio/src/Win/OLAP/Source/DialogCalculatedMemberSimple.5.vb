' Declares a six-value integer enumeration nested inside the partial dialog class.
Namespace Win.OLAP.Source
Partial Public Class DialogCalculatedMemberSimple
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Explicit values run contiguously from 0 through 5, with no gaps or duplicates.
    ''' </summary>
    Public Enum ConnectorEnum As Integer
        Sum = 0
        Difference = 1
        DifferenceInPercent = 2
        Ratio = 3
        Markup = 4
        Product = 5
    End Enum

End Class
End Namespace
