Imports C1.Win.C1Command

Imports Cydalio.Common
Imports Cydalio.Win.Controls

Partial Class DockStartPage
  Inherits C1DockingTabPage
  Implements ISuperToolTip
  Implements Common.IColorSchema
  Implements Common.ILicense

End Class
