' Drives two parts of the PowerPanels ribbon form: the legend-orientation toggle buttons and a
' bar-graph type gallery that is built on demand. The legend handler writes the chosen orientation
' to the form's PivotGraph, then reads it back to decide which of the five toggle buttons is
' checked, so the buttons behave as a radio group. CreateBarGraphElements fills the GraphType2DBar
' container with five labelled groups of three buttons and routes every button's Click to
' OnGraphTypeBar. It does this only while the container is empty.
Imports System.Data.OleDb
Imports Microsoft.Win32

Imports Cydalio.BIAnalysis
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Olap
Imports Cydalio.Win.Olap.Source
Imports Cydalio.Win.SQL
Imports C1.Win.C1Ribbon


Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Ribbon Buttons "
#Region " Bar Graph "

#End Region

#End Region

#Region " Legend Style "

    ''' <summary>
    ''' Shared Click handler for all five legend-orientation buttons. The clicked button arrives as
    ''' MySender, and identity comparison against each field selects the orientation.
    ''' </summary>
    Private Sub OnLegendOrientationAuto(ByVal MySender As Object, ByVal e As System.EventArgs) Handles RTBLegendOrientationAuto.Click, RTBLegendOrientationVertical.Click, RTBLegendOrientationHorizontalVariable.Click, RTBLegendOrientationHorizontal.Click, RTBLegendOrientationVerticalVariable.Click
        ' A Nothing sender or a missing graph exits before any check state is touched, so the
        ' buttons keep whatever state they showed before the click.
        If MySender Is Nothing Then
            Exit Sub
        End If

        Dim graph As PivotGraph = Me.PivotGraph
        If graph Is Nothing Then
            Exit Sub
        End If

        ' Clear every check first so that at most one button ends up checked after the second
        ' Select Case below.
        RTBLegendOrientationAuto.Checked = False
        RTBLegendOrientationVertical.Checked = False
        RTBLegendOrientationHorizontalVariable.Checked = False
        RTBLegendOrientationHorizontal.Checked = False
        RTBLegendOrientationVerticalVariable.Checked = False

        ' Select Case True runs the first branch whose Is test holds. If the sender matches none
        ' of the five buttons, the orientation is left unchanged and the buttons are simply
        ' resynced to it.
        Select Case True
            Case MySender Is RTBLegendOrientationAuto
                graph.Legend.Orientation = C1.Win.C1Chart.LegendOrientationEnum.Auto
            Case MySender Is RTBLegendOrientationVertical
                graph.Legend.Orientation = C1.Win.C1Chart.LegendOrientationEnum.Vertical
            Case MySender Is RTBLegendOrientationHorizontalVariable
                ' The raw integers 3 and 4 are cast to the enum. This code pairs them with the
                ' HorizontalVariable and VerticalVariable buttons, and the same casts must be used
                ' in the read-back below to keep that pairing.
                graph.Legend.Orientation = CType(3, C1.Win.C1Chart.LegendOrientationEnum)
            Case MySender Is RTBLegendOrientationHorizontal
                graph.Legend.Orientation = C1.Win.C1Chart.LegendOrientationEnum.Horizontal
            Case MySender Is RTBLegendOrientationVerticalVariable
                graph.Legend.Orientation = CType(4, C1.Win.C1Chart.LegendOrientationEnum)
        End Select

        ' Checks are derived from the value the legend holds after assignment, not from the
        ' sender. If the stored value matches none of these cases, all five buttons stay
        ' unchecked.
        Select Case graph.Legend.Orientation
            Case C1.Win.C1Chart.LegendOrientationEnum.Auto
                RTBLegendOrientationAuto.Checked = True
            Case C1.Win.C1Chart.LegendOrientationEnum.Horizontal
                RTBLegendOrientationHorizontal.Checked = True
            Case C1.Win.C1Chart.LegendOrientationEnum.Vertical
                RTBLegendOrientationVertical.Checked = True
            Case CType(3, C1.Win.C1Chart.LegendOrientationEnum)
                RTBLegendOrientationHorizontalVariable.Checked = True
            Case CType(4, C1.Win.C1Chart.LegendOrientationEnum)
                RTBLegendOrientationVerticalVariable.Checked = True
        End Select
    End Sub



