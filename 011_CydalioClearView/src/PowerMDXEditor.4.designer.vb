Partial Class PowerMDXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, Win.OLAP.IPivotTableEvents, Common.ISuperToolTip, Common.ILicense, Common.IColorSchema, Common.IImageList

End Class
