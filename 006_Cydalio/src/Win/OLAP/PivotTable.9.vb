' Gives the abstract pivot grid, built on the C1FlexGrid control, two overridable hooks that take
' the usual sender and event-argument pair, so they can be wired up as event handlers.
#Region " Imports "

Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.Pivot
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports System.Drawing.Drawing2D
Imports C1.Win.C1SuperTooltip
Imports System.Security.Permissions
Imports Cydalio.Common.Localization
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Drawing
Imports System.Security
Imports C1.Win.C1InputPanel
Imports Cydalio.Win.Controls.Dialogs

#End Region

Namespace Win.OLAP

  Partial Public MustInherit Class PivotTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid

#Region " Hierarchies "

#End Region

#Region " Levels "

    ''' <summary>
    ''' The body is empty, so a call here has no effect unless a derived class overrides it.
    ''' </summary>
    Protected Overridable Sub OnLevelClicked(ByVal MySender As Object, ByVal e As EventArgs)

    End Sub

#End Region

#Region " Hierarchies "

    ''' <summary>
    ''' Also empty, like OnLevelClicked; any behaviour comes only from an override in a derived
    ''' class.
    ''' </summary>
    Protected Overridable Sub OnHierarchyClicked(ByVal MySender As Object, ByVal e As EventArgs)

    End Sub

#End Region

  End Class

End Namespace
