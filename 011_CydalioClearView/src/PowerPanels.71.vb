Option Strict On
Option Explicit On

Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.OlapParser
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.ClearView.Repositories.Segments
Imports Cydalio.BIAnalysis.Segmentation.Interfaces
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel
    Implements ISegmentationControlEvents
    Implements ISQLTableEvents


    ''' <summary>
    ''' Handles the split button and its "Organize" item.
    ''' </summary>
    Private Sub OnMenuReplaceReportFilter(ByVal MySender As Object, ByVal e As System.EventArgs)
        '//
        Dim myDocument As IBaseDocument
        '//
        Dim MenuButton As RibbonButton
        Dim MenuDropDown As RibbonSplitButton
        '//
        If MySender Is Nothing Then Exit Sub
        '//
        myDocument = Me.CurrentDocument
        If myDocument Is Nothing Then Exit Sub
        '//
        Select Case True
            ' This is an exact type match, so a subclass such as CVRibbonButton is not handled
            ' here.
            Case MySender.GetType Is GetType(RibbonButton)
                MenuButton = CType(MySender, RibbonButton)
                If MenuButton.Tag Is Nothing Then Exit Sub
                Call CType(myDocument, CVMultiReport).OnReplaceReportFilter(MenuButton.Tag)
            Case MySender.GetType Is GetType(RibbonSplitButton)
                MenuDropDown = CType(MySender, RibbonSplitButton)
                If MenuDropDown.Tag Is Nothing Then Exit Sub
                Call CType(myDocument, CVMultiReport).OnReplaceReportFilter(MenuDropDown.Tag)
        End Select
        '//
    End Sub

    ''' <summary>
    ''' Handles the "Remove" item.
    ''' </summary>
    Private Sub OnMenuRemoveReportFilter(ByVal MySender As Object, ByVal e As System.EventArgs)
        '//
        Dim myDocument As IBaseDocument
        '//
        Dim MenuButton As RibbonButton
        '//
        If MySender Is Nothing Then Exit Sub
        '//
        myDocument = Me.CurrentDocument
        If myDocument Is Nothing Then Exit Sub
        '//
        If MySender.GetType.BaseType IsNot GetType(RibbonButton) Then Exit Sub
        '//
        MenuButton = CType(MySender, RibbonButton)
        If MenuButton.Tag Is Nothing Then Exit Sub
        Call CType(myDocument, CVMultiReport).OnRemoveReportFilter(MenuButton.Tag)
        '//
    End Sub

End Class
