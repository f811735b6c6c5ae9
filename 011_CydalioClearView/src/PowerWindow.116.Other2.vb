' Left out (README): written for another window designer (ActivePowerDcoument, DoDocking, RibbonWindowText, ConditionalRibbonTab, UpdateRibbonState: names no part holds); the plain version is in PowerWindow.Gaps.vb. Moved line for line from PowerWindow.116.vb.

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

Partial Public Class PowerWindow

    ''' <summary>
    ''' Runs when the selected tab of the fill dock changes. It sets the window caption, then either
    ''' calls ShowGraph or, for an unchanged document, calls UpdateRibbonState. Nothing happens
    ''' while IsApplicationClosing is True.
    ''' </summary>
    Private Sub DockingTabFill_SelectedIndexChanged(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim ABaseDocument As IBaseDocument
        Dim DoCheckStartCube, IsDocument As Boolean

        ABaseDocument = ActivePowerDcoument
        If Not IsApplicationClosing Then
            If DoDocking.FillControl IsNot Nothing Then
                If ABaseDocument Is Nothing Then
                    ' With no active document the caption is just "Clear View". A document caption
                    ' of "Sales" gives "Clear View - Sales", and a Nothing caption falls back to
                    ' "Clear View".
                    RibbonWindowText = "Clear View"
                Else
                    If ABaseDocument.Caption IsNot Nothing Then
                        RibbonWindowText = "Clear View - " & ABaseDocument.Caption
                    Else
                        RibbonWindowText = "Clear View"
                    End If
                End If
                ' The start page counts as no document, so the conditional ribbon tab is shown and
                ' the start-cube path is taken.
                If TypeOf (DoDocking.FillControl) Is DockStartPage Then
                    ABaseDocument = Nothing
                    IsDocument = False
                Else
                    ' IsDocument is True only when IsDocumentChanged is False, so a changed
                    ' document takes the same path as no document.
                    IsDocument = Not IsDocumentChanged
                End If
                If ABaseDocument Is Nothing Or Not IsDocument Then
                    ConditionalRibbonTab.Visible = True
                    DoCheckStartCube = True
                Else
                    ' This is reached only by an unchanged, real document while a fill control
                    ' exists, so it yields False here and control passes to UpdateRibbonState.
                    DoCheckStartCube = DoDocking.FillControl Is Nothing
                End If
            Else
                ' Having no fill control at all also leads to ShowGraph.
                DoCheckStartCube = True
            End If
            ' ShowGraph needs DistributionRibbonTab to exist. Without that tab, a start page or
            ' changed document gets neither call.
            If DoCheckStartCube AndAlso DistributionRibbonTab IsNot Nothing Then
                ShowGraph()
            Else
                If IsDocument Then
                    UpdateRibbonState()
                End If
            End If
        End If
    End Sub

End Class
