' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.ConnectionManager
Imports C1.Win.C1Excel
Imports C1.Win.C1Report
Imports C1.Win.C1Ribbon
Imports PowerPanels.Repositories

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Init Filter Menus"


#End Region

    ''' <summary>
    ''' Builds one split button per slice filter of the given pivot table and appends each to
    ''' C1RibbonAxisFiltersSplitButton. Items are only appended; anything already in that list
    ''' stays. Each split button carries its ParserFilterMember in Tag, as do its two sub-items, so
    ''' the click handlers below can recover the filter from the sender alone.
    ''' </summary>
    Private Sub InitialiseFilterMenus(ByVal MyPivotTable As PivotTable)

        'Add Filters to Slice Buttons

        Dim ParserFilterMember As Cydalio.OlapParser.ParserFilterMember
        Dim Caption As String

        Dim FilterButton As CVRibbonButton
        Dim FilterSplitButton As C1.Win.C1Ribbon.RibbonSplitButton
        Dim ReplaceButton As C1.Win.C1Ribbon.RibbonButton

        Dim ReplaceToolTip As String
        Dim ToolTipItem As String

        ' Each missing link in the chain from pivot table to filter list, and an empty list, ends
        ' the method before any ribbon item is created.
        If MyPivotTable Is Nothing Then Return
        If MyPivotTable.PivotTableReport Is Nothing Then Return
        If MyPivotTable.PivotTableReport.Parser Is Nothing Then Return
        If MyPivotTable.PivotTableReport.Parser.ParserFilters Is Nothing Then Return
        If MyPivotTable.PivotTableReport.Parser.ParserFilters.Count <= 0 Then Return


        'MySlice Filters
        For Each ParserFilterMember In MyPivotTable.PivotTableReport.Parser.ParserFilters

            'Filter Split Button
            FilterSplitButton = New C1.Win.C1Ribbon.RibbonSplitButton

            'Replace Button
            ReplaceButton = New C1.Win.C1Ribbon.RibbonButton

            'Filter Button
            FilterButton = New CVRibbonButton

            Caption = ParserFilterMember.GetName()

            ' Select Case True takes the first flag that is set, so a dimension that reports more
            ' than one flag gets the image of the earliest case: measures, then time, then
            ' calculated, otherwise the default.
            Select Case True
                Case ParserFilterMember.Dimension.IsMeasures
                    FilterSplitButton.SmallImage = Me.HierarchyImageList.Images(50)
                Case ParserFilterMember.Dimension.IsTime
                    FilterSplitButton.SmallImage = Me.HierarchyImageList.Images(47)
                Case ParserFilterMember.Dimension.IsCalculated
                    FilterSplitButton.SmallImage = Me.HierarchyImageList.Images(48)
                Case Else
                    FilterSplitButton.SmallImage = Me.HierarchyImageList.Images(49)
            End Select

            'Tool Tip
            ReplaceToolTip = String.Empty
            ' The tooltip is assembled as ribbon tooltip markup: a title row with the filter name,
            ' a thin grey rule, then a table of property rows.
            ReplaceToolTip = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
            ReplaceToolTip = Replace(ReplaceToolTip, "@Title", ParserFilterMember.GetName())
            ReplaceToolTip = ReplaceToolTip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
            ReplaceToolTip = ReplaceToolTip & "<table>"

            ' Only one property row is added, pairing the label "Hierarchy" with the hierarchy's
            ' unique name.
            ToolTipItem = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
            ToolTipItem = Replace(ToolTipItem, "@PropertyName", "Hierarchy")
            ToolTipItem = Replace(ToolTipItem, "@PropertyValue", ParserFilterMember.Hierarchy.UniqueName)

            ReplaceToolTip = ReplaceToolTip & ToolTipItem
            ReplaceToolTip = ReplaceToolTip & "</table>"

            FilterSplitButton.ToolTip = ReplaceToolTip

            ' The fallback applies only to the button text; the tooltip above already used
            ' GetName() directly.
            If String.IsNullOrEmpty(Caption) Then Caption = "Unknown"

            FilterSplitButton.Text = Caption

            ' Long captions are cut to 20 characters plus "...". A 25-character name becomes its
            ' first 20 characters followed by the ellipsis, 23 characters in all, while a name of
            ' exactly 20 characters is kept whole.
            If Caption.Length > 20 Then FilterSplitButton.Text = Caption.Substring(0, System.Math.Min(20, Caption.Length)) & "..."

            ReplaceButton.SmallImage = Me.MenuImageList.Images(43)

            ' Both the split button's main part and its replace item go to OnMenuReplaceFilter.
            ' Both carry the same filter in Tag, so clicking the main part acts like choosing
            ' Organize.
            AddHandler FilterSplitButton.Click, AddressOf OnMenuReplaceFilter
            AddHandler ReplaceButton.Click, AddressOf OnMenuReplaceFilter

            ReplaceButton.Text = "Organize Measures"
            ReplaceButton.ToolTip = "Organize Measures"

            ' The label depends on the hierarchy's dimension: "Organize Measures" for the measures
            ' dimension, "Organize Members" for any other.
            If Not ParserFilterMember.Hierarchy.Dimension.IsMeasures Then
                ReplaceButton.Text = "Organize Members"
                ReplaceButton.ToolTip = "Organize Members"
            End If

            ReplaceButton.Tag = ParserFilterMember

            ' The remove item is a CVRibbonButton, not a plain RibbonButton, so it matches the
            ' type check in OnMenuRemoveFilter and not the one in OnMenuReplaceFilter.
            FilterButton.SmallImage = Me.MenuImageList.Images(7)
            AddHandler FilterButton.Click, AddressOf OnMenuRemoveFilter

            FilterButton.Text = "Remove"
            FilterButton.ToolTip = "Remove"
            FilterButton.Tag = ParserFilterMember

            FilterSplitButton.Items.Add(ReplaceButton)
            FilterSplitButton.Items.Add(FilterButton)
            FilterSplitButton.Tag = ParserFilterMember

            'Add to the Slice Filter Buttons
            If C1RibbonAxisFiltersSplitButton.Items.Count > 0 Then C1RibbonAxisFiltersSplitButton.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)

            ' A separator goes in only when the list already has items. Three filters added to an
            ' empty list give: filter, separator, filter, separator, filter.
            C1RibbonAxisFiltersSplitButton.Items.Add(FilterSplitButton)

        Next

    End Sub

