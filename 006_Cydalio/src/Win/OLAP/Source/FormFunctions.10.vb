Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Actions
Imports Cydalio.Win.OLAP.Objects
Imports Cydalio.Win.OLAP.Source.Operations.ExcelView

Namespace Win.OLAP.Source
    Partial Public Class FormFunctions
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Common.IColorSchema


    End Class
End Namespace
