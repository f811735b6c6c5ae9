' Left out (README): the print dialog: called only by pieces that are themselves left out.
Imports Cydalio.Win.OLAP.Source

Partial Public Class FormPrintReport
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Refreshes the ribbon through UpdateUI only for the property names in the first three cases.
    ''' The other listed names are matched but do nothing, so changes to layout, mouse mode, rulers
    ''' or margins leave the ribbon as it was.
    ''' </summary>
    Private Sub ppMain_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)

        Select Case e.PropertyName
            Case "Busy"
                ' A Busy change refreshes only when Busy turns false, which re-enables every
                ' control that UpdateUI gates on Not Busy.
                If ppMain.Busy Then
                Else
                    UpdateUI()
                End If

            Case "Rows", "StartPageIdx", "Cols", "CurrentHistoryEntry"
                UpdateUI()

            Case "ZoomFactor", "MinZoomFactor", "MaxZoomFactor"
                UpdateUI()

            Case "PreviewScrollPosition"

            Case "PageLayout", "Continuous"

            Case "MouseMode", "ZoomMode"

            Case "ShowRulers"

            Case "HideMargins", "HideMarginsState"

            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Recomputes each ribbon control's Enabled and Pressed state from the preview's current
    ''' properties. It keeps no state of its own, so repeated calls give the same result.
    ''' </summary>
    Private Sub UpdateUI()

        ' This is the zoom factor as a whole percentage, so 0.75 gives 75. CInt rounds, so a
        ' factor of 1.234 gives 123 and no zoom menu item is pressed.
        Dim percent As Integer = CInt(ppMain.ZoomFactor * 100)

        rbtnPageSetup.Enabled = Not ppMain.Busy

        RBPrint.Enabled = Not ppMain.Busy AndAlso ppMain.Document IsNot Nothing
        RBReflow.Enabled = Not ppMain.Busy AndAlso ppMain.Document IsNot Nothing AndAlso ppMain.CanReflow

        RBOrientation.Enabled = (Not ppMain.Busy) AndAlso ppMain.PageSettings IsNot Nothing AndAlso ppMain.CanReflow
        RBOrientation2.Enabled = (Not ppMain.Busy) AndAlso ppMain.PageSettings IsNot Nothing AndAlso ppMain.CanReflow
        RBLandscape.Enabled = (Not ppMain.Busy) AndAlso ppMain.PageSettings IsNot Nothing AndAlso ppMain.CanReflow
        RBPortrait.Enabled = (Not ppMain.Busy) AndAlso ppMain.PageSettings IsNot Nothing AndAlso ppMain.CanReflow

        ' With PageSettings Nothing, both orientation buttons show unpressed instead of failing on
        ' Landscape.
        RBLandscape.Pressed = ppMain.PageSettings IsNot Nothing AndAlso ppMain.PageSettings.Landscape
        RBPortrait.Pressed = ppMain.PageSettings IsNot Nothing AndAlso Not ppMain.PageSettings.Landscape

        RBMultiplePages.Enabled = Not ppMain.Busy
        RBPages1x1.Enabled = Not ppMain.Busy
        RBPages2x1.Enabled = Not ppMain.Busy
        RBPagesCustom.Enabled = Not ppMain.Busy

        RBWholePage.Pressed = ppMain.ZoomMode = C1.Win.C1Preview.ZoomModeEnum.WholePage

        ' A zoom item shows pressed only when percent matches its preset exactly; zooms between
        ' presets leave all nine unpressed.
        mnuZoom10.Pressed = percent = 10
        mnuZoom25.Pressed = percent = 25
        mnuZoom50.Pressed = percent = 50
        mnuZoom75.Pressed = percent = 75
        mnuZoom100.Pressed = percent = 100
        mnuZoom150.Pressed = percent = 150
        mnuZoom200.Pressed = percent = 200
        mnuZoom500.Pressed = percent = 500
        mnuZoom1000.Pressed = percent = 1000

        ' Only these exact grids press a button, so 3 columns by 1 row presses none.
        RBPages1x1.Pressed = ppMain.Cols = 1 AndAlso ppMain.Rows = 1
        RBPages2x1.Pressed = ppMain.Cols = 2 AndAlso ppMain.Rows = 1
        RBPages2x2.Pressed = ppMain.Cols = 2 AndAlso ppMain.Rows = 2
        RBPages4x2.Pressed = ppMain.Cols = 4 AndAlso ppMain.Rows = 2
        RBPages4x3.Pressed = ppMain.Cols = 4 AndAlso ppMain.Rows = 3

        ' StartPageIdx is zero-based. With 5 pages and index 4, Next and Last are disabled; with
        ' no pages, Count - 1 is -1, so both are disabled.
        RBFirstPage.Enabled = (ppMain.StartPageIdx > 0)
        RBPrevPage.Enabled = (ppMain.StartPageIdx > 0)
        RBLastPage.Enabled = (ppMain.StartPageIdx < ppMain.Pages.Count - 1)
        RBNextPage.Enabled = (ppMain.StartPageIdx < ppMain.Pages.Count - 1)

        ' The box shows the page one-based, so index 0 displays "1".
        txtPageNumber.Text = (ppMain.StartPageIdx + 1).ToString()
        txtPageNumber.Enabled = ppMain.Pages.Count > 0
        lblPageCount.Text = ppMain.Pages.Count.ToString()

        ' CurrentHistoryEntry is a zero-based position in History, checked at both ends like the
        ' page buttons.
        RBBack.Enabled = Not ppMain.Busy AndAlso ppMain.CurrentHistoryEntry > 0
        RBForward.Enabled = Not ppMain.Busy AndAlso ppMain.CurrentHistoryEntry < ppMain.History.Count - 1

        RBHand.Pressed = ppMain.MouseMode = C1.Win.C1Preview.MouseModeEnum.Hand
        RBTextHighlight.Pressed = ppMain.MouseMode = C1.Win.C1Preview.MouseModeEnum.SelectText

        RBOnePage.Enabled = Not ppMain.Busy
        RBOnePageContinuous.Enabled = Not ppMain.Busy
        RBTwoPages.Enabled = Not ppMain.Busy
        RBTwoPagesContinuous.Enabled = Not ppMain.Busy

        ' The four buttons cover Continuous on or off with SinglePage or TwoPages; any other
        ' PageLayout presses none.
        RBOnePage.Pressed = Not ppMain.Continuous AndAlso ppMain.PageLayout = C1.Win.C1Preview.PageLayoutEnum.SinglePage
        RBOnePageContinuous.Pressed = ppMain.Continuous AndAlso ppMain.PageLayout = C1.Win.C1Preview.PageLayoutEnum.SinglePage
        RBTwoPages.Pressed = Not ppMain.Continuous AndAlso ppMain.PageLayout = C1.Win.C1Preview.PageLayoutEnum.TwoPages
        RBTwoPagesContinuous.Pressed = ppMain.Continuous AndAlso ppMain.PageLayout = C1.Win.C1Preview.PageLayoutEnum.TwoPages

        txtZoom.Text = String.Format("{0}%", percent)

        ' The slider uses the same percent scale as the text box, so factor bounds of 0.1 and 10
        ' become 10 and 1000.
        trkZoom.Value = percent
        trkZoom.Minimum = CInt(ppMain.MinZoomFactor * 100)
        trkZoom.Maximum = CInt(ppMain.MaxZoomFactor * 100)

    End Sub

End Class
