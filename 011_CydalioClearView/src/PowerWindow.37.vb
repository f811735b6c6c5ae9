' Builds and synchronises the ribbon drop-down menus that control the header and footer of a 2D
' pivot graph. The two Create methods fill their menus once, each with a show/hide toggle, four
' compass toggle buttons, two caption labels and a Style button. The toggles all route to the
' shared OnPivotGraph2DHeaderFooter handler, and each Style button has its own handler.
' InitialiseHeaderFooterMenus then copies the active PivotGraph's header and footer state into
' those controls, so it relies on the controls the Create methods construct.
#Region "Imports"

Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart

#End Region
Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Private variables"

#End Region

#Region "Menus"

#Region "Create menus"

#Region "Create HeaderMenus"

    Private Sub CreateHeaderMenus()

        ' Guard against repeated calls: once the menu holds items it is left alone, so items are
        ' not added twice and handlers are not attached again (a second AddHandler would make each
        ' click run the handler twice).
        If mnuPivotGraph2DHeaders.Items.Count > 0 Then Exit Sub

        ToggleHeader = New RibbonToggleButton()
        RLHeaderCompass = New RibbonLabel()
        RTBHeaderCompassNorth = New RibbonToggleButton()
        RTBHeaderCompassSouth = New RibbonToggleButton()
        RTBHeaderCompassEast = New RibbonToggleButton()
        RTBHeaderCompassWest = New RibbonToggleButton()
        RLHeaderMore = New RibbonLabel()
        RBHeaderStyle = New RibbonButton()

        ToggleHeader.Text = "Show/Hide Header"
        RLHeaderCompass.Text = "Compass"
        RTBHeaderCompassNorth.Text = "North"
        RTBHeaderCompassSouth.Text = "South"
        RTBHeaderCompassEast.Text = "East"
        RTBHeaderCompassWest.Text = "West"
        RLHeaderMore.Text = "More"
        RBHeaderStyle.Text = "Style..."

        ' The order of adding is the display order: toggle, "Compass" caption, North, South, East,
        ' West, "More" caption, Style. The two RibbonLabel items get no handler and act only as
        ' captions.
        mnuPivotGraph2DHeaders.Items.Add(ToggleHeader)
        mnuPivotGraph2DHeaders.Items.Add(RLHeaderCompass)
        mnuPivotGraph2DHeaders.Items.Add(RTBHeaderCompassNorth)
        mnuPivotGraph2DHeaders.Items.Add(RTBHeaderCompassSouth)
        mnuPivotGraph2DHeaders.Items.Add(RTBHeaderCompassEast)
        mnuPivotGraph2DHeaders.Items.Add(RTBHeaderCompassWest)
        mnuPivotGraph2DHeaders.Items.Add(RLHeaderMore)
        mnuPivotGraph2DHeaders.Items.Add(RBHeaderStyle)

        ' The show/hide toggle and all four compass buttons share one handler, which has to tell
        ' them apart by sender. The footer toggles use the same handler.
        AddHandler ToggleHeader.Click, AddressOf Me.OnPivotGraph2DHeaderFooter
        AddHandler RTBHeaderCompassNorth.Click, AddressOf Me.OnPivotGraph2DHeaderFooter
        AddHandler RTBHeaderCompassSouth.Click, AddressOf Me.OnPivotGraph2DHeaderFooter
        AddHandler RTBHeaderCompassEast.Click, AddressOf Me.OnPivotGraph2DHeaderFooter
        AddHandler RTBHeaderCompassWest.Click, AddressOf Me.OnPivotGraph2DHeaderFooter
        AddHandler RBHeaderStyle.Click, AddressOf Me.OnRBHeaderStyle

    End Sub

#End Region

