Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions

Namespace Win.OLAP.Source

''' <summary>
''' A dialog for defining a pivot parameter
''' </summary>
Partial Public Class DialogParameter
   Inherits C1.Win.C1Ribbon.C1RibbonForm
   Implements Common.IColorSchema

End Class

End Namespace