#End Region

    ''' <summary>
    ''' Creates the 20 ribbon items of the bar-type gallery, assigns them to the form's fields,
    ''' names them, and wires the 15 buttons to OnGraphTypeBar.
    ''' </summary>
    Private Sub CreateBarGraphElements()

        ' Guard that makes repeated calls harmless. Without it, a second call would append another
        ' 20 items and attach a second Click handler to each new button. It tests only for a
        ' non-empty container, so any item placed there by other code also suppresses the build.
        If GraphType2DBar.Items.Count > 0 Then
            Exit Sub
        End If

        ' Each group is one RibbonLabel heading followed by Clustered, Stacked and 100% buttons.
        ' The groups are 2D, 3D, Cylinder, Cone and Pyramid.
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

        ' Add order is display order: label, then its three buttons, repeated for the five groups.
        ' Items 0, 4, 8, 12 and 16 are the labels.
        GraphType2DBar.Items.Add(RLGraphBar2D)
        GraphType2DBar.Items.Add(RBGraph2dBarClustered)
        GraphType2DBar.Items.Add(RBGraph2dBarStacked)
        GraphType2DBar.Items.Add(RBGraph2dBar100Percent)

        GraphType2DBar.Items.Add(RLGraphBar3D)
        GraphType2DBar.Items.Add(RBGraph3dBarClustered)
        GraphType2DBar.Items.Add(RBGraph3dBarStacked)
        GraphType2DBar.Items.Add(RBGraph3dBar100Percent)

        GraphType2DBar.Items.Add(RLGraphBarCylinder)
        GraphType2DBar.Items.Add(RBGraph3dBarCylinderClustered)
        GraphType2DBar.Items.Add(RBGraph3dBarCylinderStacked)
        GraphType2DBar.Items.Add(RBGraph3dBarCylinder100Percent)

        GraphType2DBar.Items.Add(RLGraphBarCone)
        GraphType2DBar.Items.Add(RBGraph3dBarConeClustered)
        GraphType2DBar.Items.Add(RBGraph3dBarConeStacked)
        GraphType2DBar.Items.Add(RBGraph3dBarCone100Percent)

        GraphType2DBar.Items.Add(RLGraphBarPyramid)
        GraphType2DBar.Items.Add(RBGraph3dBarPyramidClustered)
        GraphType2DBar.Items.Add(RBGraph3dBarPyramidStacked)
        GraphType2DBar.Items.Add(RBGraph3dBarPyramid100Percent)

        ' The label Name strings run "RLGraphBar1" to "RLGraphBar5" rather than matching the field
        ' names. Any lookup by Name must use these strings.
        RLGraphBar2D.Name = "RLGraphBar1"
        RLGraphBar2D.Text = "2D Bar"
        RBGraph2dBarClustered.Name = "RBGraph2dBarClustered"
        RBGraph2dBarClustered.ToolTip = "Clustered Bar"
        RBGraph2dBarStacked.Name = "RBGraph2dBarStacked"
        RBGraph2dBarStacked.ToolTip = "Stacked Bar"
        RBGraph2dBar100Percent.Name = "RBGraph2dBar100Percent"
        RBGraph2dBar100Percent.ToolTip = "100% Bar"

        RLGraphBar3D.Name = "RLGraphBar2"
        RLGraphBar3D.Text = "3D Bar"
        RBGraph3dBarClustered.Name = "RBGraph3dBarClustered"
        RBGraph3dBarClustered.ToolTip = "3-D Clustered Bar"
        RBGraph3dBarStacked.Name = "RBGraph3dBarStacked"
        RBGraph3dBarStacked.ToolTip = "Stacked Bar in 3-D"
        RBGraph3dBar100Percent.Name = "RBGraph3dBar100Percent"
        RBGraph3dBar100Percent.ToolTip = "100% Bar in 3-D"

        RLGraphBarCylinder.Name = "RLGraphBar3"
        RLGraphBarCylinder.Text = "Cylinder"
        ' Cylinder, Cone and Pyramid button Name strings leave out the "Bar" that their field
        ' names contain. For example, the field RBGraph3dBarCylinderClustered has the Name
        ' "RBGraph3dCylinderClustered".
        RBGraph3dBarCylinderClustered.Name = "RBGraph3dCylinderClustered"
        RBGraph3dBarCylinderClustered.ToolTip = "Clustered Cylinder"
        RBGraph3dBarCylinderStacked.Name = "RBGraph3dCylinderStacked"
        RBGraph3dBarCylinderStacked.ToolTip = "Stacked Cylinder"
        RBGraph3dBarCylinder100Percent.Name = "RBGraph3dCylinder100Percent"
        RBGraph3dBarCylinder100Percent.ToolTip = "100% Cylinder"

        RLGraphBarCone.Name = "RLGraphBar4"
        RLGraphBarCone.Text = "Cone"
        RBGraph3dBarConeClustered.Name = "RBGraph3dConeClustered"
        RBGraph3dBarConeClustered.ToolTip = "Clustered Cone"
        RBGraph3dBarConeStacked.Name = "RBGraph3dConeStacked"
        RBGraph3dBarConeStacked.ToolTip = "Stacked Cone"
        RBGraph3dBarCone100Percent.Name = "RBGraph3dCone100Percent"
        RBGraph3dBarCone100Percent.ToolTip = "100% Cone"

        RLGraphBarPyramid.Name = "RLGraphBar5"
        RLGraphBarPyramid.Text = "Pyramid"
        RBGraph3dBarPyramidClustered.Name = "RBGraph3dPyramidClustered"
        RBGraph3dBarPyramidClustered.ToolTip = "Clustered Pyramid"
        RBGraph3dBarPyramidStacked.Name = "RBGraph3dPyramidStacked"
        RBGraph3dBarPyramidStacked.ToolTip = "Stacked Pyramid"
        RBGraph3dBarPyramid100Percent.Name = "RBGraph3dPyramid100Percent"
        RBGraph3dBarPyramid100Percent.ToolTip = "100% Pyramid"

        ' All 15 buttons share OnGraphTypeBar. That handler receives the clicked button as its
        ' sender, so it must distinguish the buttons by the sender rather than by separate
        ' handlers. The labels get no handler.
        AddHandler RBGraph2dBarClustered.Click, AddressOf OnGraphTypeBar
        AddHandler RBGraph2dBarStacked.Click, AddressOf OnGraphTypeBar
        AddHandler RBGraph2dBar100Percent.Click, AddressOf OnGraphTypeBar

        AddHandler RBGraph3dBarClustered.Click, AddressOf OnGraphTypeBar
        AddHandler RBGraph3dBarStacked.Click, AddressOf OnGraphTypeBar
        AddHandler RBGraph3dBar100Percent.Click, AddressOf OnGraphTypeBar

        AddHandler RBGraph3dBarCylinderClustered.Click, AddressOf OnGraphTypeBar
        AddHandler RBGraph3dBarCylinderStacked.Click, AddressOf OnGraphTypeBar
        AddHandler RBGraph3dBarCylinder100Percent.Click, AddressOf OnGraphTypeBar

        AddHandler RBGraph3dBarConeClustered.Click, AddressOf OnGraphTypeBar
        AddHandler RBGraph3dBarConeStacked.Click, AddressOf OnGraphTypeBar
        AddHandler RBGraph3dBarCone100Percent.Click, AddressOf OnGraphTypeBar

        AddHandler RBGraph3dBarPyramidClustered.Click, AddressOf OnGraphTypeBar
        AddHandler RBGraph3dBarPyramidStacked.Click, AddressOf OnGraphTypeBar
        AddHandler RBGraph3dBarPyramid100Percent.Click, AddressOf OnGraphTypeBar
    End Sub

End Class
