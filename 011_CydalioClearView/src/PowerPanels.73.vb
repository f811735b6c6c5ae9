' Turns the filter members of a pivot table's query into ribbon menus and sends menu clicks back
' to the pivot table as filter operations. Each member gets a split button with an Organize entry
' and a Remove entry, and all three carry the member in their Tag so the handlers can recover it.
' The split button's own click and the Organize entry lead to ReplaceFilter, while Remove leads to
' RemoveFilter. The handlers act on Me.PivotTable, not on the table passed in when the menus were
' built.
Option Strict Off
Imports C1.Win.C1InputPanel
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports System.Drawing
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Controls.Editors
Imports System.Data.SqlClient

Imports C1.Win.C1Input

Imports Cydalio.Win.Controls.CEditorEvents
Imports Cydalio.Win.SQL
Imports C1.Win.C1Chart
Imports C1.Win.C1Report
Imports C1.Win.C1SuperTooltip.C1SuperTooltip
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, ISQLTableEvents
#Region "Methods- Helpers - Filters"

    ''' <summary>
    ''' Appends one split-button entry per filter member of the table's query to the Home tab's
    ''' Pivot Data Filter Axis group. The group is not cleared here, so entries add to whatever it
    ''' already holds.
    ''' </summary>
    Private Sub InitialiseFilterMenus(ByVal MyPivotTable As Cydalio.Win.OLAP.PivotTable)
        Dim sText As String
        Dim b1 As RibbonButton
        Dim mf1 As Cydalio.OlapParser.ParserFilterMember
        Dim sPV As String
        Dim b2 As CVRibbonButton
        Dim k1 As RibbonSplitButton
        Dim s As String

        ' Each guard returns quietly, so the group is left as it was when the query has no filter
        ' parser or no member list.
        If MyPivotTable Is Nothing Then Return
        If MyPivotTable.ParserBuilder Is Nothing Then Return
        If MyPivotTable.ParserBuilder.FilterParser Is Nothing Then Return
        If MyPivotTable.ParserBuilder.FilterParser.ParserFilterMembers Is Nothing Then Return

        If MyPivotTable.ParserBuilder.FilterParser.ParserFilterMembers.Count > 0 Then
            For Each mf1 In MyPivotTable.ParserBuilder.FilterParser.ParserFilterMembers
                k1 = New RibbonSplitButton
                b1 = New RibbonButton
                b2 = New CVRibbonButton
                sText = mf1.Caption

                ' Select Case True takes the first case that holds, so a measures dimension gets
                ' image 54 even if it also counts as time, and the parent-child check applies only
                ' to dimensions that are neither.
                Select Case True
                    Case mf1.Dimension.IsMeasures
                        k1.SmallImage = Me.ImageList16.Images(54)
                    Case mf1.Dimension.IsTime
                        k1.SmallImage = Me.ImageList16.Images(51)
                    Case mf1.Hierarchy.IsParentChildHierarchy
                        k1.SmallImage = Me.ImageList16.Images(52)
                    Case Else
                        k1.SmallImage = Me.ImageList16.Images(53)
                End Select

                s = String.Empty
                ' The tooltip is HTML: a title row with the caption, a grey rule, then one
                ' Hierarchy row whose placeholders are filled in by Replace.
                s = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
                s = Replace(s, "@Title", mf1.Caption)
                s &= "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
                s &= "<table>"
                sPV = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                sPV = Replace(sPV, "@PropertyName", "Hierarchy")
                sPV = Replace(sPV, "@PropertyValue", mf1.Hierarchy.Caption)
                s &= sPV
                s &= "</table>"
                k1.ToolTip = s

                ' An empty or Nothing caption is shown as "Unknown". A caption longer than 20
                ' characters is cut, so a 25-character caption shows its first 20 characters
                ' followed by "...".
                If String.IsNullOrEmpty(sText) Then sText = "Unknown"
                k1.Text = sText
                If sText.Length > 20 Then
                    k1.Text = sText.Substring(0, Math.Min(20, sText.Length)) & "..."
                End If

                b1.SmallImage = Me.ImageList16.Images(45)
                ' The split button and its Organize entry share the replace handler, and both find
                ' mf1 through their Tag.
                AddHandler k1.Click, AddressOf Me.OnMenuReplaceFilter
                AddHandler b1.Click, AddressOf Me.OnMenuReplaceFilter
                b1.Text = "Organize Measures"
                b1.ToolTip = "Organize Measures"
                ' The label is chosen from the hierarchy's dimension, while the icon above was
                ' chosen from mf1.Dimension.
                If Not mf1.Hierarchy.Dimension.IsMeasures Then
                    b1.Text = "Organize Members"
                    b1.ToolTip = "Organize Members"
                End If
                b1.Tag = mf1

                b2.SmallImage = Me.ImageList16.Images(7)
                AddHandler b2.Click, AddressOf Me.OnMenuRemoveFilter
                b2.Text = "Remove"
                b2.ToolTip = "Remove"
                b2.Tag = mf1

                k1.Items.Add(b1)
                k1.Items.Add(b2)
                k1.Tag = mf1

                ' A separator goes in only when the group already has items, so the first entry in
                ' an empty group has none before it. Because the group is not cleared, existing
                ' items also get a separator after them.
                If Me.RGPivotDataFilterAxis.Items.Count > 0 Then
                    Me.RGPivotDataFilterAxis.Items.Add(New RibbonSeparator())
                End If
                Me.RGPivotDataFilterAxis.Items.Add(k1)
            Next
        End If
    End Sub

    Private Sub OnMenuRemoveFilter(ByVal MySender As Object, ByVal e As System.EventArgs)

        ' The checks compare exact types, so a sender or Tag of a derived type is ignored.
        If MySender Is Nothing OrElse MySender.GetType IsNot GetType(CVRibbonButton) Then Return
        Dim b2 As CVRibbonButton
        b2 = CType(MySender, CVRibbonButton)
        If b2.Tag Is Nothing OrElse b2.Tag.GetType IsNot GetType(Cydalio.OlapParser.ParserFilterMember) Then Return
        If Me.PivotTable Is Nothing Then Return

        ' The filter member stored in the Tag is passed to the operation.
        Me.PivotTable.DoThisOperation(PivotTableOperations.RemoveFilter, b2.Tag)
    End Sub

    Private Sub OnMenuReplaceFilter(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim f As Object

        If MySender Is Nothing Then Return
        If Me.PivotTable Is Nothing Then Return

        f = Nothing
        Select Case True
            ' Only a sender whose exact type is RibbonButton or RibbonSplitButton supplies a Tag.
            ' Any other sender leaves f as Nothing, and the handler returns.
            Case MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonButton)
                f = CType(MySender, C1.Win.C1Ribbon.RibbonButton).Tag
            Case MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonSplitButton)
                f = CType(MySender, C1.Win.C1Ribbon.RibbonSplitButton).Tag
        End Select

        If f Is Nothing Then Return

        ' The three accepted Tag types all make the same ReplaceFilter call, and any other type
        ' does nothing.
        Select Case True
            Case f.GetType Is GetType(Cydalio.OlapParser.ParserFilterMember)
                Me.PivotTable.DoThisOperation(PivotTableOperations.ReplaceFilter, f)
            Case f.GetType Is GetType(Cydalio.Olap.Data.PivotFilter)
                Me.PivotTable.DoThisOperation(PivotTableOperations.ReplaceFilter, f)
            Case f.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                Me.PivotTable.DoThisOperation(PivotTableOperations.ReplaceFilter, f)
        End Select

    End Sub




#End Region

End Class
