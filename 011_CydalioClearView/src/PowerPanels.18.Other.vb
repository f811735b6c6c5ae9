' Left out (README): PrepareLowAreaMenus, the low area group's builder, which the window's constructor starts, rests on a localisation object (LOC.SetControlText) and a colour schema with area colours (ColorSchema.LowAreaEndColor) that no part holds; written plainly in PowerPanels.Distribution.Gaps.vb; moved line for line from PowerPanels.18.vb.

Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.SQL
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels

    ''' <summary>
    ''' Builds the low area ribbon group once. It creates a segment-count toolbar with five toggle
    ''' buttons (5, 10, 15, 20 and 25) and an end-colour toolbar with a colour picker, sends all
    ''' five button clicks to OnLowAreaSegments, and sends colour changes to OnLowAreaColorChanged.
    ''' </summary>
    Private Sub PrepareLowAreaMenus()
        ' A group that already holds items has been built. Returning here avoids a second set of
        ' controls and a second AddHandler per button, which would run OnLowAreaSegments twice for
        ' each click.
        If RGLowArea.Items.Count > 0 Then Exit Sub

        ' The new items are kept in form fields rather than locals, so the handlers and other
        ' members of the class reach the very controls placed in the ribbon.
        RTLowAreaSegments = New RibbonToolBar
        RLLowAreaSegments = New RibbonLabel
        RTGLowAreaSegments = New RibbonToggleGroup
        RTBLowAreaSegments_5 = New RibbonToggleButton
        RTBLowAreaSegments_10 = New RibbonToggleButton
        RTBLowAreaSegments_15 = New RibbonToggleButton
        RTBLowAreaSegments_20 = New RibbonToggleButton
        RTBLowAreaSegments_25 = New RibbonToggleButton
        RTLowAreaColor = New RibbonToolBar
        RLLowAreaEndColor = New RibbonLabel
        RCPLowAreaColor = New RibbonColorPicker

        'Add Low Area Segments and Color Menus
        RGLowArea.Items.Add(RTLowAreaSegments)
        RGLowArea.Items.Add(RTLowAreaColor)
        RGLowArea.ID = "RGLowArea"
        RGLowArea.Image = My.Resources.LowArea

        'Prepare Low Area Segments Buttons
        RTLowAreaSegments.Items.Add(RLLowAreaSegments)
        RTLowAreaSegments.Items.Add(New RibbonSeparator)
        ' The order of Items.Add is the display order: the label, then a separator, then the
        ' toggle group.
        RTLowAreaSegments.Items.Add(RTGLowAreaSegments)
        LOC.SetControlText(RTLowAreaSegments, "RTLASegments")
        LOC.SetControlText(RLLowAreaSegments, "RLLowSegments")
        RLLowAreaSegments.SmallImage = My.Resources.LowAreaSegments

        ' The five buttons share one RibbonToggleGroup, so the ribbon treats them as a single
        ' choice of segment count.
        RTGLowAreaSegments.Items.Add(RTBLowAreaSegments_5)
        RTGLowAreaSegments.Items.Add(RTBLowAreaSegments_10)
        RTGLowAreaSegments.Items.Add(RTBLowAreaSegments_15)
        RTGLowAreaSegments.Items.Add(RTBLowAreaSegments_20)
        RTGLowAreaSegments.Items.Add(RTBLowAreaSegments_25)
        LOC.SetControlText(RTGLowAreaSegments, "RTGLASegments")

        LOC.SetControlText(RTBLowAreaSegments_5, "RTBLASegments_5")
        ' Only the 5 button starts pressed, so the group opens with the smallest count chosen.
        RTBLowAreaSegments_5.Pressed = True
        ' The count is kept in Description, apart from the caption set through the localisation
        ' key. The second button, for example, keeps "10" whatever text its key gives.
        RTBLowAreaSegments_5.Description = "5"
        LOC.SetControlText(RTBLowAreaSegments_10, "RTBLASegments_10")
        RTBLowAreaSegments_10.Description = "10"
        LOC.SetControlText(RTBLowAreaSegments_15, "RTBLASegments_15")
        RTBLowAreaSegments_15.Description = "15"
        LOC.SetControlText(RTBLowAreaSegments_20, "RTBLASegments_20")
        RTBLowAreaSegments_20.Description = "20"
        LOC.SetControlText(RTBLowAreaSegments_25, "RTBLASegments_25")
        RTBLowAreaSegments_25.Description = "25"

        'Prepare Low Area Color Buttons
        RTLowAreaColor.Items.Add(RLLowAreaEndColor)
        RTLowAreaColor.Items.Add(New RibbonSeparator)
        RTLowAreaColor.Items.Add(RCPLowAreaColor)
        LOC.SetControlText(RTLowAreaColor, "RTLAColor")
        LOC.SetControlText(RLLowAreaEndColor, "RLLAEndColor")
        RLLowAreaEndColor.SmallImage = My.Resources.LowAreaEndColor
        RCPLowAreaColor.SmallImage = My.Resources.ColorPicker
        RCPLowAreaColor.LargeImage = My.Resources.ColorPicker
        LOC.SetControlText(RCPLowAreaColor, "RCPLAColor")
        ' The picker starts at the schema's low area end colour. This runs before the AddHandler
        ' below, so setting the first colour does not run OnLowAreaColorChanged.
        RCPLowAreaColor.Color = Me.ColorSchema.LowAreaEndColor

        ' All five buttons share one handler, so it has to tell the counts apart by the sender it
        ' receives.
        AddHandler RTBLowAreaSegments_5.Click, AddressOf OnLowAreaSegments
        AddHandler RTBLowAreaSegments_10.Click, AddressOf OnLowAreaSegments
        AddHandler RTBLowAreaSegments_15.Click, AddressOf OnLowAreaSegments
        AddHandler RTBLowAreaSegments_20.Click, AddressOf OnLowAreaSegments
        AddHandler RTBLowAreaSegments_25.Click, AddressOf OnLowAreaSegments

        AddHandler RCPLowAreaColor.SelectedColorChanged, AddressOf OnLowAreaColorChanged
    End Sub


End Class
