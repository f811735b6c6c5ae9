' Rebuilds the segmentation ribbon controls from the current segmentable measures and from the
' segmentation explorer's settings. The parameterless ResetSegmentationMenus first disables and
' clears the controls. It then gathers measures and hands them to its overload, which fills the
' selected-measure button and picks the first segmented measure as its Tag. After that it reloads
' that measure's segmentation. InitialiseSegAnalysisMenus separately syncs node size, limits and
' dashboard buttons with SegmentationExplorer.
Imports System.Data.Sql
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.Win.C1Ribbon
Imports C1.C1Report

Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D


Imports Cydalio.Common
Imports Cydalio.Common.Utils

Imports Cydalio.Win.Connection
Imports Cydalio.Win.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP.Source

Imports Cydalio.ReportingServices
Imports Cydalio.ReportingServices.Common

Imports Cydalio.Solutions
Imports Cydalio.Solutions.Common
Imports Cydalio.Solutions.Common.PowerPanels
Imports Cydalio.Solutions.Common.ODP

Imports Cydalio.Olap
Imports Cydalio.Olap.Common

Imports Cydalio.OlapServer
Imports Lormetro.Visualization
Imports Lormetro.Core
Imports Cydalio.BIAnalysis.ReportingServices
Imports Cydalio.BIAnalysis.Segmentation
Imports PowerPanels.Console

Partial Public Class PowerPanels
    Inherits C1RibbonForm

