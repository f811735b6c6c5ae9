#Region " Imports "
Imports C1.Win.C1Command
#End Region

Partial Public Class DockStartPage
    Inherits C1DockingTabPage

#Region " Controls "
#End Region

End Class
