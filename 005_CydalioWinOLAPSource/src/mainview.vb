' Defines a named list type for SmartPanel items, inheriting List(Of SmartPanel) with no added
' members.
#Region " Imports "

Imports Cydalio.Common
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls
Imports Cydalio.BIAnalysis.RankStability

#End Region

Public Class CascadePanels
    Inherits List(Of SmartPanel)
End Class
