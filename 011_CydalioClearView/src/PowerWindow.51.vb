' Forwards the context menu's Copy and Paste commands to OnRBCopyPanel and OnRBPastePanel, so both
' entry points share one implementation.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source


Partial Public Class PowerWindow
  Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Context Menu Preparation"

#Region "IPowerWindow"


  Private Sub OnMenuCopy(ByVal MySender As Object, ByVal e As System.EventArgs)

    ' Passes Nothing as sender, so the handler cannot identify the menu item that raised it.
    Me.OnRBCopyPanel(Nothing, System.EventArgs.Empty)

  End Sub

  Private Sub OnMenuPaste(ByVal MySender As Object, ByVal e As System.EventArgs)

    Me.OnRBPastePanel(Nothing, System.EventArgs.Empty)

  End Sub

#End Region

#End Region

End Class