#Region "Create FooterMenus"

    ''' <summary>
    ''' Footer counterpart of CreateHeaderMenus, with the same item order, the same shared handler
    ''' and the same run-once guard.
    ''' </summary>
    Private Sub CreateFooterMenus()

        If mnuPivotGraph2DFooters.Items.Count > 0 Then Exit Sub

        ToggleFooter = New RibbonToggleButton()
        RLFooterCompass = New RibbonLabel()
        RTBFooterCompassNorth = New RibbonToggleButton()
        RTBFooterCompassSouth = New RibbonToggleButton()
        RTBFooterCompassEast = New RibbonToggleButton()
        RTBFooterCompassWest = New RibbonToggleButton()
        RLFooterMore = New RibbonLabel()
        RBFooterStyle = New RibbonButton()

        ToggleFooter.Text = "Show/Hide Footer"
        RLFooterCompass.Text = "Compass"
        RTBFooterCompassNorth.Text = "North"
        RTBFooterCompassSouth.Text = "South"
        RTBFooterCompassEast.Text = "East"
        RTBFooterCompassWest.Text = "West"
        RLFooterMore.Text = "More"
        RBFooterStyle.Text = "Style..."

        mnuPivotGraph2DFooters.Items.Add(ToggleFooter)
        mnuPivotGraph2DFooters.Items.Add(RLFooterCompass)
        mnuPivotGraph2DFooters.Items.Add(RTBFooterCompassNorth)
        mnuPivotGraph2DFooters.Items.Add(RTBFooterCompassSouth)
        mnuPivotGraph2DFooters.Items.Add(RTBFooterCompassEast)
        mnuPivotGraph2DFooters.Items.Add(RTBFooterCompassWest)
        mnuPivotGraph2DFooters.Items.Add(RLFooterMore)
        mnuPivotGraph2DFooters.Items.Add(RBFooterStyle)

        AddHandler ToggleFooter.Click, AddressOf Me.OnPivotGraph2DHeaderFooter
        AddHandler RTBFooterCompassNorth.Click, AddressOf Me.OnPivotGraph2DHeaderFooter
        AddHandler RTBFooterCompassSouth.Click, AddressOf Me.OnPivotGraph2DHeaderFooter
        AddHandler RTBFooterCompassEast.Click, AddressOf Me.OnPivotGraph2DHeaderFooter
        AddHandler RTBFooterCompassWest.Click, AddressOf Me.OnPivotGraph2DHeaderFooter
        AddHandler RBFooterStyle.Click, AddressOf Me.OnRBFooterStyle

    End Sub

#End Region

#End Region

#Region "Initialise menus"

#Region "Initialise Headers"

    ''' <summary>
    ''' Refreshes both menus from whichever PivotGraph is the active MDI child, typically before the
    ''' menus are shown.
    ''' </summary>
    Private Sub InitialiseHeaderFooterMenus()

        ' mvarFiregraph is True only while the controls are being set from the graph. It is reset
        ' to False on both exit paths.
        mvarFiregraph = True

        ' Clear every toggle first, so that no state carries over from a previously active graph.
        ' For example, if the last graph had a South header and the new one hides its header,
        ' nothing stays pressed.
        Me.ToggleHeader.Pressed = False
        Me.RTBHeaderCompassNorth.Pressed = False
        Me.RTBHeaderCompassSouth.Pressed = False
        Me.RTBHeaderCompassEast.Pressed = False
        Me.RTBHeaderCompassWest.Pressed = False

        Me.ToggleFooter.Pressed = False
        Me.RTBFooterCompassNorth.Pressed = False
        Me.RTBFooterCompassSouth.Pressed = False
        Me.RTBFooterCompassEast.Pressed = False
        Me.RTBFooterCompassWest.Pressed = False

        ' The text boxes stay disabled unless the matching header or footer turns out to be
        ' visible.
        Me.TxtHeaderText.Enabled = False
        Me.TxtFooterText.Enabled = False

        ' TryCast gives Nothing when no MDI child is active or the child is not a PivotGraph.
        Dim ObjPivotGraph As Cydalio.Win.OLAP.PivotGraph = TryCast(Me.ActiveMdiChild, Cydalio.Win.OLAP.PivotGraph)
        If ObjPivotGraph Is Nothing Then
            mvarFiregraph = False
            Exit Sub
        End If

        Me.ToggleHeader.Pressed = ObjPivotGraph.Header.Visible

        ' Text and compass are loaded only for a visible header. When the header is hidden, the
        ' text box keeps whatever text it held but remains disabled.
        If Me.ToggleHeader.Pressed Then

            Me.TxtHeaderText.Enabled = True
            Me.TxtHeaderText.Text = ObjPivotGraph.Header.Text

            ' At most one compass button ends up pressed. A Compass value other than the four
            ' listed leaves all four unpressed.
            Select Case ObjPivotGraph.Header.Compass
                Case CompassEnum.North
                    Me.RTBHeaderCompassNorth.Pressed = True
                Case CompassEnum.South
                    Me.RTBHeaderCompassSouth.Pressed = True
                Case CompassEnum.East
                    Me.RTBHeaderCompassEast.Pressed = True
                Case CompassEnum.West
                    Me.RTBHeaderCompassWest.Pressed = True
            End Select

        End If

        ' The footer is handled independently of the header, so a hidden header does not affect
        ' footer state.
        Me.ToggleFooter.Pressed = ObjPivotGraph.Footer.Visible

        If Me.ToggleFooter.Pressed Then

            Me.TxtFooterText.Enabled = True
            Me.TxtFooterText.Text = ObjPivotGraph.Footer.Text

            Select Case ObjPivotGraph.Footer.Compass
                Case CompassEnum.North
                    Me.RTBFooterCompassNorth.Pressed = True
                Case CompassEnum.South
                    Me.RTBFooterCompassSouth.Pressed = True
                Case CompassEnum.East
                    Me.RTBFooterCompassEast.Pressed = True
                Case CompassEnum.West
                    Me.RTBFooterCompassWest.Pressed = True
            End Select

        End If

        mvarFiregraph = False

    End Sub

#End Region

#End Region

#End Region


End Class
