Option Strict Off
Option Explicit On

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common.Analysis
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm




End Class
