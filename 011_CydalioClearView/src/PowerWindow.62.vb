' Adds one ribbon split button to the filter ribbon for each filter member in the top pivot
' table's parsed query, and routes clicks on those buttons back to that pivot table. Each split
' button, its "Organize" entry and its "Remove" entry carry the same filter object in their Tag.
' The click handlers read that Tag and pass it to TopCVPivotTable.PerformOperation as either a
' remove or a replace operation. The buttons are only appended to RibbonFilter and are never
' removed there, so the caller decides when the ribbon is emptied.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Utilities
Imports Cydalio.Repositories
Imports Cydalio.Win.Controls.Utilities

Imports Cydalio.Win.OLAP
Imports System.Windows.Forms
Imports Cydalio.Win.Common

Imports Cydalio.Win.SQL

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.C1Report
Imports Cydalio.Win.Controls

Imports C1.Framework
Imports C1.Win.C1Command

Imports Cydalio.Win.OLAP.Filters
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.C1FlexGridObject
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP.Server
Imports Cydalio.IBusinessAnalysis
Imports System.runtime.Remoting
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis
Imports C1.Win.C1Input
Imports Cydalio.ClearView.Forms
Imports Cydalio.Common.StringUtils
Imports Cydalio.Common.UniqueCodeUtils
Imports Cydalio.Win.CSharpControls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Forms
Imports Cydalio.Win.OLAP.Server.Forms
Imports Cydalio.Win.OLAP.Server.Components
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Common.Integration
Imports Cydalio.Solutions.ClearView
Imports Cydalio.Integration.PowerStudio

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, ISQLTableEvents
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, IStatusBar
    Implements IRankTrendTableEvents, IDistributionAnalysisEvents, IDAXTableEvents
    Implements IPivotGraph3DEvents, IPivotGraphEvents, ISmartPanel
    Implements IExplorers, Cydalio.Common.ILicense, IExecuteDocuments, ICurrentObjects
    Implements Cydalio.Common.IImageList, Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization, Cydalio.Common.IColorSchema

    

