Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Class PowerMDXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements IPivotTableEvents
    Implements ISuperToolTip
    Implements ILicense
    Implements IColorSchema
    Implements IImageList

End Class
