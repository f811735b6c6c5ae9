' Left out (README): the header and footer menu builders; InitializeComponent builds the same menus from the same fields (RMGraphHeader/RMGraphFooter and their buttons, here under the names RMHeader, MenuHeader*, LabelHeader*, RMFooter, MenuFooter*, LabelFooter* of another design), so they stand twice; moved line for line from PowerPanels.39.vb.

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

    ''' <summary>
    ''' Fills the header menu once with eight items in fixed order: a show/hide toggle, a "Compass"
    ''' label above four direction toggles, a "More" label, and a style button. The six clickable
    ''' items all go to OnPivotGraph2DHeaderFooter.
    ''' </summary>
    Private Sub CreateHeaderMenus()
        ' A header menu that already has items was filled before. Filling it again would duplicate
        ' the items and make each click run the handler twice.
        If RMHeader.Items.Count > 0 Then
            Exit Sub
        End If

        ' New instances replace whatever the fields held, so the fields always point at the items
        ' placed in this menu.
        MenuHeaderShowHide = New C1.Win.C1Ribbon.RibbonToggleButton
        LabelHeaderCompass = New C1.Win.C1Ribbon.RibbonLabel
        MenuHeaderNorth = New C1.Win.C1Ribbon.RibbonToggleButton
        MenuHeaderSouth = New C1.Win.C1Ribbon.RibbonToggleButton
        MenuHeaderEast = New C1.Win.C1Ribbon.RibbonToggleButton
        MenuHeaderWest = New C1.Win.C1Ribbon.RibbonToggleButton
        LabelHeaderMore = New C1.Win.C1Ribbon.RibbonLabel
        RBHeaderStyle = New C1.Win.C1Ribbon.RibbonButton

        ' The captions are fixed English text and are not localised.
        MenuHeaderShowHide.Text = "Show/Hide Header"
        LabelHeaderCompass.Text = "Compass"
        MenuHeaderNorth.Text = "North"
        MenuHeaderSouth.Text = "South"
        MenuHeaderEast.Text = "East"
        MenuHeaderWest.Text = "West"
        LabelHeaderMore.Text = "More"
        RBHeaderStyle.Text = "Style..."

        ' Items appear in the order they are added, so each label sits directly above the group it
        ' heads.
        RMHeader.Items.Add(MenuHeaderShowHide)
        RMHeader.Items.Add(LabelHeaderCompass)
        RMHeader.Items.Add(MenuHeaderNorth)
        RMHeader.Items.Add(MenuHeaderSouth)
        RMHeader.Items.Add(MenuHeaderEast)
        RMHeader.Items.Add(MenuHeaderWest)
        RMHeader.Items.Add(LabelHeaderMore)
        RMHeader.Items.Add(RBHeaderStyle)

        ' The two labels get no handler; only the toggles and the style button respond to clicks.
        AddHandler MenuHeaderShowHide.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuHeaderNorth.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuHeaderSouth.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuHeaderEast.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuHeaderWest.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler RBHeaderStyle.Click, AddressOf OnPivotGraph2DHeaderFooter

    End Sub

    ''' <summary>
    ''' Fills the footer menu once, item for item the same as the header menu. Its clickable items
    ''' go to the same handler.
    ''' </summary>
    Private Sub CreateFooterMenus()
        ' This guard works like the header's: an already filled footer menu is left alone.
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

        ' Apart from the show/hide toggle, these captions are the same as the header's. The shared
        ' handler can therefore tell a footer click from a header click only by which object sent
        ' it, not by its text.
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

        ' These handlers are the same as the header's, so any change to OnPivotGraph2DHeaderFooter
        ' affects both menus.
        AddHandler MenuFooterShowHide.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuFooterNorth.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuFooterSouth.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuFooterEast.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler MenuFooterWest.Click, AddressOf OnPivotGraph2DHeaderFooter
        AddHandler RBFooterStyle.Click, AddressOf OnPivotGraph2DHeaderFooter

    End Sub

End Class