#Region "   SEGMENTATION"

    ''' <summary>
    ''' Every control is reset before being rebuilt, so a measure or segmentation that has
    ''' disappeared leaves nothing enabled or pressed behind.
    ''' </summary>
    Private Sub ResetSegmentationMenus()
        'Refreshing Segmentation Ribbon tab
        Dim MySegmentationMeasure As Olap.Data.PivotMeasure
        Dim ActiveSegmentation As Olap.Data.Segmentation
        Dim MyPivotMeasures As Olap.Data.PivotMeasures
        Dim MyEnabled As Boolean

        ' Without any ribbon groups the tab has no controls to refresh, so nothing is touched.
        If RibbonTabSegmentation.Groups.Count = 0 Then Exit Sub

        RibbonTabSegmentation.Enabled = False

        MyEnabled = False
        RTBSegTypeSimple.Enabled = MyEnabled
        RTBSegTypeContribution.Enabled = MyEnabled
        RTBSegTypeMembers.Enabled = MyEnabled
        RTBSegTypeSimple.Pressed = False
        RTBSegTypeContribution.Pressed = False
        RTBSegTypeMembers.Pressed = False
        RBSegViewSimulationSource.Enabled = MyEnabled
        RBSegViewDefault.Enabled = MyEnabled
        RBSegViewContribution.Enabled = MyEnabled
        RBSegViewMembers.Enabled = MyEnabled
        RTSegViewSelected.Enabled = MyEnabled

        RSBSegSelectedMeasure.Text = "(none)"
        RSBSegSelectedMeasure.Tag = Nothing
        ' Clearing Items and Tag here is required because the overload only appends menus and only
        ' sets Tag while it is Nothing.
        RSBSegSelectedMeasure.Items.Clear()
        RSBSegSelectedMeasure.Enabled = False
        RSBSegSelectedMeasure.Tag = Nothing
        RSBSegSelectedMeasure.Enabled = False

        '-----------------------------------------------------------------------------------------------
        'Find all available Data Measures for Segmentation

        MyPivotMeasures = New Olap.Data.PivotMeasures

        ' Select Case True takes only the first matching source: when CubeObjectsExplorer has
        ' measures, SegmentationExplorer is not consulted at all.
        Select Case True
            Case CubeObjectsExplorer IsNot Nothing AndAlso CubeObjectsExplorer.SegmentationMeasures IsNot Nothing
                For Each MyDataMeasure As Olap.Data.PivotMeasure In CubeObjectsExplorer.SegmentationMeasures
                    ' Measures not marked segmentable are left out, so they get no Remove/Edit
                    ' menu.
                    If Not MyDataMeasure.IsSegmentable Then Continue For
                    MyPivotMeasures.Add(MyDataMeasure)
                Next
            Case SegmentationExplorer IsNot Nothing AndAlso SegmentationExplorer.Measures IsNot Nothing
                For Each MyDataMeasure As Olap.Data.PivotMeasure In SegmentationExplorer.Measures
                    If Not MyDataMeasure.IsSegmentable Then Continue For
                    MyPivotMeasures.Add(MyDataMeasure)
                Next
        End Select

        ResetSegmentationMenus(MyPivotMeasures)

        ' The analysis group is enabled only when the overload found a measure that already has a
        ' segmentation and stored it in Tag.
        RGSegAnalysis.Enabled = Not RSBSegSelectedMeasure.Tag Is Nothing

        If RSBSegSelectedMeasure.Tag Is Nothing Then Exit Sub

        ' TryCast leaves the method quietly if Tag holds something other than a PivotMeasure.
        MySegmentationMeasure = TryCast(RSBSegSelectedMeasure.Tag, Olap.Data.PivotMeasure)
        If MySegmentationMeasure Is Nothing Then Exit Sub

        If Not MySegmentationMeasure.HasSegmentation Then Exit Sub

        ActiveSegmentation = MySegmentationMeasure.GetSegmentation

        If ActiveSegmentation IsNot Nothing Then
            LoadSegmentation(ActiveSegmentation, False)
        End If

    End Sub

    ''' <summary>
    ''' Mirrors SegmentationExplorer's node size, node and member limits, and segmentation state
    ''' onto the analysis ribbon; nothing changes when no explorer exists.
    ''' </summary>
    Private Sub InitialiseSegAnalysisMenus()
        Dim MySegmentation As Olap.Data.Segmentation
        Dim Simple As Boolean

        If SegmentationExplorer Is Nothing Then
            Exit Sub
        End If

        RBSegAnalysisInDashboardDefault.Enabled = False
        RBSegAnalysisInDashboardMembers.Enabled = False
        RBSegAnalysisInDashboardContribution.Enabled = False

        ' All three size toggles are released first so that at most one is pressed afterwards; a
        ' NodeSize outside the three cases leaves none pressed.
        RTBSegAnalysisNodeSizeSmall.Pressed = False
        RTBSegAnalysisNodeSizeMedium.Pressed = False
        RTBSegAnalysisNodeSizeLarge.Pressed = False

        Select Case SegmentationExplorer.NodeSize
            Case SANodeSizeEnum.Small
                RTBSegAnalysisNodeSizeSmall.Pressed = True
            Case SANodeSizeEnum.Medium
                RTBSegAnalysisNodeSizeMedium.Pressed = True
            Case SANodeSizeEnum.Large
                RTBSegAnalysisNodeSizeLarge.Pressed = True
        End Select

        RBSegAnalysisMaxNodes.Value = SegmentationExplorer.Settings.MaxNodes
        RBSegAnalysisMaxMembers.Value = SegmentationExplorer.Settings.MaxMembers

        Simple = False
        Simple = SegmentationExplorer.SelectedMeasure.HasSegmentation

        If Simple Then
            MySegmentation = SegmentationExplorer.SelectedMeasure.GetSegmentation

            ' Having a segmentation is not enough: the dashboard buttons need a root plus at least
            ' one node, e.g. a root with zero nodes keeps them disabled.
            Simple = MySegmentation.Root IsNot Nothing AndAlso MySegmentation.Nodes.Count > 0

            RBSegAnalysisInDashboardDefault.Enabled = Simple
            RBSegAnalysisInDashboardMembers.Enabled = Simple
            RBSegAnalysisInDashboardContribution.Enabled = Simple
        End If

    End Sub

    ''' <summary>
    ''' Builds one submenu per segmented measure under the selected-measure button. It relies on the
    ''' caller having cleared Items and Tag; an empty or Nothing list leaves the button as the
    ''' caller set it.
    ''' </summary>
    Private Sub ResetSegmentationMenus(ByVal MySegmentationMeasures As Olap.Data.PivotMeasures)

        Dim MyButton As RibbonButton
        Dim MyMenu As RibbonMenu
        Dim MySubMenu As RibbonButton
        Dim MySegmentationMeasure As Olap.Data.PivotMeasure
        Dim MyText As String

        If MySegmentationMeasures Is Nothing OrElse MySegmentationMeasures.Count <= 0 Then Exit Sub

        RSBSegSelectedMeasure.Enabled = True

        With RSBSegSelectedMeasure
            For Each MySegmentationMeasure In MySegmentationMeasures
                ' Measures without a segmentation are skipped, so the button can be enabled yet
                ' keep Tag Nothing and text "(none)".
                If MySegmentationMeasure.HasSegmentation Then
                    MyText = CStr(MySegmentationMeasure.Caption)

                    ' Only the first segmented measure becomes the selection. Its caption is cut
                    ' for the button: a 25-character caption shows its first 20 characters plus
                    ' "...".
                    If .Tag Is Nothing Then
                        If MyText.Length > 20 Then
                            .Text = MyText.Substring(0, System.Math.Min(20, MyText.Length)) & "..."
                        Else
                            .Text = MySegmentationMeasure.Caption
                        End If
                        .Tag = MySegmentationMeasure
                    End If

                    ' The "Remove/Edit" label is added once, as a header before the first measure
                    ' menu.
                    If .Items.Count = 0 Then
                        .Items.Add(New RibbonLabel("Remove/Edit"))
                    End If

                    MyMenu = New RibbonMenu()
                    ' The submenu shows the full, untruncated caption.
                    MyMenu.Text = MyText
                    MyMenu.SmallImage = Me.ImageList16.Images(77)

                    MyButton = New RibbonButton(My.Resources.EditSegmentation)
                    ' Each Edit and Remove button carries its measure in Tag, so the shared click
                    ' handlers can tell which measure was chosen.
                    MyButton.Tag = MySegmentationMeasure
                    AddHandler MyButton.Click, AddressOf Me.OnEditSelectedSegmentation
                    MyMenu.Items.Add(MyButton)

                    MySubMenu = New RibbonButton(My.Resources.RemoveSegmentation)
                    MySubMenu.SmallImage = Me.ImageList16.Images(7)
                    MySubMenu.Tag = MySegmentationMeasure
                    AddHandler MySubMenu.Click, AddressOf Me.OnRemoveSelectedSegmentation
                    MyMenu.Items.Add(MySubMenu)

                    .Items.Add(MyMenu)
                End If
            Next
        End With
    End Sub

#End Region

End Class
