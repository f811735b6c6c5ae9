Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Common
Imports Cydalio.Common

Namespace Win.OLAP.Source
Partial Public Class DialogExceptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Static Members "

#End Region

#Region " Members "

#Region "Element inputs"

#End Region

#End Region

#Region " Methods "

#End Region

#Region " Properties "

#End Region

End Class
End Namespace
