' Rebuilds the segmentation ribbon controls from the measures that currently carry segmentation.
' The parameterless ResetSegmentationMenus disables and clears the type, view and selector
' controls, collects candidate measures and passes them to the overload. The overload fills the
' selector with one Remove/Edit submenu per segmented measure and makes the first one the
' selection. SetSegmentationMenus then applies the selected measure's segmentation.
' InitialiseSegAnalysisMenus separately copies the segmentation control's node size and limits
' into the ribbon.
Imports C1.Win.C1Command
Imports C1.Win.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon

Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Combinations
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Common.Runtime
Imports Cydalio.Data
Imports Cydalio.Error
Imports Cydalio.FinancialModel
Imports Cydalio.Olap.Data
Imports Cydalio.Task
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL

Imports PowerPanels.Repositories

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Segmentation Form"



    Private Sub ResetSegmentationMenus()
        Dim MySelectedMeasure As PivotMeasure
        Dim MySegmentation As Global.Cydalio.Olap.Data.Segmentation
        Dim MySegmentationMeasures As PivotMeasures
        Dim MyEnabled As Boolean

        ' An empty group means there is nothing to reset, so every control is left as it was.
        If RGSegmentation.Items.Count = 0 Then Exit Sub
        RGSegmentation.Visible = False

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

        ' The Tag must be cleared here because the overload only picks a selection while the Tag
        ' is Nothing, so the first segmented measure becomes the new selection.
        RSBSegSelectedMeasure.Text = "(none)"
        RSBSegSelectedMeasure.Tag = Nothing
        RSBSegSelectedMeasure.Items.Clear()
        RSBSegSelectedMeasure.Enabled = False
        RSBSegSelectedMeasure.Tag = Nothing
        RSBSegSelectedMeasure.Enabled = False

        MySegmentationMeasures = New PivotMeasures
        ' Select Case True runs only the first true case, so a pivot table with measures always
        ' wins, even when none of its measures is a segmentation; the segmentation control is
        ' consulted only when there is no such pivot table.
        Select Case True
            Case Me.PivotTable IsNot Nothing AndAlso Me.PivotTable.Measures IsNot Nothing
                For Each MyMeasure As PivotMeasure In Me.PivotTable.Measures
                    If MyMeasure.IsSegmentation Then MySegmentationMeasures.Add(MyMeasure)
                Next
            Case Me.SegmentationControl IsNot Nothing AndAlso Me.SegmentationControl.Measures IsNot Nothing
                For Each MyMeasure As PivotMeasure In Me.SegmentationControl.Measures
                    If MyMeasure.IsSegmentation Then MySegmentationMeasures.Add(MyMeasure)
                Next
        End Select

        ResetSegmentationMenus(MySegmentationMeasures)
        ' The view group is usable only when the overload found a segmented measure to select.
        RGSegmentationView.Enabled = RSBSegSelectedMeasure.Tag IsNot Nothing

        If RSBSegSelectedMeasure.Tag Is Nothing Then Exit Sub
        MySelectedMeasure = TryCast(RSBSegSelectedMeasure.Tag, PivotMeasure)
        If MySelectedMeasure Is Nothing Then Exit Sub
        If Not MySelectedMeasure.HasSegmentation Then Exit Sub

        ' CType raises an InvalidCastException if Analysis holds an object of another type; a
        ' Nothing Analysis passes through and is caught on the next line.
        MySegmentation = CType(MySelectedMeasure.Analysis, Global.Cydalio.Olap.Data.Segmentation)
        If MySegmentation Is Nothing Then Exit Sub
        SetSegmentationMenus(MySegmentation, False)
    End Sub

    Private Sub InitialiseSegAnalysisMenus()
        Dim MyEnabled As Boolean
        Dim MySegmentation As Global.Cydalio.Olap.Data.Segmentation

        ' Without a segmentation control, none of the analysis controls are touched.
        If Me.SegmentationControl Is Nothing Then Exit Sub

        RBSegAnalysisInDashboardDefault.Enabled = False
        RBSegAnalysisInDashboardMembers.Enabled = False
        RBSegAnalysisInDashboardContribution.Enabled = False

        RTBSegAnalysisNodeSizeSmall.Pressed = False
        RTBSegAnalysisNodeSizeMedium.Pressed = False
        RTBSegAnalysisNodeSizeLarge.Pressed = False

        ' Exactly one node size button ends up pressed when the size is Small, Medium or Large;
        ' for any other value, all three stay released.
        Select Case Me.SegmentationControl.SANodeSize
            Case SANodeSizeEnum.Small
                RTBSegAnalysisNodeSizeSmall.Pressed = True
            Case SANodeSizeEnum.Medium
                RTBSegAnalysisNodeSizeMedium.Pressed = True
            Case SANodeSizeEnum.Large
                RTBSegAnalysisNodeSizeLarge.Pressed = True
        End Select

        ' The numeric ribbon boxes hold Decimal values, so the integer settings are converted.
        RBSegAnalysisMaxNodes.Value = New Decimal(Me.SegmentationControl.Settings.MaxNodes)
        RBSegAnalysisMaxMembers.Value = New Decimal(Me.SegmentationControl.Settings.MaxMembers)

        MyEnabled = False
        MyEnabled = Me.SegmentationControl.Measure.HasSegmentation
        If MyEnabled Then
            MySegmentation = CType(Me.SegmentationControl.Measure.Analysis, Global.Cydalio.Olap.Data.Segmentation)
            ' Dashboard buttons need both a nodes collection and at least one member; a
            ' segmentation with zero members keeps them disabled.
            MyEnabled = MySegmentation.Nodes IsNot Nothing AndAlso MySegmentation.Members.Count > 0
            RBSegAnalysisInDashboardDefault.Enabled = MyEnabled
            RBSegAnalysisInDashboardMembers.Enabled = MyEnabled
            RBSegAnalysisInDashboardContribution.Enabled = MyEnabled
        End If
    End Sub

    Private Sub ResetSegmentationMenus(ByVal MySegmentationMeasures As PivotMeasures)
        Dim MyCaption As String
        Dim MyEditButton As RibbonButton
        Dim MyMenu As RibbonMenu
        Dim MyRemoveButton As RibbonButton

        ' With no measures, the selector keeps the disabled "(none)" state the caller set.
        If MySegmentationMeasures Is Nothing Then Exit Sub
        If MySegmentationMeasures.Count <= 0 Then Exit Sub

        RSBSegSelectedMeasure.Enabled = True
        For Each MyMeasure As PivotMeasure In MySegmentationMeasures
            If MyMeasure.HasSegmentation Then
                MyCaption = CStr(MyMeasure.Caption)
                If RSBSegSelectedMeasure.Tag Is Nothing Then
                    ' Long captions are cut to 20 characters plus "...", so a 25-character caption
                    ' shows its first 20 characters followed by the ellipsis.
                    If MyCaption.Length > 20 Then
                        RSBSegSelectedMeasure.Text = MyCaption.Substring(0, System.Math.Min(20, MyCaption.Length)) & "..."
                    Else
                        RSBSegSelectedMeasure.Text = MyMeasure.Caption
                    End If
                    RSBSegSelectedMeasure.Tag = MyMeasure
                End If

                ' The header label is added once, before the first submenu, so it stays at the top
                ' of the list.
                If RSBSegSelectedMeasure.Items.Count = 0 Then
                    RSBSegSelectedMeasure.Items.Add(New RibbonLabel("Remove/Edit"))
                End If

                MyMenu = New RibbonMenu
                ' The submenu shows the full caption; only the selector's own text is shortened.
                MyMenu.Text = MyCaption
                MyMenu.SmallImage = Me.ImageList16.Images(77)

                ' The Tag carries the measure so that OnEditSelectedSegmentation knows which
                ' segmentation the click refers to.
                MyEditButton = New RibbonButton("")
                MyEditButton.Tag = MyMeasure
                AddHandler MyEditButton.Click, AddressOf OnEditSelectedSegmentation
                MyMenu.Items.Add(MyEditButton)

                MyRemoveButton = New RibbonButton("")
                MyRemoveButton.SmallImage = Me.ImageList16.Images(7)
                ' OnRemoveSelectedSegmentation also finds its measure through the Tag.
                MyRemoveButton.Tag = MyMeasure
                AddHandler MyRemoveButton.Click, AddressOf OnRemoveSelectedSegmentation
                MyMenu.Items.Add(MyRemoveButton)

                RSBSegSelectedMeasure.Items.Add(MyMenu)
            End If
        Next
    End Sub

#End Region
End Class
