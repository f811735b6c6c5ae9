' Handles a change of ribbon tab selection. It does nothing during startup or for a null sender.
' The start page builds its menus when its tab becomes selected. The conditional, distribution and
' segmentation tabs fill their explorers lazily, only when the right docking tab is visible and
' the explorer is still empty, with a wait cursor and progress text around the work. The other
' listed tabs take no action.
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

' Moved out of PowerPanels.137.vb: OnRibbonTabSelected builds each analysis tab's menus once
' (InitialiseStartPageMenus, InitialiseSegmentationMenus, a parameterless InitialiseConditionalMenus,
' explorers read as item lists) in another ribbon design that no file holds; only PowerPanels.121,
' written for that design, attaches it. It stays out of the build (README).

    Private Sub OnRibbonTabSelected(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        ' While mvarIsStartup is True, every selection change is ignored.
        If mvarIsStartup Then
            Return
        End If

        If MySender Is Nothing Then
            Return
        End If

        Select Case True
            Case MySender Is RTHome

            Case MySender Is RTStartPage
                If RTStartPage.Selected Then
                    InitialiseStartPageMenus()
                End If

            Case MySender Is RTPivotTable

            Case MySender Is RTGraph

            Case MySender Is RTDAXTable

            Case MySender Is RTRankTrend

            Case MySender Is RTSQLTable

            Case MySender Is RTConditionalAnalysis
                ' These cases do not test Selected, so they run on any change the tab reports
                ' while the explorer is empty. Once the explorer is filled, the count test skips
                ' them.
                If DockingTabRight.Visible AndAlso ConditionalExplorer.Items.Count = 0 Then
                    SetCursor(Cursors.WaitCursor)
                    SetPanelProgress("Initialising Conditional menus...", True)
                    InitialiseConditionalMenus()
                    SetPanelProgress(String.Empty, False)
                    SetCursor(Cursors.Default)
                End If

            Case MySender Is RTDistributionAnalysis
                If DockingTabRight.Visible AndAlso DistributionExplorer.Nodes.Count = 0 Then
                    SetCursor(Cursors.WaitCursor)
                    SetPanelProgress("Initialising Distribution menus...", True)
                    ' False is passed through to RunDistribution for each measure that
                    ' InitialiseDistibutionMenus finds.
                    InitialiseDistibutionMenus(False)
                    SetPanelProgress(String.Empty, False)
                    SetCursor(Cursors.Default)
                End If

            Case MySender Is RTSegmentationAnalysis
                If DockingTabRight.Visible AndAlso SegmentationExplorer.Nodes.Count = 0 Then
                    SetCursor(Cursors.WaitCursor)
                    SetPanelProgress("Initialising Segementation menus...", True)
                    InitialiseSegmentationMenus()
                    SetPanelProgress(String.Empty, False)
                    SetCursor(Cursors.Default)
                End If
        End Select

    End Sub


End Class