#Region "Menu Events"

    ''' <summary>
    ''' Acts only when the sender's runtime type is exactly CVRibbonButton and its Tag is exactly a
    ''' ParserFilterMember. GetType equality rejects subclasses, so any failed check returns quietly
    ''' without touching the pivot table.
    ''' </summary>
    Private Sub OnMenuRemoveFilter(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim TestMember As CVRibbonButton

        If MySender Is Nothing Then Return
        If Not MySender.GetType Is GetType(CVRibbonButton) Then Return
        TestMember = MySender

        If TestMember.Tag Is Nothing Then Return
        If Not TestMember.Tag.GetType Is GetType(Cydalio.OlapParser.ParserFilterMember) Then Return
        If PivotTable Is Nothing Then Return

        'Perform Remove Slice Filter Member
        PivotTable.PerformPivotTableOperation(Cydalio.Win.OLAP.PivotTableOperations.RemoveSliceFilterMember, TestMember.Tag)

    End Sub

    ''' <summary>
    ''' Accepts a sender whose runtime type is exactly RibbonButton or RibbonSplitButton and takes
    ''' its Tag. Any other sender leaves TestMember as Nothing, so the method returns.
    ''' </summary>
    Private Sub OnMenuReplaceFilter(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim TestMember As Object

        If MySender Is Nothing Then Return
        If PivotTable Is Nothing Then Return

        TestMember = Nothing

        If (MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonButton)) Then

            TestMember = CType(MySender, C1.Win.C1Ribbon.RibbonButton).Tag

        ElseIf (MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonSplitButton)) Then

            TestMember = CType(MySender, C1.Win.C1Ribbon.RibbonSplitButton).Tag

        End If

        'Replace my Filter

        If TestMember Is Nothing Then Return

        ' Three Tag types are accepted and each is passed unchanged to the same
        ' ReplaceSliceFilterMember operation: a ParserFilterMember, a PivotFilter or a Hierarchy.
        ' A Tag of any other type does nothing.
        If (TestMember.GetType Is GetType(Cydalio.OlapParser.ParserFilterMember)) Then
            'Perform Replace Slice Filter Member
            PivotTable.PerformPivotTableOperation(Cydalio.Win.OLAP.PivotTableOperations.ReplaceSliceFilterMember, TestMember)

        ElseIf (TestMember.GetType Is GetType(Cydalio.Olap.Data.PivotFilter)) Then
            PivotTable.PerformPivotTableOperation(Cydalio.Win.OLAP.PivotTableOperations.ReplaceSliceFilterMember, TestMember)

        ElseIf (TestMember.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)) Then
            PivotTable.PerformPivotTableOperation(Cydalio.Win.OLAP.PivotTableOperations.ReplaceSliceFilterMember, TestMember)
            Return
        End If

    End Sub


    'Axis

    Private Sub OnCreateRowAxisFunction(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' The axis handlers below all follow one pattern: the sender must be exactly a
        ' CVRibbonButton and its Tag must be exactly one expected type, checked in that order. The
        ' form's PivotTable is checked last, at click time.
        Dim TestMember As CVRibbonButton

        If MySender Is Nothing Then Return
        If Not MySender.GetType Is GetType(CVRibbonButton) Then Return

        TestMember = MySender

        If TestMember.Tag Is Nothing Then Return
        ' Creating a row axis function needs the Parser object itself as the Tag, not a filter or
        ' function.
        If Not TestMember.Tag.GetType Is GetType(Cydalio.OlapParser.Parser) Then Return

        If PivotTable Is Nothing Then Return

        'Create Row Axis Function...
        PivotTable.PerformPivotTableOperation(Cydalio.Win.OLAP.PivotTableOperations.CreateRowAxisFunction, TestMember.Tag)

    End Sub

    ''' <summary>
    ''' Same as the row version, except that the operation sent is CreateColumnAxisFunction; the Tag
    ''' must again be a Parser.
    ''' </summary>
    Private Sub OnCreateColumnAxisFunction(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim TestMember As CVRibbonButton

        If MySender Is Nothing Then Return
        If Not MySender.GetType Is GetType(CVRibbonButton) Then Return

        TestMember = MySender

        If TestMember.Tag Is Nothing Then Return
        If Not TestMember.Tag.GetType Is GetType(Cydalio.OlapParser.Parser) Then Return


        If PivotTable Is Nothing Then Return

        'Create Column Axis Function...
        PivotTable.PerformPivotTableOperation(Cydalio.Win.OLAP.PivotTableOperations.CreateColumnAxisFunction, TestMember.Tag)

    End Sub

    ''' <summary>
    ''' Editing works on an existing function, so the Tag must be a ParserFunction rather than a
    ''' Parser.
    ''' </summary>
    Private Sub OnEditRowAxisFunction(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim TestMember As CVRibbonButton

        If MySender Is Nothing Then Return
        If Not MySender.GetType Is GetType(CVRibbonButton) Then Return
        TestMember = MySender

        If TestMember.Tag Is Nothing Then Return
        ' There is no separate column variant here; the EditAxisFunction operation gets the
        ' ParserFunction alone.
        If Not TestMember.Tag.GetType Is GetType(Cydalio.OlapParser.ParserFunction) Then Return


        If PivotTable Is Nothing Then Return

        'Edit Axis Function...
        PivotTable.PerformPivotTableOperation(Cydalio.Win.OLAP.PivotTableOperations.EditAxisFunction, TestMember.Tag)

    End Sub

    ''' <summary>
    ''' Removal also expects a ParserFunction Tag and passes it to the single RemoveAxisFunction
    ''' operation.
    ''' </summary>
    Private Sub OnRemoveRowAxisFunction(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim TestMember As CVRibbonButton

        If MySender Is Nothing Then Return
        If Not MySender.GetType Is GetType(CVRibbonButton) Then Return

        TestMember = MySender

        If TestMember.Tag Is Nothing Then Return
        ' A Tag of any other type, including a Parser, makes this handler return without removing
        ' anything.
        If Not TestMember.Tag.GetType Is GetType(Cydalio.OlapParser.ParserFunction) Then Return

        If PivotTable Is Nothing Then Return

        'Remove Axis Function...
        PivotTable.PerformPivotTableOperation(Cydalio.Win.OLAP.PivotTableOperations.RemoveAxisFunction, TestMember.Tag)
    End Sub

#End Region


End Class
