Imports Cydalio.Solutions
Imports Cydalio.Common.Strings

Namespace Win.OLAP.Source

    Partial Public Class ParameterValueSource
        Inherits UserControl

    End Class

End Namespace
