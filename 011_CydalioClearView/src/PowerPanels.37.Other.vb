' Left out (README): the data labels menu builder that nothing calls; its buttons' handler OnRBGraph2dDataLabels (PowerPanels.38.Other) rests on PivotTbl, ChartLabels and other names of another design; moved line for line from PowerPanels.37.vb.

Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1SuperTooltip
Imports C1.C1Excel
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Datatypes
Imports Cydalio.BIAnalysis.PivotTables
Imports Cydalio.Common.Framework
Imports Cydalio.Common.Graph
Imports Cydalio.Common.Utilities
Imports Lormetro.Client.net2
Imports Lormetro.Core.net2
Imports Cydalio.Common
Imports Cydalio.Win.SQL
Imports Cydalio.Win.DBServer
Imports Cydalio.Win.OLAP.Provider

Partial Public Class PowerPanels

    Private Sub CreateDataLabelElements()

        Dim isAlreadyCreated As Boolean

        ' Any existing item, even a separator, counts as already built. Without this guard a
        ' second call would add a second set of buttons and attach the click handler again.
        isAlreadyCreated = (Me.RMGraphDataLabels.Items.Count > 0)
        If isAlreadyCreated Then Return

        ' These fields stay Nothing until this method has run once.
        Me.RTBGraphDataLabelsNone = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGraphDataLabelsAuto = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGraphDataLabelsEast = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGraphDataLabelsNorth = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGraphDataLabelsNorthEast = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGraphDataLabelsNorthWest = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGraphDataLabelsSouth = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGraphDataLabelsSouthEast = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGraphDataLabelsSouthWest = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGraphDataLabelsWest = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGraphDataLabelsOrthogonal = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGraphDataLabelsRadial = New C1.Win.C1Ribbon.RibbonToggleButton

        Me.RTBGraphDataLabelsNone.Text = "None (Do not display data labels)"
        Me.RTBGraphDataLabelsAuto.Text = "Auto"
        Me.RTBGraphDataLabelsEast.Text = "East"
        Me.RTBGraphDataLabelsNorth.Text = "North"
        Me.RTBGraphDataLabelsNorthEast.Text = "NorthEast"
        Me.RTBGraphDataLabelsNorthWest.Text = "NorthWest"
        Me.RTBGraphDataLabelsOrthogonal.Text = "Orthogonal"
        Me.RTBGraphDataLabelsRadial.Text = "Radial"
        Me.RTBGraphDataLabelsSouth.Text = "South"
        Me.RTBGraphDataLabelsSouthEast.Text = "SouthEast"
        Me.RTBGraphDataLabelsSouthWest.Text = "SouthWest"
        Me.RTBGraphDataLabelsWest.Text = "West"

        ' The menu shows None, a separator, Auto with the eight directions, a separator, then
        ' Orthogonal and Radial. Only this Add order sets what the user sees.
        Me.RMGraphDataLabels.Items.Add(Me.RTBGraphDataLabelsNone)
        Me.RMGraphDataLabels.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RMGraphDataLabels.Items.Add(Me.RTBGraphDataLabelsAuto)
        Me.RMGraphDataLabels.Items.Add(Me.RTBGraphDataLabelsEast)
        Me.RMGraphDataLabels.Items.Add(Me.RTBGraphDataLabelsNorth)
        Me.RMGraphDataLabels.Items.Add(Me.RTBGraphDataLabelsNorthEast)
        Me.RMGraphDataLabels.Items.Add(Me.RTBGraphDataLabelsNorthWest)
        Me.RMGraphDataLabels.Items.Add(Me.RTBGraphDataLabelsSouth)
        Me.RMGraphDataLabels.Items.Add(Me.RTBGraphDataLabelsSouthEast)
        Me.RMGraphDataLabels.Items.Add(Me.RTBGraphDataLabelsSouthWest)
        Me.RMGraphDataLabels.Items.Add(Me.RTBGraphDataLabelsWest)
        Me.RMGraphDataLabels.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RMGraphDataLabels.Items.Add(Me.RTBGraphDataLabelsOrthogonal)
        Me.RMGraphDataLabels.Items.Add(Me.RTBGraphDataLabelsRadial)

        ' All twelve buttons share one handler, so OnRBGraph2dDataLabels has to tell them apart
        ' through the sender.
        AddHandler Me.RTBGraphDataLabelsNone.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler Me.RTBGraphDataLabelsAuto.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler Me.RTBGraphDataLabelsEast.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler Me.RTBGraphDataLabelsNorth.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler Me.RTBGraphDataLabelsNorthEast.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler Me.RTBGraphDataLabelsNorthWest.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler Me.RTBGraphDataLabelsSouth.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler Me.RTBGraphDataLabelsSouthEast.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler Me.RTBGraphDataLabelsSouthWest.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler Me.RTBGraphDataLabelsWest.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler Me.RTBGraphDataLabelsOrthogonal.Click, AddressOf OnRBGraph2dDataLabels
        AddHandler Me.RTBGraphDataLabelsRadial.Click, AddressOf OnRBGraph2dDataLabels

    End Sub

End Class
