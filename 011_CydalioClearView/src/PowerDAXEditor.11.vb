Imports Cydalio.Win.OLAP
Imports Cydalio.Common

Partial Public Class PowerDAXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, IDAXTableEvents, ISuperToolTip, ILicense, IColorSchema, IImageList


#Region "Fields"

#End Region

End Class
