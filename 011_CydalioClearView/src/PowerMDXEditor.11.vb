#If TARGET_DB <> "HYPERION9" Then

Option Strict Off
Option Explicit On

Partial Public Class PowerMDXEditor
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements IStatusBar, Win.OLAP.IPivotTableEvents, Common.ISuperToolTip
	Implements Common.ILicense, Common.IColorSchema, Common.IImageList









End Class

#End If
