' Builds the chart's gridline menus on the ribbon and turns clicks on the horizontal-axis gridline
' buttons into major/minor grid visibility on the pivot graph's X axis. CreateGridLineMenus
' creates the menu controls and fills RMGraphGridLines with one submenu per axis. The click
' handler then reads the chart's state back to decide which toggle buttons show as pressed. The
' Handles clauses bind to whatever instances the fields hold, so the menus must be created before
' their clicks can reach the handler.
Imports C1.Win
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Smart Report Windows Code"

#End Region

    ''' <summary>
    ''' Creates the axis submenus, fills them and attaches them under RMGraphGridLines, setting each
    ''' control's Name and the caption the user sees.
    ''' </summary>
    Private Sub CreateGridLineMenus()
        ' Returns early once the gridlines menu has items, so a second call neither adds duplicate
        ' submenus nor replaces the button fields the click handler compares against.
        If RMGraphGridLines.Items.Count > 0 Then Return

        ' Each control is created before any Add call, because the Add calls below need every
        ' child to exist already.
        Me.RMGrildLinesX = New C1Ribbon.RibbonMenu()
        Me.RTGRMGrildLinesX = New C1Ribbon.RibbonToggleGroup()
        Me.RTBGridLinesAxisXNone = New C1Ribbon.RibbonToggleButton()
        Me.RTBGridLinesAxisXMajor = New C1Ribbon.RibbonToggleButton()
        Me.RTBGridLinesAxisXMinor = New C1Ribbon.RibbonToggleButton()
        Me.RTBGridLinesAxisXBoth = New C1Ribbon.RibbonToggleButton()
        Me.RTBGridLinesAxisXMore = New C1Ribbon.RibbonButton()
        Me.RMGrildLinesY = New C1Ribbon.RibbonMenu()
        Me.RTGRMGrildLinesY = New C1Ribbon.RibbonToggleGroup()
        Me.RTBGridLinesAxisYNone = New C1Ribbon.RibbonToggleButton()
        Me.RTBGridLinesAxisYMajor = New C1Ribbon.RibbonToggleButton()
        Me.RTBGridLinesAxisYMinor = New C1Ribbon.RibbonToggleButton()
        Me.RTBGridLinesAxisYBoth = New C1Ribbon.RibbonToggleButton()
        Me.RibbonSeparator24 = New C1Ribbon.RibbonSeparator()
        Me.RTBGridLinesAxisYMore = New C1Ribbon.RibbonButton()

        ' The order of the Add calls sets the order in the menu: the horizontal axis submenu
        ' first, then the vertical one.
        Me.RMGraphGridLines.Items.Add(Me.RMGrildLinesX)
        Me.RMGraphGridLines.Items.Add(Me.RMGrildLinesY)
        Me.RMGraphGridLines.Name = "RMGraphGridLines"
        Me.RMGraphGridLines.Text = "Gridlines"

        ' Each axis submenu holds the toggle group, then a separator, then the "more" button.
        Me.RMGrildLinesX.Items.Add(Me.RTGRMGrildLinesX)
        Me.RMGrildLinesX.Items.Add(New C1Ribbon.RibbonSeparator())
        Me.RMGrildLinesX.Items.Add(Me.RTBGridLinesAxisXMore)
        Me.RMGrildLinesX.Name = "RMGrildLinesX"
        Me.RMGrildLinesX.Text = "Primary Horizontal Axis"

        ' The four toggle buttons map to the four possible combinations of major and minor
        ' gridlines.
        Me.RTGRMGrildLinesX.Items.Add(Me.RTBGridLinesAxisXNone)
        Me.RTGRMGrildLinesX.Items.Add(Me.RTBGridLinesAxisXMajor)
        Me.RTGRMGrildLinesX.Items.Add(Me.RTBGridLinesAxisXMinor)
        Me.RTGRMGrildLinesX.Items.Add(Me.RTBGridLinesAxisXBoth)
        Me.RTGRMGrildLinesX.Name = "RTGRMGrildLinesX"

        Me.RTBGridLinesAxisXNone.Name = "RTBGridLinesAxisXNone"
        Me.RTBGridLinesAxisXNone.Text = "None (Do not display GridLines)"
        Me.RTBGridLinesAxisXMajor.Name = "RTBGridLinesAxisXMajor"
        Me.RTBGridLinesAxisXMajor.Text = "Major GridLines"
        Me.RTBGridLinesAxisXMinor.Name = "RTBGridLinesAxisXMinor"
        Me.RTBGridLinesAxisXMinor.Text = "Minor GridLines"
        Me.RTBGridLinesAxisXBoth.Name = "RTBGridLinesAxisXBoth"
        Me.RTBGridLinesAxisXBoth.Text = "Major and Minor GridLines"
        Me.RibbonSeparator23.Name = "RibbonSeparator23"
        Me.RTBGridLinesAxisXMore.Name = "RTBGridLinesAxisXMore"
        Me.RTBGridLinesAxisXMore.Text = "More Oprions..."

        Me.RMGrildLinesY.Items.Add(Me.RTGRMGrildLinesY)
        Me.RMGrildLinesY.Items.Add(Me.RibbonSeparator24)
        Me.RMGrildLinesY.Items.Add(Me.RTBGridLinesAxisYMore)
        Me.RMGrildLinesY.Name = "RMGrildLinesY"
        Me.RMGrildLinesY.Text = "Primary Vertical Axis"

        Me.RTGRMGrildLinesY.Items.Add(Me.RTBGridLinesAxisYNone)
        Me.RTGRMGrildLinesY.Items.Add(Me.RTBGridLinesAxisYMajor)
        Me.RTGRMGrildLinesY.Items.Add(Me.RTBGridLinesAxisYMinor)
        Me.RTGRMGrildLinesY.Items.Add(Me.RTBGridLinesAxisYBoth)
        Me.RTGRMGrildLinesY.Name = "RTGRMGrildLinesY"

        Me.RTBGridLinesAxisYNone.Name = "RTBGridLinesAxisYNone"
        Me.RTBGridLinesAxisYNone.Text = "None (Do not display GridLines)"
        Me.RTBGridLinesAxisYMajor.Name = "RTBGridLinesAxisYMajor"
        Me.RTBGridLinesAxisYMajor.Text = "Major GridLines"
        Me.RTBGridLinesAxisYMinor.Name = "RTBGridLinesAxisYMinor"
        Me.RTBGridLinesAxisYMinor.Text = "Minor GridLines"
        Me.RTBGridLinesAxisYBoth.Name = "RTBGridLinesAxisYBoth"
        Me.RTBGridLinesAxisYBoth.Text = "Major and Minor GridLines"
        Me.RibbonSeparator24.Name = "RibbonSeparator24"
        Me.RTBGridLinesAxisYMore.Name = "RTBGridLinesAxisYMore"
        Me.RTBGridLinesAxisYMore.Text = "More Oprions..."
    End Sub

    ''' <summary>
    ''' Sets the X-axis major and minor grid visibility to match the clicked button, then updates
    ''' the pressed state of all four buttons from the chart.
    ''' </summary>
    Private Sub OnRTBGridLinesAxisX(MySender As Object, e As System.EventArgs) Handles RTBGridLinesAxisXNone.Click, RTBGridLinesAxisXMajor.Click, RTBGridLinesAxisXMinor.Click, RTBGridLinesAxisXBoth.Click
        Dim MyPivotGraph As PivotGraph = Me.PivotGraph
        ' If there is no graph, no visible graph or no sender, the method returns before touching
        ' either the chart or the buttons.
        If MyPivotGraph Is Nothing Then Return
        If Not MyPivotGraph.Visible Then Return
        If MySender Is Nothing Then Return
        If MySender Is RTBGridLinesAxisXMore Then Return

        ' All four buttons are released first, so no button stays pressed from an earlier choice.
        RTBGridLinesAxisXNone.Pressed = False
        RTBGridLinesAxisXMajor.Pressed = False
        RTBGridLinesAxisXMinor.Pressed = False
        RTBGridLinesAxisXBoth.Pressed = False

        ' Select Case True runs the first branch whose reference comparison matches the sender. An
        ' unknown sender leaves the chart as it was.
        Select Case True
            Case MySender Is RTBGridLinesAxisXNone
                Me.PivotGraph.ChartArea.AxisX.GridMajor.Visible = False
                Me.PivotGraph.ChartArea.AxisX.GridMinor.Visible = False
            Case MySender Is RTBGridLinesAxisXMajor
                Me.PivotGraph.ChartArea.AxisX.GridMajor.Visible = True
                Me.PivotGraph.ChartArea.AxisX.GridMinor.Visible = False
            Case MySender Is RTBGridLinesAxisXMinor
                Me.PivotGraph.ChartArea.AxisX.GridMajor.Visible = False
                Me.PivotGraph.ChartArea.AxisX.GridMinor.Visible = True
            Case MySender Is RTBGridLinesAxisXBoth
                Me.PivotGraph.ChartArea.AxisX.GridMajor.Visible = True
                Me.PivotGraph.ChartArea.AxisX.GridMinor.Visible = True
        End Select

        ' Pressed states come from the chart's actual flags rather than from the sender. For
        ' example, after "Both" is clicked, major and minor are both visible, so Major, Minor and
        ' Both all show pressed and None does not. After "None" is clicked, only None shows
        ' pressed.
        RTBGridLinesAxisXNone.Pressed = Not (Me.PivotGraph.ChartArea.AxisX.GridMajor.Visible OrElse Me.PivotGraph.ChartArea.AxisX.GridMinor.Visible)
        RTBGridLinesAxisXMajor.Pressed = Me.PivotGraph.ChartArea.AxisX.GridMajor.Visible
        RTBGridLinesAxisXMinor.Pressed = Me.PivotGraph.ChartArea.AxisX.GridMinor.Visible
        RTBGridLinesAxisXBoth.Pressed = Me.PivotGraph.ChartArea.AxisX.GridMajor.Visible AndAlso Me.PivotGraph.ChartArea.AxisX.GridMinor.Visible
    End Sub
End Class
