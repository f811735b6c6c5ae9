' Builds, on first use, the ribbon drop-down where the user picks how chart axis titles are shown.
' The drop-down has a horizontal-axis section and a vertical-axis section. CreateGraphMenus is
' called first, then RMGraphAxisTitle is filled only while it is still empty, so repeated calls
' never add a second set of items. Items are created, added in display order, then named and
' labelled. No click handlers are attached here.
Imports System.Resources
Imports System.Threading.Thread
Imports Lormetro.Core

Imports C1.C1Excel
Imports C1.C1Report
Imports C1.Win.C1Ribbon

Imports CubesComponents = Cydalio.Win.OLAP
Imports ChartsComponents = Cydalio.Win.OLAP.Charting
Imports ChartsUtils = Cydalio.Win.OLAP.Charting.Utils

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common.Data


Imports Cydalio.Win.Controls.Forms
Imports Cydalio.Win.Controls
Imports C1.Win.C1Command
Imports Cydalio.Solutions

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "View Objects"

    Private Sub CreateAxisTitleMenus()
        ' This call runs every time, even when the axis-title items already exist, because it
        ' comes before the emptiness check.
        Me.CreateGraphMenus()

        ' Any item at all, even one added elsewhere, counts as already built, so the menu is never
        ' rebuilt or refreshed after the first fill.
        Dim hasItems As Boolean = Me.RMGraphAxisTitle.Items.Count > 0
        If hasItems Then
            Return
        End If

        'X menu
        Me.RLAxisTitleX = New C1.Win.C1Ribbon.RibbonLabel
        Me.RTBAxisTitleXNone = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBAxisTitleXBelowAxis = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBAxisTitleXMore = New C1.Win.C1Ribbon.RibbonButton

        'Y menu
        Me.RLAxisTitleY = New C1.Win.C1Ribbon.RibbonLabel
        Me.RTBAxisTitleYNone = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBAxisTitleYRotated = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBAxisTitleYVertical = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBAxisTitleYHorizontal = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBAxisTitleYMore = New C1.Win.C1Ribbon.RibbonButton

        ' The order of these Add calls is the order the menu shows: the X label with its three
        ' items, then the Y label with its five items.
        Me.RMGraphAxisTitle.Items.Add(Me.RLAxisTitleX)
        Me.RMGraphAxisTitle.Items.Add(Me.RTBAxisTitleXNone)
        Me.RMGraphAxisTitle.Items.Add(Me.RTBAxisTitleXBelowAxis)
        Me.RMGraphAxisTitle.Items.Add(Me.RTBAxisTitleXMore)
        Me.RMGraphAxisTitle.Items.Add(Me.RLAxisTitleY)
        Me.RMGraphAxisTitle.Items.Add(Me.RTBAxisTitleYNone)
        Me.RMGraphAxisTitle.Items.Add(Me.RTBAxisTitleYRotated)
        Me.RMGraphAxisTitle.Items.Add(Me.RTBAxisTitleYVertical)
        Me.RMGraphAxisTitle.Items.Add(Me.RTBAxisTitleYHorizontal)
        Me.RMGraphAxisTitle.Items.Add(Me.RTBAxisTitleYMore)
        Me.RMGraphAxisTitle.Name = "RMGraphAxisTitle"
        Me.RMGraphAxisTitle.Text = "Axis Title"

        ' Names and texts are set after the items are already in the menu, and the menu holds
        ' these same objects, so it shows these values.
        Me.RLAxisTitleX.Name = "RLAxisTitleX"
        Me.RLAxisTitleX.Text = "Primary Horizontal Axis"

        ' Only the horizontal None button gets a tooltip; every other item shows just its text.
        Me.RTBAxisTitleXNone.ToolTip = "Do not display an Axis Title"
        Me.RTBAxisTitleXNone.Name = "RTBAxisTitleXNone"
        Me.RTBAxisTitleXNone.Text = "None"

        Me.RTBAxisTitleXBelowAxis.Name = "RTBAxisTitleXBelowAxis"
        Me.RTBAxisTitleXBelowAxis.Text = "Title Below Axis"

        ' The More... entries are plain buttons rather than toggle buttons, so they carry no
        ' pressed state.
        Me.RTBAxisTitleXMore.Name = "RTBAxisTitleXMore"
        Me.RTBAxisTitleXMore.Text = "More..."

        Me.RLAxisTitleY.Name = "RLAxisTitleY"
        Me.RLAxisTitleY.Text = "Primary Vertical Axis"

        Me.RTBAxisTitleYNone.Name = "RTBAxisTitleYNone"
        Me.RTBAxisTitleYNone.Text = "None"

        Me.RTBAxisTitleYRotated.Name = "RTBAxisTitleYRotated"
        Me.RTBAxisTitleYRotated.Text = "Rotated Title"

        Me.RTBAxisTitleYVertical.Name = "RTBAxisTitleYVertical"
        Me.RTBAxisTitleYVertical.Text = "Vertical Title"

        Me.RTBAxisTitleYHorizontal.Name = "RTBAxisTitleYHorizontal"
        Me.RTBAxisTitleYHorizontal.Text = "Horizontal Title"

        Me.RTBAxisTitleYMore.Name = "RTBAxisTitleYMore"
        Me.RTBAxisTitleYMore.Text = "More..."
    End Sub


#End Region

End Class