#Region " Private Methods "

    ''' <summary>
    ''' Walks the query's filter collection in order and appends a split button per filter, with a
    ''' separator before each one unless the ribbon is still empty.
    ''' </summary>
    Private Sub InitialiseFilterMenus(ByVal MyPivotTable As PivotTable)

        Dim strText As String
        Dim btnMenu As RibbonButton
        Dim Filter As ParserFilterMember
        Dim ToolTip As String
        Dim btnRemove As CVRibbonButton
        Dim btnAll As RibbonSplitButton
        Dim strBody As String

        ' The whole chain from the pivot table down to Filters must exist, or nothing is added.
        If MyPivotTable Is Nothing Then Exit Sub
        If MyPivotTable.Query Is Nothing Then Exit Sub
        If MyPivotTable.Query.Parser Is Nothing Then Exit Sub
        If MyPivotTable.Query.Parser.Filters Is Nothing Then Exit Sub

        If MyPivotTable.Query.Parser.Filters.Count > 0 Then
            For Each Filter In MyPivotTable.Query.Parser.Filters

                ' Fresh button objects are needed for every filter, because each one carries its
                ' own Tag and its own click handlers.
                btnAll = New RibbonSplitButton
                btnMenu = New RibbonButton
                btnRemove = New CVRibbonButton

                strText = Filter.RefMember

                ' Select Case True takes the first true case, so a measures dimension gets the
                ' measures icon even if another flag is also set.
                Select Case True
                    Case Filter.Dimension.IsMeasures
                        btnAll.SmallImage = Me.ImageListDimensions.Images(54)
                    Case Filter.Dimension.IsTime
                        btnAll.SmallImage = Me.ImageListDimensions.Images(51)
                    Case Filter.Dimension.IsParentChild
                        btnAll.SmallImage = Me.ImageListDimensions.Images(52)
                    Case Else
                        btnAll.SmallImage = Me.ImageListDimensions.Images(53)
                End Select

                ToolTip = String.Empty
                ' The tooltip title uses the raw RefMember, so an empty reference leaves the title
                ' blank while the button text still reads "Unknown".
                ToolTip = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
                ToolTip = Replace(ToolTip, "@Title", Filter.RefMember)
                ToolTip = ToolTip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
                ToolTip = ToolTip & "<table>"

                ' A single property row shows the hierarchy's unique name under the title and
                ' rule.
                strBody = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                strBody = Replace(strBody, "@PropertyName", "Hierarchy")
                strBody = Replace(strBody, "@PropertyValue", Filter.Hierarchy.UniqueName)

                ToolTip = ToolTip & strBody
                ToolTip = ToolTip & "</table>"

                btnAll.ToolTip = ToolTip

                If String.IsNullOrEmpty(strText) Then
                    strText = "Unknown"
                End If
                btnAll.Text = strText
                btnAll.ToolTip = ToolTip

                ' Long captions are cut to keep the ribbon compact. For example, a 25-character
                ' member shows its first 20 characters plus "...", which makes 23 characters.
                If strText.Length > 20 Then
                    btnAll.Text = strText.Substring(0, System.Math.Min(20, strText.Length)) & "..."
                End If

                btnMenu.SmallImage = Me.ImageListMenu.Images(45)

                ' Clicking either the split button itself or its organize entry opens the
                ' replace-filter flow for the same filter.
                AddHandler btnAll.Click, AddressOf OnMenuReplaceFilter
                AddHandler btnMenu.Click, AddressOf OnMenuReplaceFilter

                btnMenu.Text = "Organize Measures"
                btnMenu.ToolTip = "Organize Measures"
                ' The caption depends on whether the filter's hierarchy belongs to the measures
                ' dimension.
                If Not Filter.Hierarchy.Dimension.IsMeasures Then
                    btnMenu.Text = "Organize Members"
                    btnMenu.ToolTip = "Organize Members"
                End If
                btnMenu.Tag = Filter

                btnRemove.SmallImage = Me.ImageListMenu.Images(7)
                AddHandler btnRemove.Click, AddressOf OnMenuRemoveFilter
                btnRemove.Text = "Remove"
                btnRemove.ToolTip = "Remove"
                btnRemove.Tag = Filter

                btnAll.Items.Add(btnMenu)
                btnAll.Items.Add(btnRemove)
                ' All three buttons hold the same ParserFilterMember, and the handlers depend on
                ' that Tag type.
                btnAll.Tag = Filter

                ' A separator is placed only between entries, never before the first one.
                If Me.RibbonFilter.Items.Count > 0 Then
                    Me.RibbonFilter.Items.Add(New RibbonSeparator)
                End If
                Me.RibbonFilter.Items.Add(btnAll)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Removes the filter stored in the clicked remove entry's Tag from the top pivot table.
    ''' </summary>
    Private Sub OnMenuRemoveFilter(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim btnMenu As CVRibbonButton

        If MySender Is Nothing Then Exit Sub
        ' The comparison is on the exact runtime type, so a sender of any derived type is ignored.
        If MySender.GetType IsNot GetType(CVRibbonButton) Then Exit Sub

        btnMenu = MySender

        If btnMenu.Tag Is Nothing Then Exit Sub
        ' Only a Tag whose runtime type is exactly ParserFilterMember is accepted. Any other Tag,
        ' or the absence of a top pivot table, ends the handler silently.
        If btnMenu.Tag.GetType IsNot GetType(ParserFilterMember) Then Exit Sub
        If Me.TopCVPivotTable Is Nothing Then Exit Sub

        Me.TopCVPivotTable.PerformOperation(PivotTableOperations.RemoveFilter, btnMenu.Tag)

    End Sub

    ''' <summary>
    ''' Shared click handler for the split button and its organize entry. It forwards the Tag to the
    ''' pivot table as a replace-filter request.
    ''' </summary>
    Private Sub OnMenuReplaceFilter(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim objTag As Object

        If MySender Is Nothing Then Exit Sub
        If Me.TopCVPivotTable Is Nothing Then Exit Sub

        objTag = Nothing

        ' Both the plain and split button types expose Tag separately, so each is cast on its own.
        ' Senders of any other exact type leave objTag as Nothing.
        Select Case True
            Case MySender.GetType Is GetType(RibbonButton)
                objTag = CType(MySender, RibbonButton).Tag
            Case MySender.GetType Is GetType(RibbonSplitButton)
                objTag = CType(MySender, RibbonSplitButton).Tag
        End Select

        If objTag Is Nothing Then Exit Sub

        ' A ParserFilterMember, PivotFilter or Hierarchy tag all trigger the same ReplaceFilter
        ' operation. Tags of any other type are ignored.
        Select Case True
            Case objTag.GetType Is GetType(ParserFilterMember)
                Me.TopCVPivotTable.PerformOperation(PivotTableOperations.ReplaceFilter, objTag)
            Case objTag.GetType Is GetType(PivotFilter)
                Me.TopCVPivotTable.PerformOperation(PivotTableOperations.ReplaceFilter, objTag)
            Case objTag.GetType Is GetType(Hierarchy)
                Me.TopCVPivotTable.PerformOperation(PivotTableOperations.ReplaceFilter, objTag)
        End Select

    End Sub


#End Region


End Class
