' Builds the column-chart section of the GraphType2DColumn ribbon item collection and runs only
' until that collection has items. The method creates five heading labels and nineteen buttons,
' stores them in form-level fields, and adds them to the collection in display order. It then
' gives each item a Name and a caption and attaches the single shared OnGraphTypeColumn handler to
' every button. Because every button feeds the same handler, that handler must use the sender to
' tell the chart types apart.
Imports C1.Win.C1Ribbon

Partial Public Class PowerPanels
    Inherits C1RibbonForm

#Region " Column Graph "

#End Region

#Region " Column Graph "

    ''' <summary>
    ''' Builds the column-style part of the Graph tab's column menu once: five labelled groups of 19
    ''' buttons, all wired to OnGraphTypeColumn.
    ''' </summary>
    Private Sub CreateColumnGraphElements()
        ' Any item already in the collection makes the whole build exit, so a second call cannot
        ' add the 24 items again or attach a second handler, which would run OnGraphTypeColumn
        ' twice per click. This also means that if other code places even one item in
        ' GraphType2DColumn first, none of these fields are created and they stay unassigned.
        If GraphType2DColumn.Items.Count > 0 Then
            Exit Sub
        End If

        ' Labels are group headings and buttons are the selectable chart types: 3 buttons for 2D,
        ' then 4 each for 3D, cylinder, cone and pyramid, so 3 + 4 × 4 = 19 buttons and 24 items
        ' in all. Assigning each item to a field lets later code reach a specific button directly.
        RLGraph2DColumn = New RibbonLabel  '2d column type
        RBGraph2dColumnClustered = New RibbonButton  '2d column clustered
        RBGraph2dColumnStacked = New RibbonButton  '2d column stacked
        RBGraph2dColumn100Percent = New RibbonButton  '2d column PercentStacked
        RLGraph3DColumn = New RibbonLabel  '3d column type
        RBGraph3dColumnClustered = New RibbonButton  '3d column clustered
        RBGraph3dColumnStacked = New RibbonButton  '3d column stacked
        RBGraph3dColumn100Percent = New RibbonButton  '3d column PercentStacked
        RBGraph3dColumnMultiRow = New RibbonButton  '3d column multi row
        RLGraphColumnCylinder = New RibbonLabel  'cylinder type
        RBGraph3dColumnCylinderClustered = New RibbonButton  'cylinder clustered
        RBGraph3dColumnCylinderStacked = New RibbonButton  'cylinder stacked
        RBGraph3dColumnCylinder100Percent = New RibbonButton  'cylinder percentStacked
        RBGraph3dColumnCylinderMultiRow = New RibbonButton 'cylinder multirow
        RLGraphColumnCone = New RibbonLabel  'cone type
        RBGraph3dColumnConeClustered = New RibbonButton  'cone clustered
        RBGraph3dColumnConeStacked = New RibbonButton  'cone stacked
        RBGraph3dColumnCone100Percent = New RibbonButton  'cone percentStacked
        RBGraph3dColumnConeMultiRow = New RibbonButton 'cone multirow
        ' Heading for the last group, whose four buttons close the list.
        RLGraphColumnPyramid = New RibbonLabel 'pyramide type
        RBGraph3dColumnPyramidClustered = New RibbonButton 'pyramide clustered
        RBGraph3dColumnPyramidStacked = New RibbonButton  'pyramid stacked
        RBGraph3dColumnPyramid100Percent = New RibbonButton 'pyramid percentStacked
        RBGraph3dColumnPyramidMultiRow = New RibbonButton 'pyramid multirow

        ' The order of these Add calls is the on-screen order, and each heading must come directly
        ' before its group's buttons. Adding before setting Name and Text is fine because the
        ' collection holds the same object instances that are configured below.
        GraphType2DColumn.Items.Add(RLGraph2DColumn)
        GraphType2DColumn.Items.Add(RBGraph2dColumnClustered)
        GraphType2DColumn.Items.Add(RBGraph2dColumnStacked)
        GraphType2DColumn.Items.Add(RBGraph2dColumn100Percent)
        GraphType2DColumn.Items.Add(RLGraph3DColumn)
        GraphType2DColumn.Items.Add(RBGraph3dColumnClustered)
        GraphType2DColumn.Items.Add(RBGraph3dColumnStacked)
        GraphType2DColumn.Items.Add(RBGraph3dColumn100Percent)
        GraphType2DColumn.Items.Add(RBGraph3dColumnMultiRow)
        GraphType2DColumn.Items.Add(RLGraphColumnCylinder)
        GraphType2DColumn.Items.Add(RBGraph3dColumnCylinderClustered)
        GraphType2DColumn.Items.Add(RBGraph3dColumnCylinderStacked)
        GraphType2DColumn.Items.Add(RBGraph3dColumnCylinder100Percent)
        GraphType2DColumn.Items.Add(RBGraph3dColumnCylinderMultiRow)
        GraphType2DColumn.Items.Add(RLGraphColumnCone)
        GraphType2DColumn.Items.Add(RBGraph3dColumnConeClustered)
        GraphType2DColumn.Items.Add(RBGraph3dColumnConeStacked)
        GraphType2DColumn.Items.Add(RBGraph3dColumnCone100Percent)
        GraphType2DColumn.Items.Add(RBGraph3dColumnConeMultiRow)
        GraphType2DColumn.Items.Add(RLGraphColumnPyramid)
        GraphType2DColumn.Items.Add(RBGraph3dColumnPyramidClustered)
        GraphType2DColumn.Items.Add(RBGraph3dColumnPyramidStacked)
        GraphType2DColumn.Items.Add(RBGraph3dColumnPyramid100Percent)
        GraphType2DColumn.Items.Add(RBGraph3dColumnPyramidMultiRow)

        '2d column type
        RLGraph2DColumn.Name = "RLGraphColumn1"
        ' Heading Names follow the numbered pattern RLGraphColumn1 to RLGraphColumn5 rather than
        ' the field names. Code that looks items up by Name must use these strings.
        RLGraph2DColumn.Text = "2D Column"
        '2d column clustered
        RBGraph2dColumnClustered.Name = "RBGraph2dColumnClustered"
        ' Text is the caption the user sees, while Name is the identifier. The two are set
        ' separately for each item.
        RBGraph2dColumnClustered.Text = "Clustered Column"
        '2d column stacked
        RBGraph2dColumnStacked.Name = "RBGraph2dColumnStacked"
        RBGraph2dColumnStacked.Text = "Stacked Column"
        '2d column PercentStacked
        RBGraph2dColumn100Percent.Name = "RBGraph2dColumn100Percent"
        RBGraph2dColumn100Percent.Text = "100% Column"

        '3d column type
        RLGraph3DColumn.Name = "RLGraphColumn2"
        RLGraph3DColumn.Text = "3D Column"
        '3d column clustered
        RBGraph3dColumnClustered.Name = "RBGraph3dColumnClustered"
        ' Captions in the 3D group carry a "3-D" or "in 3-D" suffix to set them apart from the
        ' same 2D types listed above.
        RBGraph3dColumnClustered.Text = "3-D Clustered Column"
        '3d column stacked
        RBGraph3dColumnStacked.Name = "RBGraph3dColumnStacked"
        RBGraph3dColumnStacked.Text = "Stacked Column in 3-D"
        '3d column PercentStacked
        RBGraph3dColumn100Percent.Name = "RBGraph3dColumn100Percent"
        RBGraph3dColumn100Percent.Text = "100% Column in 3-D"
        '3d column multi row
        RBGraph3dColumnMultiRow.Name = "RBGraph3dColumnMultiRow"
        RBGraph3dColumnMultiRow.Text = "3-D Column  Multi Row"

        'cylinder type
        RLGraphColumnCylinder.Name = "RLGraphColumn3"
        RLGraphColumnCylinder.Text = "Cylinder"
        'cylinder clustered
        RBGraph3dColumnCylinderClustered.Name = "RBGraph3dCylinderClustered"
        RBGraph3dColumnCylinderClustered.Text = "Clustered Cylinder"
        'cylinder stacked
        RBGraph3dColumnCylinderStacked.Name = "RBGraph3dCylinderStacked"
        RBGraph3dColumnCylinderStacked.Text = "Stacked Cylinder"
        'cylinder percentStacked
        RBGraph3dColumnCylinder100Percent.Name = "RBGraph3dCylinder100Percent"
        RBGraph3dColumnCylinder100Percent.Text = "100% Cylinder"
        'cylinder multirow
        RBGraph3dColumnCylinderMultiRow.Name = "RBGraph3dCylinderMultiRow"
        RBGraph3dColumnCylinderMultiRow.Text = "3-D Cylinder Multi Row"

        'cone type
        RLGraphColumnCone.Name = "RLGraphColumn4"
        RLGraphColumnCone.Text = "Cone"
        'cone clustered
        RBGraph3dColumnConeClustered.Name = "RBGraph3dConeClustered"
        RBGraph3dColumnConeClustered.Text = "Clustered Cone"
        'cone stacked
        RBGraph3dColumnConeStacked.Name = "RBGraph3dConeStacked"
        RBGraph3dColumnConeStacked.Text = "Stacked Cone"
        'cone percentStacked
        RBGraph3dColumnCone100Percent.Name = "RBGraph3dCone100Percent"
        RBGraph3dColumnCone100Percent.Text = "100% Cone"
        'cone multirow
        RBGraph3dColumnConeMultiRow.Name = "RBGraph3dConeMultiRow"
        RBGraph3dColumnConeMultiRow.Text = "3-D Cone Multi Row"

        'pyramide type
        RLGraphColumnPyramid.Name = "RLGraphColumn5"
        RLGraphColumnPyramid.Text = "Pyramid"
        'pyramide clustered
        RBGraph3dColumnPyramidClustered.Name = "RBGraph3dPyramidClustered"
        RBGraph3dColumnPyramidClustered.Text = "Clustered Pyramid"
        'pyramid stacked
        RBGraph3dColumnPyramidStacked.Name = "RBGraph3dPyramidStacked"
        RBGraph3dColumnPyramidStacked.Text = "Stacked Pyramid"
        'pyramid percentStacked
        RBGraph3dColumnPyramid100Percent.Name = "RBGraph3dPyramid100Percent"
        RBGraph3dColumnPyramid100Percent.Text = "100% Pyramid"
        'pyramid multirow
        RBGraph3dColumnPyramidMultiRow.Name = "RBGraph3dPyramidMultiRow"
        RBGraph3dColumnPyramidMultiRow.Text = "3-D Pyramid Multi Row"

        ' Only the nineteen buttons get a Click handler, and the labels do nothing when clicked.
        ' The early-exit guard is what keeps each button at exactly one subscription.
        AddHandler RBGraph2dColumnClustered.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph2dColumnStacked.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph2dColumn100Percent.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph3dColumnClustered.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph3dColumnStacked.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph3dColumn100Percent.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph3dColumnMultiRow.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph3dColumnCylinderClustered.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph3dColumnCylinderStacked.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph3dColumnCylinder100Percent.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph3dColumnCylinderMultiRow.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph3dColumnConeClustered.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph3dColumnConeStacked.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph3dColumnCone100Percent.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph3dColumnConeMultiRow.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph3dColumnPyramidClustered.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph3dColumnPyramidStacked.Click, AddressOf OnGraphTypeColumn
        AddHandler RBGraph3dColumnPyramid100Percent.Click, AddressOf OnGraphTypeColumn
        ' A new chart type needs all four steps done to match: create the field, add it in the
        ' right position, set Name and Text, and wire it here. A button added but not wired would
        ' appear in the menu and do nothing.
        AddHandler RBGraph3dColumnPyramidMultiRow.Click, AddressOf OnGraphTypeColumn
    End Sub

#End Region

End Class
