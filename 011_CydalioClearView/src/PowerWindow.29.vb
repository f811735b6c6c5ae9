' Fills the ribbon's graph context menu with bar-chart choices the first time it is needed. It
' adds five labelled groups (2D, 3D, cylinder, cone and pyramid), each with clustered, stacked and
' 100% buttons. The form keeps each label and button in its own field. The method creates those
' objects, appends them in display order, sets their names and captions, and then sends every
' button's Click to OnGraphTypeBar. Because one handler serves all fifteen buttons, OnGraphTypeBar
' can only tell the variants apart through the sender argument it receives.
Imports System.Resources


Imports Lormetro.Core.SysObjects
Imports Lormetro.Core.SysXmlBase
Imports Lormetro.Core.SysCli
Imports Cydalio.OlapServer
Imports Cydalio.Common
Imports Cydalio.Common.Reporting
Imports Cydalio.Common.Enumeration
Imports Cydalio.Common.Calendars
Imports Cydalio.OlapServer.Repositories

Imports Lormetro.Client.ClientDbSqlClient
Imports Cydalio.ReportingServices

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.ReportingServices.Template
Imports Cydalio.Common.DB

Imports Cydalio.Common.Xml

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.Common

Imports PowerPanels.Repositories
Imports System.Data.SqlClient
Imports Cydalio.DBServer
Imports Cydalio.BIAnalysis

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm


    ''' <summary>
    ''' Runs only while rbtnContextGraph is empty, so calling it again leaves the menu and its event
    ''' wiring unchanged. Callers can therefore invoke it every time the graph menu is about to be
    ''' shown.
    ''' </summary>
    Private Sub CreateBarGraphElements()

        Dim HasGraph As Boolean

        ' The guard counts any item at all, not just bar items. If some other code has already put
        ' even one item into rbtnContextGraph, no bar choices are added.
        HasGraph = Me.rbtnContextGraph.Items.Count > 0

        ' Leaving early also prevents duplicate AddHandler calls. If the fields were rebuilt and
        ' wired a second time, old buttons would remain in the menu, and each click would still
        ' reach OnGraphTypeBar.
        If HasGraph Then Exit Sub

        ' The new objects are stored in form fields rather than locals, so other members of
        ' PowerWindow can reach these exact menu items after this method returns.
        RLGraphBar2D = New C1.Win.C1Ribbon.RibbonLabel()
        RBGraph2dBarClustered = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph2dBarStacked = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph2dBar100Percent = New C1.Win.C1Ribbon.RibbonButton()

        RLGraphBar3D = New C1.Win.C1Ribbon.RibbonLabel()
        RBGraph3dBarClustered = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph3dBarStacked = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph3dBar100Percent = New C1.Win.C1Ribbon.RibbonButton()

        RLGraphBarCylinder = New C1.Win.C1Ribbon.RibbonLabel()
        RBGraph3dBarCylinderClustered = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph3dBarCylinderStacked = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph3dBarCylinder100Percent = New C1.Win.C1Ribbon.RibbonButton()

        RLGraphBarCone = New C1.Win.C1Ribbon.RibbonLabel()
        RBGraph3dBarConeClustered = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph3dBarConeStacked = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph3dBarCone100Percent = New C1.Win.C1Ribbon.RibbonButton()

        RLGraphBarPyramid = New C1.Win.C1Ribbon.RibbonLabel()
        RBGraph3dBarPyramidClustered = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph3dBarPyramidStacked = New C1.Win.C1Ribbon.RibbonButton()
        RBGraph3dBarPyramid100Percent = New C1.Win.C1Ribbon.RibbonButton()

        ' The order of these Add calls fixes the order in the menu. Each label comes just before
        ' its three buttons, so it reads as the heading of that group, for example "Cone" followed
        ' by its clustered, stacked and 100% items. Reordering these calls would separate buttons
        ' from their headings.
        Me.rbtnContextGraph.Items.Add(RLGraphBar2D)
        Me.rbtnContextGraph.Items.Add(RBGraph2dBarClustered)
        Me.rbtnContextGraph.Items.Add(RBGraph2dBarStacked)
        Me.rbtnContextGraph.Items.Add(RBGraph2dBar100Percent)

        Me.rbtnContextGraph.Items.Add(RLGraphBar3D)
        Me.rbtnContextGraph.Items.Add(RBGraph3dBarClustered)
        Me.rbtnContextGraph.Items.Add(RBGraph3dBarStacked)
        Me.rbtnContextGraph.Items.Add(RBGraph3dBar100Percent)

        Me.rbtnContextGraph.Items.Add(RLGraphBarCylinder)
        Me.rbtnContextGraph.Items.Add(RBGraph3dBarCylinderClustered)
        Me.rbtnContextGraph.Items.Add(RBGraph3dBarCylinderStacked)
        Me.rbtnContextGraph.Items.Add(RBGraph3dBarCylinder100Percent)

        Me.rbtnContextGraph.Items.Add(RLGraphBarCone)
        Me.rbtnContextGraph.Items.Add(RBGraph3dBarConeClustered)
        Me.rbtnContextGraph.Items.Add(RBGraph3dBarConeStacked)
        Me.rbtnContextGraph.Items.Add(RBGraph3dBarCone100Percent)

        Me.rbtnContextGraph.Items.Add(RLGraphBarPyramid)
        Me.rbtnContextGraph.Items.Add(RBGraph3dBarPyramidClustered)
        Me.rbtnContextGraph.Items.Add(RBGraph3dBarPyramidStacked)
        Me.rbtnContextGraph.Items.Add(RBGraph3dBarPyramid100Percent)

        ' Names and captions are set after the items are added. The Name strings do not always
        ' match the field names: the labels are named RLGraphBar1 to RLGraphBar5 by position
        ' rather than by shape.
        RLGraphBar2D.Name = "RLGraphBar1"
        RLGraphBar2D.Text = "2D Bar"
        RBGraph2dBarClustered.Name = "RBGraph2dBarClustered"
        RBGraph2dBarClustered.Text = "Clustered Bar"
        RBGraph2dBarStacked.Name = "RBGraph2dBarStacked"
        RBGraph2dBarStacked.Text = "Stacked Bar"
        RBGraph2dBar100Percent.Name = "RBGraph2dBar100Percent"
        RBGraph2dBar100Percent.Text = "100% Bar"

        RLGraphBar3D.Name = "RLGraphBar2"
        RLGraphBar3D.Text = "3D Bar"
        RBGraph3dBarClustered.Name = "RBGraph3dBarClustered"
        RBGraph3dBarClustered.Text = "3-D Clustered Bar"
        RBGraph3dBarStacked.Name = "RBGraph3dBarStacked"
        RBGraph3dBarStacked.Text = "Stacked Bar in 3-D"
        RBGraph3dBar100Percent.Name = "RBGraph3dBar100Percent"
        RBGraph3dBar100Percent.Text = "100% Bar in 3-D"

        RLGraphBarCylinder.Name = "RLGraphBar3"
        RLGraphBarCylinder.Text = "Cylinder"
        ' The cylinder, cone and pyramid buttons drop "Bar" from their Name, for example
        ' "RBGraph3dCylinderClustered" for the field RBGraph3dBarCylinderClustered. Any code that
        ' finds or compares items by Name must use these exact strings.
        RBGraph3dBarCylinderClustered.Name = "RBGraph3dCylinderClustered"
        RBGraph3dBarCylinderClustered.Text = "Clustered Cylinder"
        RBGraph3dBarCylinderStacked.Name = "RBGraph3dCylinderStacked"
        RBGraph3dBarCylinderStacked.Text = "Stacked Cylinder"
        RBGraph3dBarCylinder100Percent.Name = "RBGraph3dCylinder100Percent"
        RBGraph3dBarCylinder100Percent.Text = "100% Cylinder"

        RLGraphBarCone.Name = "RLGraphBar4"
        RLGraphBarCone.Text = "Cone"
        RBGraph3dBarConeClustered.Name = "RBGraph3dConeClustered"
        RBGraph3dBarConeClustered.Text = "Clustered Cone"
        RBGraph3dBarConeStacked.Name = "RBGraph3dConeStacked"
        RBGraph3dBarConeStacked.Text = "Stacked Cone"
        RBGraph3dBarCone100Percent.Name = "RBGraph3dCone100Percent"
        RBGraph3dBarCone100Percent.Text = "100% Cone"

        RLGraphBarPyramid.Name = "RLGraphBar5"
        RLGraphBarPyramid.Text = "Pyramid"
        RBGraph3dBarPyramidClustered.Name = "RBGraph3dPyramidClustered"
        RBGraph3dBarPyramidClustered.Text = "Clustered Pyramid"
        RBGraph3dBarPyramidStacked.Name = "RBGraph3dPyramidStacked"
        RBGraph3dBarPyramidStacked.Text = "Stacked Pyramid"
        RBGraph3dBarPyramid100Percent.Name = "RBGraph3dPyramid100Percent"
        RBGraph3dBarPyramid100Percent.Text = "100% Pyramid"

        ' Only the fifteen buttons are wired. The five labels get no handler, so clicking a
        ' heading does nothing here. Each button is wired exactly once, because the guard above
        ' stops repeat runs.
        AddHandler RBGraph2dBarClustered.Click, New EventHandler(AddressOf Me.OnGraphTypeBar)
        AddHandler RBGraph2dBarStacked.Click, New EventHandler(AddressOf Me.OnGraphTypeBar)
        AddHandler RBGraph2dBar100Percent.Click, New EventHandler(AddressOf Me.OnGraphTypeBar)

        AddHandler RBGraph3dBarClustered.Click, New EventHandler(AddressOf Me.OnGraphTypeBar)
        AddHandler RBGraph3dBarStacked.Click, New EventHandler(AddressOf Me.OnGraphTypeBar)
        AddHandler RBGraph3dBar100Percent.Click, New EventHandler(AddressOf Me.OnGraphTypeBar)

        AddHandler RBGraph3dBarCylinderClustered.Click, New EventHandler(AddressOf Me.OnGraphTypeBar)
        AddHandler RBGraph3dBarCylinderStacked.Click, New EventHandler(AddressOf Me.OnGraphTypeBar)
        AddHandler RBGraph3dBarCylinder100Percent.Click, New EventHandler(AddressOf Me.OnGraphTypeBar)

        AddHandler RBGraph3dBarConeClustered.Click, New EventHandler(AddressOf Me.OnGraphTypeBar)
        AddHandler RBGraph3dBarConeStacked.Click, New EventHandler(AddressOf Me.OnGraphTypeBar)
        AddHandler RBGraph3dBarCone100Percent.Click, New EventHandler(AddressOf Me.OnGraphTypeBar)

        ' The pyramid group is wired last. To add a new bar variant safely, create its field, add
        ' it in the right menu position, give it a Name and caption, and attach it to
        ' OnGraphTypeBar in the same way as these lines.
        AddHandler RBGraph3dBarPyramidClustered.Click, New EventHandler(AddressOf Me.OnGraphTypeBar)
        AddHandler RBGraph3dBarPyramidStacked.Click, New EventHandler(AddressOf Me.OnGraphTypeBar)
        AddHandler RBGraph3dBarPyramid100Percent.Click, New EventHandler(AddressOf Me.OnGraphTypeBar)

    End Sub

End Class
