Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP

Partial Public Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements ISuperToolTip
    Implements IDesignOlapReport
    Implements IPivotTableEvents
    Implements IQueryHistory
    Implements ILicense
    Implements IImageList
    Implements IColorSchema



End Class
