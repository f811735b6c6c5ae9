Imports C1.Win.C1Preview

Partial Public Class FormPrintReport
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Does nothing when no item is passed. An item that matches no case is also ignored.
    ''' </summary>
    Private Sub RibbonClick(ByVal MyRibbobItem As C1.Win.C1Ribbon.RibbonItem)
        Dim PageSettings As Printing.PageSettings
        Dim DefaultPageSettings As Printing.PageSettings

        If MyRibbobItem Is Nothing Then
            Return
        End If

        ' Select Case True runs only the first case whose test is true, so the order of the
        ' cases decides which branch handles an item.
        Select Case True
            Case MyRibbobItem Is ctlPrint
                Me.ReportPreview.Print()
            Case MyRibbobItem Is ctlPageSetup
                Me.ReportPreview.PageSetup()
            Case MyRibbobItem Is ctlZoomIn OrElse MyRibbobItem Is ctlZoomIn2
                Me.ReportPreview.ZoomIn()
            Case MyRibbobItem Is ctlZoomOut OrElse MyRibbobItem Is ctlZoomOut2
                Me.ReportPreview.ZoomOut()
            Case MyRibbobItem Is ctlOrientationPortrait
                ' The current settings are cloned and the changed copy is assigned back, so
                ' the preview's own object is not altered in place and the property setter
                ' receives the new orientation.
                PageSettings = CType(Me.ReportPreview.PageSettings.Clone(), Printing.PageSettings)
                PageSettings.Landscape = False
                Me.ReportPreview.PageSettings = PageSettings
            Case MyRibbobItem Is ctlOrientationLandscape
                DefaultPageSettings = CType(Me.ReportPreview.PageSettings.Clone(), Printing.PageSettings)
                DefaultPageSettings.Landscape = True
                Me.ReportPreview.PageSettings = DefaultPageSettings
            ' Each of these paired controls runs the same action, so both buttons for an
            ' action must be listed in its case.
            Case MyRibbobItem Is ctlRefresh OrElse MyRibbobItem Is ctlRefresh2
                Me.ReportPreview.RefreshPreview()
            Case MyRibbobItem Is ctlFitToPage
                Me.ReportPreview.ZoomMode = CType(3, ZoomModeEnum)
            ' Catches any item inside the zoom menu. It must stay below the cases for named
            ' items, because an earlier match wins.
            Case MyRibbobItem.Parent Is ctlZoomMenu
                Select Case True
                    Case MyRibbobItem Is ctlFitToPage
                        Me.ReportPreview.ZoomMode = CType(3, ZoomModeEnum)
                    ' ZoomFactor is a ratio of actual size, so 0.1 shows the page at 10% and
                    ' 10.0 at 1000%.
                    Case MyRibbobItem Is ctlZoom10
                        Me.ReportPreview.ZoomFactor = 0.1
                    Case MyRibbobItem Is ctlZoom25
                        Me.ReportPreview.ZoomFactor = 0.25
                    Case MyRibbobItem Is ctlZoom50
                        Me.ReportPreview.ZoomFactor = 0.5
                    Case MyRibbobItem Is ctlZoom75
                        Me.ReportPreview.ZoomFactor = 0.75
                    Case MyRibbobItem Is ctlZoom100
                        Me.ReportPreview.ZoomFactor = 1.0
                    Case MyRibbobItem Is ctlZoom150
                        Me.ReportPreview.ZoomFactor = 1.5
                    Case MyRibbobItem Is ctlZoom200
                        Me.ReportPreview.ZoomFactor = 2.0
                    Case MyRibbobItem Is ctlZoom500
                        Me.ReportPreview.ZoomFactor = 5.0
                    Case MyRibbobItem Is ctlZoom1000
                        Me.ReportPreview.ZoomFactor = 10.0
                End Select
            Case MyRibbobItem Is ctlPrintLayoutSingle
                ' The layout changes are grouped inside one LayoutSection, which is disposed
                ' at End Using.
                Using layoutAction As New C1PreviewPane.LayoutSection(Me.ReportPreview, CType(524287, HistorySavedActionsEnum))
                    Me.ReportPreview.FixedLayout = True
                    Me.ReportPreview.PageLayout = CType(0, PageLayoutEnum)
                    Me.ReportPreview.PageColumns = 1
                    Me.ReportPreview.PageRows = 1
                    Me.ReportPreview.ZoomMode = CType(3, ZoomModeEnum)
                End Using
            Case MyRibbobItem Is ctlTwoPages
                Using layoutAction As New C1PreviewPane.LayoutSection(Me.ReportPreview, CType(524287, HistorySavedActionsEnum))
                    Me.ReportPreview.FixedLayout = True
                    Me.ReportPreview.PageLayout = CType(2, PageLayoutEnum)
                    Me.ReportPreview.PageColumns = 2
                    Me.ReportPreview.PageRows = 1
                End Using
            Case MyRibbobItem Is ctlFourPages
                Using layoutAction As New C1PreviewPane.LayoutSection(Me.ReportPreview, CType(524287, HistorySavedActionsEnum))
                    Me.ReportPreview.FixedLayout = True
                    Me.ReportPreview.PageLayout = CType(2, PageLayoutEnum)
                    Me.ReportPreview.PageColumns = 2
                    Me.ReportPreview.PageRows = 2
                End Using
            Case MyRibbobItem Is ctlEightPages
                Using layoutAction As New C1PreviewPane.LayoutSection(Me.ReportPreview, CType(524287, HistorySavedActionsEnum))
                    Me.ReportPreview.FixedLayout = True
                    Me.ReportPreview.PageLayout = CType(2, PageLayoutEnum)
                    Me.ReportPreview.PageColumns = 4
                    Me.ReportPreview.PageRows = 2
                End Using
            ' Shows four columns by three rows, giving 4 × 3 = 12 pages at once.
            Case MyRibbobItem Is ctlTwelvePages
                Using layoutAction As New C1PreviewPane.LayoutSection(Me.ReportPreview, CType(524287, HistorySavedActionsEnum))
                    Me.ReportPreview.FixedLayout = True
                    Me.ReportPreview.PageLayout = CType(2, PageLayoutEnum)
                    Me.ReportPreview.PageColumns = 4
                    Me.ReportPreview.PageRows = 3
                End Using
            Case MyRibbobItem Is ctlFind
                Me.ctlFindPanel.Show()
                Me.ActiveControl = Me.ctlFindText
            Case MyRibbobItem Is ctlGoToPage
                Me.ctlGoToPagePanel.Show()
                Me.ActiveControl = Me.ctlGoToPageText
            Case MyRibbobItem Is ctlOutline
                Me.ctlOutlinePanel.Show()
                ' Focus goes to the third child of the outline view's first child control.
                ' This depends on that control's internal child order.
                Me.ActiveControl = Me.ctlOutlineView.Controls(0).Controls(2)
            Case MyRibbobItem Is ctlExport
                Me.ReportPreview.ExportDocument()
            Case MyRibbobItem Is ctlSaveAs
                Me.ReportPreview.SaveDocument()
            Case MyRibbobItem Is ctlFirstPage
                Me.ReportPreview.StartPageIndex = 0
            Case MyRibbobItem Is ctlPreviousPage
                Me.ReportPreview.StartPageIndex -= 1
            Case MyRibbobItem Is ctlNextPage
                Me.ReportPreview.StartPageIndex += 1
            Case MyRibbobItem Is ctlLastPage
                ' Page indexes start at zero, so 12 pages give a last index of 11. With no
                ' pages the value is -1.
                Me.ReportPreview.StartPageIndex = Me.ReportPreview.Pages.Count - 1
        End Select

    End Sub

End Class
