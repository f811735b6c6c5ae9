' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.39.vb.

Imports C1.Win
Imports C1.C1Excel
Imports Cydalio.Common
Imports Cydalio.DBServer
Imports Cydalio.Solutions
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports System.Drawing.Color
Imports Microsoft.VisualBasic.ControlChars
Imports Cydalio.Win.SQL

Partial Public Class PowerPanels

    Private Sub CreateHeaderMenus()
        ' A non-empty menu means it was already built. Building again would add duplicate
        ' items and attach each Click handler twice.
        If RMHeader.Items.Count > 0 Then
            Exit Sub
        End If

        MenuHeaderShowHide = New C1.Win.C1Ribbon.RibbonToggleButton
        LabelHeaderCompass = New C1.Win.C1Ribbon.RibbonLabel
        MenuHeaderNorth = New C1.Win.C1Ribbon.RibbonToggleButton
        MenuHeaderSouth = New C1.Win.C1Ribbon.RibbonToggleButton
        MenuHeaderEast = New C1.Win.C1Ribbon.RibbonToggleButton
        MenuHeaderWest = New C1.Win.C1Ribbon.RibbonToggleButton
        LabelHeaderMore = New C1.Win.C1Ribbon.RibbonLabel
        RBHeaderStyle = New C1.Win.C1Ribbon.RibbonButton

        MenuHeaderShowHide.Text = "Show/Hide Header"
        LabelHeaderCompass.Text = "Compass"
        MenuHeaderNorth.Text = "North"
        MenuHeaderSouth.Text = "South"
        MenuHeaderEast.Text = "East"
        MenuHeaderWest.Text = "West"
        LabelHeaderMore.Text = "More"
        RBHeaderStyle.Text = "Style..."

        ' Items appear in the menu in the order they are added.
        RMHeader.Items.Add(MenuHeaderShowHide)
        RMHeader.Items.Add(LabelHeaderCompass)
        RMHeader.Items.Add(MenuHeaderNorth)
        RMHeader.Items.Add(MenuHeaderSouth)
        RMHeader.Items.Add(MenuHeaderEast)
        RMHeader.Items.Add(MenuHeaderWest)
        RMHeader.Items.Add(LabelHeaderMore)
        RMHeader.Items.Add(RBHeaderStyle)

        ' Every item shares one handler, which must tell them apart by the sender.
        AddHandler MenuHeaderShowHide.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuHeaderNorth.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuHeaderSouth.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuHeaderEast.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuHeaderWest.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler RBHeaderStyle.Click, AddressOf OnPivotGraph2DHeaderFooter

    End Sub

    Private Sub CreateFooterMenus()
        ' A non-empty menu means it was already built. Building again would duplicate items
        ' and handlers.
        If RMFooter.Items.Count > 0 Then
            Exit Sub
        End If

        MenuFooterShowHide = New C1.Win.C1Ribbon.RibbonToggleButton
        LabelFooterCompass = New C1.Win.C1Ribbon.RibbonLabel
        MenuFooterNorth = New C1.Win.C1Ribbon.RibbonToggleButton
        MenuFooterSouth = New C1.Win.C1Ribbon.RibbonToggleButton
        MenuFooterEast = New C1.Win.C1Ribbon.RibbonToggleButton
        MenuFooterWest = New C1.Win.C1Ribbon.RibbonToggleButton
        LabelFooterMore = New C1.Win.C1Ribbon.RibbonLabel
        RBFooterStyle = New C1.Win.C1Ribbon.RibbonButton

        MenuFooterShowHide.Text = "Show/Hide Footer"
        LabelFooterCompass.Text = "Compass"
        MenuFooterNorth.Text = "North"
        MenuFooterSouth.Text = "South"
        MenuFooterEast.Text = "East"
        MenuFooterWest.Text = "West"
        LabelFooterMore.Text = "More"
        RBFooterStyle.Text = "Style..."

        RMFooter.Items.Add(MenuFooterShowHide)
        RMFooter.Items.Add(LabelFooterCompass)
        RMFooter.Items.Add(MenuFooterNorth)
        RMFooter.Items.Add(MenuFooterSouth)
        RMFooter.Items.Add(MenuFooterEast)
        RMFooter.Items.Add(MenuFooterWest)
        RMFooter.Items.Add(LabelFooterMore)
        RMFooter.Items.Add(RBFooterStyle)

        AddHandler MenuFooterShowHide.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuFooterNorth.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuFooterSouth.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuFooterEast.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuFooterWest.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler RBFooterStyle.Click, AddressOf OnPivotGraph2DHeaderFooter

    End Sub

    ''' <summary>
    ''' Makes the header and footer menus match the current chart. Both menus must already be
    ''' built, or the item fields are Nothing.
    ''' </summary>
    Private Sub InitialiseHeaderFooterMenus()
        ' Stays True while the menus are being synced to the chart, so checks set here can be
        ' told apart from user clicks. The early exit below returns with it still True.
        mvarFiregraph = True

        ' Everything is cleared first, so a hidden title, or a compass value other than the
        ' four below, leaves no item checked.
        MenuHeaderShowHide.Checked = False
        MenuHeaderNorth.Checked = False
        MenuHeaderSouth.Checked = False
        MenuHeaderEast.Checked = False
        MenuHeaderWest.Checked = False

        MenuFooterShowHide.Checked = False
        MenuFooterNorth.Checked = False
        MenuFooterSouth.Checked = False
        MenuFooterEast.Checked = False
        MenuFooterWest.Checked = False

        RTBHeaderText.Enabled = False
        RTBFooterText.Enabled = False

        ' When PivotTrend is Nothing, pgck is Nothing. A non-null object of another type makes
        ' CType throw.
        Dim pgck As Cydalio.Win.OLAP.PivotGraph = CType(PivotTrend, Cydalio.Win.OLAP.PivotGraph)

        ' Without a chart, every item stays unchecked and both text boxes stay disabled.
        If pgck Is Nothing Then
            Exit Sub
        End If

        MenuHeaderShowHide.Checked = pgck.Header.Visible
        ' The text and compass are read only for a visible header. A hidden one keeps its
        ' disabled box showing the old text.
        If MenuHeaderShowHide.Checked Then
            RTBHeaderText.Enabled = True
            RTBHeaderText.Text = pgck.Header.Text
            ' At most one compass item ends up checked, so the four act as a single choice.
            Select Case pgck.Header.Compass
                Case C1.Win.C1Chart.CompassEnum.North
                    MenuHeaderNorth.Checked = True
                Case C1.Win.C1Chart.CompassEnum.South
                    MenuHeaderSouth.Checked = True
                Case C1.Win.C1Chart.CompassEnum.East
                    MenuHeaderEast.Checked = True
                Case C1.Win.C1Chart.CompassEnum.West
                    MenuHeaderWest.Checked = True
            End Select
        End If

        MenuFooterShowHide.Checked = pgck.Footer.Visible
        ' Same rule as the header: the text and compass are read only when the footer is
        ' visible.
        If MenuFooterShowHide.Checked Then
            RTBFooterText.Enabled = True
            RTBFooterText.Text = pgck.Footer.Text
            Select Case pgck.Footer.Compass
                Case C1.Win.C1Chart.CompassEnum.North
                    MenuFooterNorth.Checked = True
                Case C1.Win.C1Chart.CompassEnum.South
                    MenuFooterSouth.Checked = True
                Case C1.Win.C1Chart.CompassEnum.East
                    MenuFooterEast.Checked = True
                Case C1.Win.C1Chart.CompassEnum.West
                    MenuFooterWest.Checked = True
            End Select
        End If

        mvarFiregraph = False

    End Sub

End Class
