' Builds the ribbon's report-filter group from the current multi-report document and sends clicks
' on it back to that document. InitialiseReportFilters clears the group, then adds one split
' button per report filter, with a second button for organising members or measures and a third
' for removing the filter. Each of these controls carries its filter in Tag. The two click
' handlers read Tag and pass it to the document's replace or remove method, so the document
' decides what changes. Rebuilding the group again after a change is left to the caller.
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
    ''' Always clears the group first, so calling it again after the filters change leaves no stale
    ''' buttons, and an absent document or empty filter list leaves the group empty.
    ''' </summary>
    Private Sub InitialiseReportFilters()
        '//
        Dim myDocument As IBaseDocument
        Dim ParseTree As ParserFilterMembers
        '//
        Dim ColumnHeaderTooltipCaption As String
        Dim FilterCaption As String
        '//
        Dim MenuButton As RibbonButton
        Dim MenuRemoveButton As CVRibbonButton
        Dim MenuDropDown As RibbonSplitButton
        '//
        Me.RGReportFilters.Items.Clear()
        '//
        myDocument = Me.CurrentDocument
        If myDocument Is Nothing Then Exit Sub
        ' The cast throws if the current document is not a CVMultiReport.
        ParseTree = CType(myDocument, CVMultiReport).GetReportFilters()
        '//
        If ParseTree Is Nothing OrElse ParseTree.Count <= 0 Then Exit Sub
        '//
        ColumnHeaderTooltipCaption = "<b>@Caption</b><hr noshade size=1 color=lightBlue>Hierarchy : @HH"
        '//
        For Each myReportFilter As ParserFilterMember In ParseTree
            '//
            MenuDropDown = New RibbonSplitButton
            MenuButton = New RibbonButton
            MenuRemoveButton = New CVRibbonButton
            '//
            FilterCaption = myReportFilter.Caption
            '//
            Select Case True
                ' Select Case True takes the first true case, so a dimension flagged both as
                ' measures and as time gets the measures icon.
                Case myReportFilter.Dimension.IsMeasures
                    MenuDropDown.LargeImage = Me.ImageList32.Images(54)
                Case myReportFilter.Dimension.IsTime
                    MenuDropDown.LargeImage = Me.ImageList32.Images(51)
                Case myReportFilter.Dimension.IsGeography
                    MenuDropDown.LargeImage = Me.ImageList32.Images(52)
                Case Else
                    MenuDropDown.LargeImage = Me.ImageList32.Images(53)
            End Select
            '//
            MenuDropDown.ToolTip = Replace(ColumnHeaderTooltipCaption, "@Caption", myReportFilter.Caption)
            MenuDropDown.ToolTip = Replace(MenuDropDown.ToolTip, "@HH", myReportFilter.Hierarchy.Caption)
            '//
            If String.IsNullOrEmpty(FilterCaption) Then FilterCaption = "Unknown"
            '//
            MenuDropDown.Text = FilterCaption
            MenuDropDown.ToolTip = MenuDropDown.ToolTip
            ' A 25-character caption shows as its first 20 characters plus "...", which is 23
            ' characters, while the tooltip keeps the full text.
            If FilterCaption.Length > 20 Then
                MenuDropDown.Text = FilterCaption.Substring(0, System.Math.Min(20, FilterCaption.Length)) & "..."
            End If
            '//
            MenuButton.SmallImage = Me.ImageList16.Images(45)
            ' The split button's face and its organise item share one handler, which tells them
            ' apart by their exact type.
            AddHandler MenuDropDown.Click, AddressOf OnMenuReplaceReportFilter
            AddHandler MenuButton.Click, AddressOf OnMenuReplaceReportFilter
            MenuButton.Text = "Organize Measures"
            MenuButton.ToolTip = "Organize Measures"
            If Not myReportFilter.Dimension.IsMeasures Then
                MenuButton.Text = "Organize Members"
                MenuButton.ToolTip = "Organize Members"
            End If
            ' The Tag holds the filter member, which the handlers pass back to the document
            ' unchanged.
            MenuButton.Tag = myReportFilter
            '//
            MenuRemoveButton.SmallImage = Me.ImageList16.Images(7)
            AddHandler MenuRemoveButton.Click, AddressOf OnMenuRemoveReportFilter
            MenuRemoveButton.Text = "Remove"
            MenuRemoveButton.ToolTip = "Remove"
            MenuRemoveButton.Tag = myReportFilter
            '//
            MenuDropDown.Items.Add(MenuButton)
            MenuDropDown.Items.Add(MenuRemoveButton)
            MenuDropDown.Tag = myReportFilter
            '//
            If Me.RGReportFilters.Items.Count > 0 Then
                Me.RGReportFilters.Items.Add(New RibbonSeparator)
            End If
            Me.RGReportFilters.Items.Add(MenuDropDown)
            '//
        Next
        '//
    End Sub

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
            ' The comparison is on the exact runtime type, so a subclass of either control matches
            ' neither case and the click does nothing.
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
