' Handles two docking-tab events of the ribbon form. When a tab page is closing, its controls are
' cleared if it is a DockStartPage or is not an IBaseDocument, so document pages keep their
' controls. When the right docking tab's selection changes and it has pages but no selected tab,
' ShowFirstVisibleTab picks one.
#Region "Imports"
Imports System.IO.Path
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.C1Excel
Imports C1.Win.C1Report
Imports C1.C1Report
Imports Cydalio.Common
Imports Cydalio.Common.Conversion
Imports Cydalio.Common.Utility
Imports Cydalio.DBServer
Imports Cydalio.Win
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.AxisCaption
Imports Cydalio.Win.Controls.Branding
Imports Cydalio.Win.Controls.Common
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.Primitives

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Olap.Data.Segmentation
Imports Cydalio.Olap.SSAS
Imports Cydalio.BIAnalysis
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports C1.Win.C1Input
Imports C1.Win.C1Chart
Imports Cydalio.OLAP.Config
Imports System.Data.OleDb

#End Region
Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm


    Private Sub DockingTabFill_TabPageClosing(ByVal MySender As Object, ByVal e As C1.Win.C1Command.TabPageCancelEventArgs)
        Dim I As C1.Win.C1Command.C1DockingTabPage
        Dim ATabPageInterface As System.Type, DoSetDockingTabProperty As Boolean

        ' A DockStartPage skips the interface lookup and always has its controls cleared.
        DoSetDockingTabProperty = TypeOf (e.TabPage) Is DockStartPage

        If Not DoSetDockingTabProperty Then
            ' For Dependency Document, when the Application is Clossing
            ATabPageInterface = e.TabPage.GetType.GetInterface(GetType(Cydalio.Win.OLAP.Source.IBaseDocument).FullName)

        End If
        If DoSetDockingTabProperty Or ATabPageInterface Is Nothing Then
            I = e.TabPage
            ' Here iterate the TabPage and remove all Controls.

            I.Controls.Clear()

        End If

    End Sub
    Private Sub DockingTabRight_SelectedIndexChanged(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim TabVisibleExists As Boolean, NoDocking As Boolean

        TabVisibleExists = DockingTabRight.TabPages.Count > 0
        ' With zero pages there is nothing to show, so SelectedTab is not checked.
        If TabVisibleExists Then
            NoDocking = DockingTabRight.SelectedTab Is Nothing
            If NoDocking Then
                ShowFirstVisibleTab(DockingTabRight)
            End If
        End If
    End Sub
End Class
