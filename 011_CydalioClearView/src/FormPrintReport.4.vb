' Left out (README): the print dialog: called only by pieces that are themselves left out.
Imports C1.Win.C1Preview

Partial Public Class FormPrintReport
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Sends a ribbon item to the matching action on the preview pane ppMain. Items are matched by
    ''' object identity with Is, so two ribbon items such as ctlZoomIn and ctlZoomIn2 can share one
    ''' action, and an item that matches no case does nothing.
    ''' </summary>
    Private Sub RibbonClick(ByVal MyRibbobItem As C1.Win.C1Ribbon.RibbonItem)
        Dim PageSettings As Printing.PageSettings
        Dim DefaultPageSettings As Printing.PageSettings

        ' A null item returns at once, so the later check of MyRibbobItem.Parent never runs on
        ' Nothing.
        If MyRibbobItem Is Nothing Then
            Return
        End If

        ' Select Case True runs only the first case whose condition is True, so the order of the
        ' cases decides which branch wins when an item could match more than one.
        Select Case True
            Case MyRibbobItem Is ctlPrint
                Me.ppMain.Print()
            Case MyRibbobItem Is ctlPageSetup
                Me.ppMain.PageSetup()
            Case MyRibbobItem Is ctlZoomIn OrElse MyRibbobItem Is ctlZoomIn2
                Me.ppMain.ZoomIn()
            Case MyRibbobItem Is ctlZoomOut OrElse MyRibbobItem Is ctlZoomOut2
                Me.ppMain.ZoomOut()
            Case MyRibbobItem Is ctlOrientationPortrait
                ' The page settings are cloned, changed and assigned back whole rather than edited
                ' in place, so the pane receives a new PageSettings object through its setter.
                PageSettings = CType(Me.ppMain.PageSettings.Clone(), Printing.PageSettings)
                PageSettings.Landscape = False
                Me.ppMain.PageSettings = PageSettings
            Case MyRibbobItem Is ctlOrientationLandscape
                DefaultPageSettings = CType(Me.ppMain.PageSettings.Clone(), Printing.PageSettings)
                DefaultPageSettings.Landscape = True
                Me.ppMain.PageSettings = DefaultPageSettings
            Case MyRibbobItem Is ctlRefresh OrElse MyRibbobItem Is ctlRefresh2
                Me.ppMain.RefreshPreview()
            Case MyRibbobItem Is ctlFitToPage
                Me.ppMain.ZoomMode = ZoomModeEnum.WholePage
            ' This is reached only by items that matched none of the cases above, and it picks a
            ' fixed zoom factor for the item under ctlZoomMenu. A factor of 1.0 is actual size, so
            ' ctlZoom25 gives 0.25, a quarter of it. An item under that menu that matches no inner
            ' case changes nothing.
            Case MyRibbobItem.Parent Is ctlZoomMenu
                Select Case True
                    Case MyRibbobItem Is ctlFitToPage
                        Me.ppMain.ZoomMode = ZoomModeEnum.WholePage
                    Case MyRibbobItem Is ctlZoom10
                        Me.ppMain.ZoomFactor = 0.1
                    Case MyRibbobItem Is ctlZoom25
                        Me.ppMain.ZoomFactor = 0.25
                    Case MyRibbobItem Is ctlZoom50
                        Me.ppMain.ZoomFactor = 0.5
                    Case MyRibbobItem Is ctlZoom75
                        Me.ppMain.ZoomFactor = 0.75
                    Case MyRibbobItem Is ctlZoom100
                        Me.ppMain.ZoomFactor = 1.0
                    Case MyRibbobItem Is ctlZoom150
                        Me.ppMain.ZoomFactor = 1.5
                    Case MyRibbobItem Is ctlZoom200
                        Me.ppMain.ZoomFactor = 2.0
                    Case MyRibbobItem Is ctlZoom500
                        Me.ppMain.ZoomFactor = 5.0
                    Case MyRibbobItem Is ctlZoom1000
                        Me.ppMain.ZoomFactor = 10.0
                End Select
            Case MyRibbobItem Is ctlPrintLayoutSingle
                ' Each layout choice sets its properties inside a LayoutSection on ppMain, which
                ' the Using block disposes once all the settings are made.
                Using layoutAction As New C1PreviewPane.LayoutSection(Me.ppMain, HistorySavedActionsEnum.All)
                    Me.ppMain.FixedLayout = True
                    Me.ppMain.PageLayout = PageLayoutEnum.SinglePage
                    Me.ppMain.PageColumns = 1
                    Me.ppMain.PageRows = 1
                    Me.ppMain.ZoomMode = ZoomModeEnum.WholePage
                End Using
            Case MyRibbobItem Is ctlTwoPages
                Using layoutAction As New C1PreviewPane.LayoutSection(Me.ppMain, HistorySavedActionsEnum.All)
                    Me.ppMain.FixedLayout = True
                    ' The page grid is PageColumns by PageRows, so this case shows 2 x 1 = 2
                    ' pages, and the cases below give 2 x 2 = 4, 4 x 2 = 8 and 4 x 3 = 12. Unlike
                    ' the single-page case, these keep the current zoom mode.
                    Me.ppMain.PageLayout = CType(2, PageLayoutEnum)
                    Me.ppMain.PageColumns = 2
                    Me.ppMain.PageRows = 1
                End Using
            Case MyRibbobItem Is ctlFourPages
                Using layoutAction As New C1PreviewPane.LayoutSection(Me.ppMain, HistorySavedActionsEnum.All)
                    Me.ppMain.FixedLayout = True
                    Me.ppMain.PageLayout = CType(2, PageLayoutEnum)
                    Me.ppMain.PageColumns = 2
                    Me.ppMain.PageRows = 2
                End Using
            Case MyRibbobItem Is ctlEightPages
                Using layoutAction As New C1PreviewPane.LayoutSection(Me.ppMain, HistorySavedActionsEnum.All)
                    Me.ppMain.FixedLayout = True
                    Me.ppMain.PageLayout = CType(2, PageLayoutEnum)
                    Me.ppMain.PageColumns = 4
                    Me.ppMain.PageRows = 2
                End Using
            Case MyRibbobItem Is ctlTwelvePages
                Using layoutAction As New C1PreviewPane.LayoutSection(Me.ppMain, HistorySavedActionsEnum.All)
                    Me.ppMain.FixedLayout = True
                    Me.ppMain.PageLayout = CType(2, PageLayoutEnum)
                    Me.ppMain.PageColumns = 4
                    Me.ppMain.PageRows = 3
                End Using
            ' Find, go-to-page and outline each show their panel and then move keyboard focus into
            ' it, so the user can type or navigate at once.
            Case MyRibbobItem Is ctlFind
                Me.ctlFindPanel.Show()
                Me.ActiveControl = Me.ctlFindText
            Case MyRibbobItem Is ctlGoToPage
                Me.ctlGoToPagePanel.Show()
                Me.ActiveControl = Me.ctlGoToPageText
            Case MyRibbobItem Is ctlOutline
                Me.ctlOutlinePanel.Show()
                ' The outline's focus target is found by its position in the control tree. This
                ' needs ctlOutlineView to hold at least one child, and that child to hold at least
                ' three children of its own.
                Me.ActiveControl = Me.ctlOutlineView.Controls(0).Controls(2)
            Case MyRibbobItem Is ctlExport
                Me.ppMain.ExportDocument()
            Case MyRibbobItem Is ctlSaveAs
                Me.ppMain.SaveDocument()
            Case MyRibbobItem Is ctlFirstPage
                ' Page navigation works through StartPageIndex, which is zero-based: the first
                ' page is 0 and, with 10 pages, the last is Pages.Count - 1 = 9. The previous and
                ' next cases shift it by one from its current value.
                Me.ppMain.StartPageIndex = 0
            Case MyRibbobItem Is ctlPreviousPage
                Me.ppMain.StartPageIndex -= 1
            Case MyRibbobItem Is ctlNextPage
                Me.ppMain.StartPageIndex += 1
            Case MyRibbobItem Is ctlLastPage
                Me.ppMain.StartPageIndex = Me.ppMain.Pages.Count - 1
        End Select

    End Sub

End Class
