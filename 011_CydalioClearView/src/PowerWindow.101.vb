Option Strict Off
Option Explicit On

Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Sparklines Context SubMenus "


#End Region

End Class
