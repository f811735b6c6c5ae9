' Builds, on demand, the chart gridline menus of the PowerWindow ribbon for the two primary axes.
' One routine creates every ribbon item and then wires them into a tree: RMGraphGridLines holds
' one submenu per axis, and each submenu holds a toggle group of four gridline choices, a
' separator and a "More" button. The new items are kept in form fields rather than locals, so they
' outlive the call. Only structure and captions are set here; no click handlers are attached in
' this code. A count check at the start makes repeated calls do nothing.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.BIAnalysis
Imports Cydalio.Data
Imports Cydalio.Data.DBServer
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.OLAP
Imports Cydalio.Win.OLAP.ReportObjects
Imports Cydalio.ClearView.Objects
Imports Cydalio.Studio.Objects
Imports Cydalio.ClearView.Repositories
Imports Cydalio.Win.Controls.Editors

Imports C1.Win.C1Chart

Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Report
Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Builds the gridline submenus for both axes under RMGraphGridLines. Each axis menu holds a
    ''' toggle group of four choices, then a separator, then a "More" button.
    ''' </summary>
    Private Sub CreateGridLineMenus()
        ' Any existing item means the menus are already built. Running again would add every item
        ' a second time and point the fields at new, unattached buttons.
        If Me.RMGraphGridLines.Items.Count > 0 Then
            Exit Sub
        End If
        'x-axis
        Me.RMGrildLinesX = New C1.Win.C1Ribbon.RibbonMenu
        ' The four choices for each axis sit in a RibbonToggleGroup rather than directly in the
        ' menu. The ribbon treats the buttons of one toggle group as mutually exclusive, so at
        ' most one gridline mode per axis shows as pressed.
        Me.RTGRMGrildLinesX = New C1.Win.C1Ribbon.RibbonToggleGroup
        Me.RTBGridLinesAxisXNone = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGridLinesAxisXMajor = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGridLinesAxisXMinor = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGridLinesAxisXBoth = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGridLinesAxisXMore = New C1.Win.C1Ribbon.RibbonButton
        'y-axis
        Me.RMGrildLinesY = New C1.Win.C1Ribbon.RibbonMenu
        Me.RTGRMGrildLinesY = New C1.Win.C1Ribbon.RibbonToggleGroup
        Me.RTBGridLinesAxisYNone = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGridLinesAxisYMajor = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGridLinesAxisYMinor = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBGridLinesAxisYBoth = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RibbonSeparator24 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.RTBGridLinesAxisYMore = New C1.Win.C1Ribbon.RibbonButton
        '
        'RMGraphGridLines
        '
        Me.RMGraphGridLines.Items.Add(Me.RMGrildLinesX)
        Me.RMGraphGridLines.Items.Add(Me.RMGrildLinesY)
        Me.RMGraphGridLines.Name = "RMGraphGridLines"
        Me.RMGraphGridLines.Text = "Gridlines"
        '
        'RMGrildLinesX
        '
        Me.RMGrildLinesX.Items.Add(Me.RTGRMGrildLinesX)
        ' The horizontal menu gets a separator created inline, while the vertical menu uses the
        ' RibbonSeparator24 field. No field keeps a reference to this inline separator once it is
        ' added.
        Me.RMGrildLinesX.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RMGrildLinesX.Items.Add(Me.RTBGridLinesAxisXMore)
        Me.RMGrildLinesX.Name = "RMGrildLinesX"
        Me.RMGrildLinesX.Text = "Primary Horizontal Axis"
        '
        'RTGRMGrildLinesX
        '
        Me.RTGRMGrildLinesX.Items.Add(Me.RTBGridLinesAxisXNone)
        Me.RTGRMGrildLinesX.Items.Add(Me.RTBGridLinesAxisXMajor)
        Me.RTGRMGrildLinesX.Items.Add(Me.RTBGridLinesAxisXMinor)
        Me.RTGRMGrildLinesX.Items.Add(Me.RTBGridLinesAxisXBoth)
        Me.RTGRMGrildLinesX.Name = "RTGRMGrildLinesX"
        '
        'RTBGridLinesAxisXNone
        '
        Me.RTBGridLinesAxisXNone.Name = "RTBGridLinesAxisXNone"
        Me.RTBGridLinesAxisXNone.Text = "None (Do not display GridLines)"
        '
        'RTBGridLinesAxisXMajor
        '
        Me.RTBGridLinesAxisXMajor.Name = "RTBGridLinesAxisXMajor"
        Me.RTBGridLinesAxisXMajor.Text = "Major GridLines"
        '
        'RTBGridLinesAxisXMinor
        '
        Me.RTBGridLinesAxisXMinor.Name = "RTBGridLinesAxisXMinor"
        Me.RTBGridLinesAxisXMinor.Text = "Minor GridLines"
        '
        'RTBGridLinesAxisXBoth
        '
        Me.RTBGridLinesAxisXBoth.Name = "RTBGridLinesAxisXBoth"
        Me.RTBGridLinesAxisXBoth.Text = "Major and Minor GridLines"
        '
        'RibbonSeparator23
        '
        Me.RibbonSeparator23.Name = "RibbonSeparator23"
        '
        'RTBGridLinesAxisXMore
        '
        Me.RTBGridLinesAxisXMore.Name = "RTBGridLinesAxisXMore"
        Me.RTBGridLinesAxisXMore.Text = "More Oprions..."
        '
        'RMGrildLinesY
        '
        Me.RMGrildLinesY.Items.Add(Me.RTGRMGrildLinesY)
        ' The vertical menu mirrors the horizontal one item for item: the toggle group, then the
        ' separator, then the "More" button.
        Me.RMGrildLinesY.Items.Add(Me.RibbonSeparator24)
        Me.RMGrildLinesY.Items.Add(Me.RTBGridLinesAxisYMore)
        Me.RMGrildLinesY.Name = "RMGrildLinesY"
        Me.RMGrildLinesY.Text = "Primary Vertical Axis"
        '
        'RTGRMGrildLinesY
        '
        Me.RTGRMGrildLinesY.Items.Add(Me.RTBGridLinesAxisYNone)
        Me.RTGRMGrildLinesY.Items.Add(Me.RTBGridLinesAxisYMajor)
        Me.RTGRMGrildLinesY.Items.Add(Me.RTBGridLinesAxisYMinor)
        Me.RTGRMGrildLinesY.Items.Add(Me.RTBGridLinesAxisYBoth)
        Me.RTGRMGrildLinesY.Name = "RTGRMGrildLinesY"
        '
        'RTBGridLinesAxisYNone
        '
        Me.RTBGridLinesAxisYNone.Name = "RTBGridLinesAxisYNone"
        Me.RTBGridLinesAxisYNone.Text = "None (Do not display GridLines)"
        '
        'RTBGridLinesAxisYMajor
        '
        Me.RTBGridLinesAxisYMajor.Name = "RTBGridLinesAxisYMajor"
        Me.RTBGridLinesAxisYMajor.Text = "Major GridLines"
        '
        'RTBGridLinesAxisYMinor
        '
        Me.RTBGridLinesAxisYMinor.Name = "RTBGridLinesAxisYMinor"
        Me.RTBGridLinesAxisYMinor.Text = "Minor GridLines"
        '
        'RTBGridLinesAxisYBoth
        '
        Me.RTBGridLinesAxisYBoth.Name = "RTBGridLinesAxisYBoth"
        Me.RTBGridLinesAxisYBoth.Text = "Major and Minor GridLines"
        '
        'RibbonSeparator24
        '
        Me.RibbonSeparator24.Name = "RibbonSeparator24"
        '
        'RTBGridLinesAxisYMore
        '
        Me.RTBGridLinesAxisYMore.Name = "RTBGridLinesAxisYMore"
        ' After this line both submenus are complete. A later call leaves the menus unchanged,
        ' because the guard at the top sees items already present in RMGraphGridLines.
        Me.RTBGridLinesAxisYMore.Text = "More Oprions..."
    End Sub


End Class
