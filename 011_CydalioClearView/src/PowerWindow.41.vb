Option Strict Off
Option Explicit On

Partial Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region "Graph Properties"





#End Region
End Class
