' Builds the pivot graph's ribbon menu of data-label position toggles on demand, and applies a 2D
' graph type picked from a ribbon button to the form's pivot graph. CreateDataLabelElements fills
' RMGraphDataLabels once, using the menu's item count as its guard, and sends every toggle's Click
' to the shared OnRBGraph2dDataLabels handler. OnGraphTypeOthers reads the target Graph2dType from
' the clicked button's Tag, so any button wired to it must carry a Graph2dType value there.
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
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Private Methods"

    ''' <summary>
    ''' Lazily creates the twelve data-label toggle buttons, stores them in form fields, lays them
    ''' out in the menu and hooks up their Click events.
    ''' </summary>
    Private Sub CreateDataLabelElements()

        Dim isAlreadyCreated As Boolean

        ' The menu's item count serves as the "already built" flag. Without it, a second call
        ' would add duplicate items and attach every Click handler again, so one click would run
        ' OnRBGraph2dDataLabels twice. If the menu is emptied elsewhere, the next call builds
        ' fresh button instances and overwrites the fields.
        isAlreadyCreated = (Me.RMGraphDataLabels.Items.Count > 0)
        If isAlreadyCreated Then Return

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

        ' The order of these assignments does not matter. The order the user sees comes from the
        ' Add calls below.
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

        ' Layout: None stands alone, then a separator, then Auto and the eight compass positions,
        ' then another separator, then Orthogonal and Radial. That makes 14 items in total,
        ' counting the two separators.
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

        ' All twelve toggles share one handler, so that handler has to tell them apart by its
        ' sender. The separators are not clickable and get no handler.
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
    ''' <summary>
    ''' Sets the pivot graph's 2D chart type from the Graph2dType value stored in the clicked
    ''' button's Tag.
    ''' </summary>
    Private Sub OnGraphTypeOthers(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim ribbonButton As C1.Win.C1Ribbon.RibbonButton
        Dim pivotGraph As PivotGraph

        ribbonButton = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)
        ' Returns silently if the sender is not a RibbonButton, has no Tag, or the Tag's exact
        ' runtime type is not Graph2dType. For example, a Tag holding a plain Integer is ignored
        ' rather than converted. Because the type check is exact, the CType below cannot fail.
        If ((ribbonButton Is Nothing) OrElse (ribbonButton.Tag Is Nothing) OrElse (ribbonButton.Tag.GetType <> GetType(Graph2dType))) Then Return
        ' Read once into a local so the null check and the assignment both use the same instance.
        pivotGraph = Me.PivotGraph
        If (pivotGraph Is Nothing) Then Return
        pivotGraph.Graph2dType = CType(ribbonButton.Tag, Graph2dType)

    End Sub

#End Region

End Class
