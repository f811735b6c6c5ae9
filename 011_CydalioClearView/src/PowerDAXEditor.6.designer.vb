Imports Cydalio.Common
Imports Cydalio.Win.OLAP

Partial Public Class PowerDAXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, IDAXTableEvents, ISuperToolTip, ILicense, IColorSchema, IImageList

    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
End Class
