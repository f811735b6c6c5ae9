' Left out (README): PrepareDistibutionMenus, which the window's constructor starts, and OnDistributionExplorer, which its items call, rest on names no part holds (a group RGDistribution, CreateDistributionPivotList/MeasureList/RangeList, EnableDistributionMenus, SetDistributionSelectedText, OnDistributionCheckChanged, the explorer's CheckAll/UnCheckAll); both are written plainly in PowerPanels.Distribution.Gaps.vb; moved line for line from PowerPanels.13.vb.

Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView.PowerPanels
Imports Cydalio.ClearView.Repositories
Imports Cydalio.Common
Imports Microsoft.Win32
Imports Lormetro.Core.Common
Imports Lormetro.Core.DbConnection
Imports System.Data.SqlClient
Imports System.Security.Principal
Imports C1.C1Excel
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL

Partial Public Class PowerPanels

    ''' <summary>
    ''' Builds the ribbon's distribution group on the first call. On every call it clears the
    ''' selected measure, passes MyRunDistrbution to EnableDistributionMenus, and then refreshes the
    ''' caption through SetDistributionSelectedText.
    ''' </summary>
    Friend Sub PrepareDistibutionMenus(ByVal MyRunDistrbution As Boolean)

        ' mvarFirstPass is True while the group may be under construction and False on return,
        ' whether or not the items were built on this call.
        mvarFirstPass = True

        ' The group counts as built once it holds any item, so later calls skip creation and only
        ' reset the selection and enable state.
        If Me.RGDistribution.Items.Count = 0 Then

            ' Every control created here is stored in a field of the form, so it must exist before
            ' the handlers below are attached to it.
            Me.RSBDistributionSelected = New C1.Win.C1Ribbon.RibbonSplitButton
            '
            'RSBDistributionSelected
            '
            Me.RSBDistributionSelected.LargeImage = Me.ImageList32.Images(54)
            Me.RSBDistributionSelected.Text = "(none)"
            Me.RSBDistributionSelected.Name = "RBDistributionSelected"

            Me.RBDistributionCheckAll = New C1.Win.C1Ribbon.RibbonButton
            '
            'RBDistributionCheckAll
            '
            Me.RBDistributionCheckAll.Text = "Select All"
            Me.RBDistributionCheckAll.Name = "RBDistributionCheckAll"

            Me.RBDistributionUnCheckAll = New C1.Win.C1Ribbon.RibbonButton
            '
            'RBDistributionUnCheckAll
            '
            Me.RBDistributionUnCheckAll.Text = "UnCheck All"
            Me.RBDistributionUnCheckAll.Name = "RBDistributionUnCheckAll"

            Me.RBDistributionRun = New C1.Win.C1Ribbon.RibbonButton
            '
            'RBDistributionRun
            '
            Me.RBDistributionRun.Text = "Run"
            Me.RBDistributionRun.Name = "RBDistributionRun"

            Me.RBDistributionExplorer = New C1.Win.C1Ribbon.RibbonSplitButton
            '
            'RBDistributionExplorer
            '
            Me.RBDistributionExplorer.LargeImage = Me.ImageList32.Images(59)
            Me.RBDistributionExplorer.Text = "Distribution Explorer"
            Me.RBDistributionExplorer.Name = "RBDistributionExplorer"

            Me.RBDistributionShowRanges = New C1.Win.C1Ribbon.RibbonButton
            '
            'RBDistributionShowRanges
            '
            Me.RBDistributionShowRanges.Text = "Ranges"
            Me.RBDistributionShowRanges.Name = "RBDistributionShowRanges"
            Me.RBDistributionShowRanges.SmallImage = Me.ImageList16.Images(100)

            Me.RBDistributionShowRangeData = New C1.Win.C1Ribbon.RibbonButton
            '
            'RBDistributionShowRangeData
            '
            Me.RBDistributionShowRangeData.Text = "Range Data"
            Me.RBDistributionShowRangeData.Name = "RBDistributionShowRangeData"
            Me.RBDistributionShowRangeData.SmallImage = Me.ImageList16.Images(100)

            ' The order of these additions sets the ribbon layout: the selected-measure split
            ' button, a separator, the check and uncheck buttons, a separator, Run, a separator,
            ' then the explorer split button.
            Me.RGDistribution.Items.Add(Me.RSBDistributionSelected)
            Me.RGDistribution.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            Me.RGDistribution.Items.Add(Me.RBDistributionCheckAll)
            Me.RGDistribution.Items.Add(Me.RBDistributionUnCheckAll)
            Me.RGDistribution.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            Me.RGDistribution.Items.Add(Me.RBDistributionRun)
            Me.RGDistribution.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            Me.RGDistribution.Items.Add(Me.RBDistributionExplorer)

            ' Ranges and Range Data go in the explorer split button's dropdown rather than in the
            ' group itself.
            Me.RBDistributionExplorer.Items.Add(Me.RBDistributionShowRanges)
            Me.RBDistributionExplorer.Items.Add(Me.RBDistributionShowRangeData)

            ' The pivot, measure and range lists are created after the group's items exist and
            ' before any handler is attached.
            CreateDistributionPivotList()
            CreateDistributionMeasureList()
            CreateDistributionRangeList()

            AddHandler RSBDistributionSelected.Click, AddressOf OnDistributionSelectedMeasure
            ' The dialog launcher and five buttons all go to OnDistributionExplorer, which tells
            ' them apart by sender reference. Run has its own handler.
            AddHandler RGDistribution.DialogLauncherClick, AddressOf OnDistributionExplorer
            AddHandler RBDistributionExplorer.Click, AddressOf OnDistributionExplorer
            AddHandler RBDistributionShowRanges.Click, AddressOf OnDistributionExplorer
            AddHandler RBDistributionShowRangeData.Click, AddressOf OnDistributionExplorer
            AddHandler RBDistributionCheckAll.Click, AddressOf OnDistributionExplorer
            AddHandler RBDistributionUnCheckAll.Click, AddressOf OnDistributionExplorer
            AddHandler RBDistributionRun.Click, AddressOf OnDistributionRun

        End If

        mvarFirstPass = False

        ' Tag is cleared on every call, so no measure stays selected after the menus are prepared
        ' again.
        Me.RSBDistributionSelected.Tag = Nothing
        EnableDistributionMenus(MyRunDistrbution)
        SetDistributionSelectedText()

    End Sub

    ''' <summary>
    ''' Every case first calls OnRBDistributionExplorer with no sender, then picks a
    ''' DistributionExplorer page: index 1 for Range Data and index 0 for the rest. The show cases
    ''' reload ranges. The check cases change every check and then call OnDistributionCheckChanged,
    ''' without reloading ranges. Every case ends with Refresh.
    ''' </summary>
    Private Sub OnDistributionExplorer(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        ' A null sender returns at once, so, unlike OnRBDistributionExplorer, this handler cannot
        ' be called with Nothing as its sender.
        If MySender Is Nothing Then
            Exit Sub
        End If

        ' Select Case True tests each ribbon item in turn by reference identity. A sender that
        ' matches none of them does nothing.
        Select Case True

            ' The dialog launcher, the explorer split button and Ranges all run identical steps.
            Case MySender Is Me.RGDistribution
                OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
                Me.DistributionExplorer.TabMain.SelectedPageIndex = 0
                Me.DistributionExplorer.LoadRanges()
                Me.DistributionExplorer.Refresh()

            Case MySender Is Me.RBDistributionExplorer
                OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
                Me.DistributionExplorer.TabMain.SelectedPageIndex = 0
                Me.DistributionExplorer.LoadRanges()
                Me.DistributionExplorer.Refresh()

            Case MySender Is Me.RBDistributionShowRanges
                OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
                Me.DistributionExplorer.TabMain.SelectedPageIndex = 0
                Me.DistributionExplorer.LoadRanges()
                Me.DistributionExplorer.Refresh()

            Case MySender Is Me.RBDistributionShowRangeData
                OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
                Me.DistributionExplorer.TabMain.SelectedPageIndex = 1
                Me.DistributionExplorer.LoadRanges()
                Me.DistributionExplorer.Refresh()

            Case MySender Is Me.RBDistributionCheckAll
                OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
                Me.DistributionExplorer.TabMain.SelectedPageIndex = 0
                Me.DistributionExplorer.CheckAll()
                ' OnDistributionCheckChanged runs after the checks have changed, so it sees the
                ' new state.
                OnDistributionCheckChanged(Nothing, System.EventArgs.Empty)
                Me.DistributionExplorer.Refresh()

            Case MySender Is Me.RBDistributionUnCheckAll
                OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
                Me.DistributionExplorer.TabMain.SelectedPageIndex = 0
                Me.DistributionExplorer.UnCheckAll()
                OnDistributionCheckChanged(Nothing, System.EventArgs.Empty)
                Me.DistributionExplorer.Refresh()

        End Select

    End Sub

End Class
