' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.107.vb.

Imports Cydalio.Common
Imports Cydalio.ClearView.Power
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports C1.C1Excel
Imports Cydalio.Win.OLAP
Imports Cydalio.ClearView.PowerPanels
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command

Partial Public Class PowerWindow

    ''' <summary>
    ''' Lets the user pick a pivot style from DialogSelectPivotStyle, built for the current panel
    ''' and given this window's IPivotTableStyle. The chosen key is looked up in that style set,
    ''' kept in RBPivotStyleMore.Tag, shown shortened in its tooltip and passed to ApplyPivotStyle.
    ''' Closing the dialog without a choice leaves everything unchanged.
    ''' </summary>
    Private Sub OnPivotStyleMore(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim CS As CellStyle = Nothing
        Dim PTS As IPivotTableStyle = Nothing
        Dim Index As Object = Nothing
        Dim CustomStyleName As String = Nothing
        Dim Dlg As DialogSelectPivotStyle = Nothing
        Dim SL As String = Nothing
        Dim Panel As IPowerPanel = Nothing

        ' Returns before any dialog is shown when there is no sender or no pivot style set to
        ' choose from.
        If MySender Is Nothing Then Return
        PTS = Me.IPivotTableStyle
        If PTS Is Nothing Then Return

        Index = Nothing
        ' CType raises an exception if CurrentPanel is set but does not implement IPowerPanel.
        ' This call sits outside any Try, so that exception reaches the caller.
        Panel = CType(Me.CurrentPanel, IPowerPanel)
        Dlg = New DialogSelectPivotStyle(Panel)
        ' The Finally disposes the modal dialog even when ShowDialog or the StyleSelected check
        ' throws. The selected key is copied into Index before disposal.
        Try
            Dlg.PivotTableStyle = PTS
            Dlg.ShowDialog(Me)
            ' Index is set only when the dialog reports a selection, so a closed or cancelled
            ' dialog ends the method at the Nothing check below.
            If Dlg.StyleSelected Then
                Index = Dlg.SelectedStyle
            End If
        Finally
            If Dlg IsNot Nothing Then
                Dlg.Dispose()
            End If
        End Try

        If Index Is Nothing Then Return
        ' When the key finds no style, the Else branch falls back to PivotTableStyles.None. Tag
        ' gets that value, and both the style and its name are looked up again with it.
        CS = CType(PTS.Item(Index), CellStyle)
        CustomStyleName = String.Empty
        If CS IsNot Nothing Then
            Me.RBPivotStyleMore.Tag = Index
            CustomStyleName = DirectCast(PTS.GetStyleName(Index), String)
        Else
            Me.RBPivotStyleMore.Tag = PivotTableStyles.None
            CS = CType(PTS.Item(Me.RBPivotStyleMore.Tag), CellStyle)
            CustomStyleName = DirectCast(PTS.GetStyleName(Me.RBPivotStyleMore.Tag), String)
        End If
        ' The tooltip starts as "(none)" and is replaced only when a style was found and its name
        ' is not empty.
        Me.RBPivotStyleMore.ToolTip = "(none)"

        If CS IsNot Nothing Then
            If Not String.IsNullOrEmpty(CustomStyleName) Then
                SL = CustomStyleName
                ' Names longer than 20 characters are cut to their first 20 plus "...". For
                ' example, a 26-character name becomes a 23-character tooltip, while a name of
                ' exactly 20 is shown whole.
                If SL.Length > 20 Then
                    Me.RBPivotStyleMore.ToolTip = SL.Substring(0, System.Math.Min(20, SL.Length)) & "..."
                Else
                    Me.RBPivotStyleMore.ToolTip = CustomStyleName
                End If
            End If
            ' If even the None lookup gives no style, nothing is applied, although Tag and the
            ' "(none)" tooltip have already changed.
            Me.ApplyPivotStyle(CS)
        End If

    End Sub

    ''' <summary>
    ''' Builds the border drop-down on first use. The Items.Count check makes every later call a
    ''' no-op, so the controls are created, configured and given handlers only once. The order of
    ''' the Add calls is the order of the items in the drop-down: colour, then style buttons, then
    ''' direction buttons.
    ''' </summary>
    Private Sub PrepareBorderStyles()

        If Me.RDrBorder.Items.Count > 0 Then Return

        Me.RLBorderColor = New C1.Win.C1Ribbon.RibbonLabel
        Me.RCBBorderColor = New C1.Win.C1Ribbon.RibbonColorPicker
        Me.RLBorderStyle = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBBorderNone = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderDotted = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderDouble = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderFillet = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderFlat = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderGroove = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderInset = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderRaised = New C1.Win.C1Ribbon.RibbonToggleButton

        Me.lblBorderDirection = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBBorderDirectionBoth = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderDirectionHorizontal = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBBorderDirectionVertical = New C1.Win.C1Ribbon.RibbonToggleButton
        '
        'RDrBorder
        '
        Me.RDrBorder.Items.Add(Me.RLBorderColor)
        Me.RDrBorder.Items.Add(Me.RCBBorderColor)
        Me.RDrBorder.Items.Add(Me.RLBorderStyle)
        Me.RDrBorder.Items.Add(Me.RBBorderNone)
        Me.RDrBorder.Items.Add(Me.RBBorderDotted)
        Me.RDrBorder.Items.Add(Me.RBBorderDouble)
        Me.RDrBorder.Items.Add(Me.RBBorderFillet)
        Me.RDrBorder.Items.Add(Me.RBBorderFlat)
        Me.RDrBorder.Items.Add(Me.RBBorderGroove)
        Me.RDrBorder.Items.Add(Me.RBBorderInset)
        Me.RDrBorder.Items.Add(Me.RBBorderRaised)
        Me.RDrBorder.Items.Add(Me.lblBorderDirection)
        Me.RDrBorder.Items.Add(Me.RBBorderDirectionBoth)
        Me.RDrBorder.Items.Add(Me.RBBorderDirectionHorizontal)
        Me.RDrBorder.Items.Add(Me.RBBorderDirectionVertical)
        '
        'RLBorderColor
        '
        Me.RLBorderColor.Name = "RibbonLabel3"
        Me.RLBorderColor.Text = My.Resources.BorderColor
        '
        'RCBBorderColor
        '
        Me.RCBBorderColor.Name = "RCBBorderColor"
        Me.RCBBorderColor.ToolTip = My.Resources.BorderColorToolTip
        '
        'RLBorderStyle
        '
        Me.RLBorderStyle.Name = "lblBorderStyle"
        Me.RLBorderStyle.Text = "Border Style"
        '
        'RBBorderNone
        '
        Me.RBBorderNone.Name = "RBBorderNone"
        Me.RBBorderNone.SmallImage = My.Resources.BorderNone
        '
        'RBBorderDotted
        '
        Me.RBBorderDotted.Name = "RBBorderDotted"
        Me.RBBorderDotted.SmallImage = My.Resources.BorderDotted
        '
        'RBBorderDouble
        '
        Me.RBBorderDouble.Name = "RBBorderDouble"
        Me.RBBorderDouble.SmallImage = My.Resources.BorderDouble
        '
        'RBBorderFillet
        '
        Me.RBBorderFillet.Name = "RBBorderFillet"
        Me.RBBorderFillet.SmallImage = My.Resources.BorderFillet
        '
        'RBBorderFlat
        '
        Me.RBBorderFlat.Name = "RBBorderFlat"
        Me.RBBorderFlat.SmallImage = My.Resources.BorderFlat
        '
        'RBBorderGroove
        '
        Me.RBBorderGroove.Name = "RBBorderGroove"
        Me.RBBorderGroove.SmallImage = My.Resources.BorderGroove
        '
        'RBBorderInset
        '
        Me.RBBorderInset.Name = "RBBorderInset"
        Me.RBBorderInset.SmallImage = My.Resources.BorderInset
        '
        'RBBorderRaised
        '
        Me.RBBorderRaised.Name = "RBBorderRaised"
        Me.RBBorderRaised.SmallImage = My.Resources.BorderRaised
        '
        'lblBorderDirection
        '
        Me.lblBorderDirection.Name = "lblBorderDirection"
        Me.lblBorderDirection.Text = My.Resources.BorderDirection
        '
        'RBBorderDirectionBoth
        '
        Me.RBBorderDirectionBoth.Name = "RBBorderDirectionBoth"
        Me.RBBorderDirectionBoth.SmallImage = My.Resources.BorderDirectionBoth
        '
        'RBBorderDirectionHorizontal
        '
        Me.RBBorderDirectionHorizontal.Name = "RBBorderDirectionHorizontal"
        Me.RBBorderDirectionHorizontal.SmallImage = My.Resources.BorderDirectionHorizontal
        '
        'RBBorderDirectionVertical
        '
        Me.RBBorderDirectionVertical.Name = "RBBorderDirectionVertical"
        Me.RBBorderDirectionVertical.SmallImage = My.Resources.BorderDirectionVertical

        ' All twelve items share OnBroderStyleChanged, which tells them apart by sender: the
        ' colour picker plus three direction toggles and eight style toggles. The picker raises
        ' SelectedColorChanged and the toggles raise Click.
        AddHandler Me.RCBBorderColor.SelectedColorChanged, AddressOf OnBroderStyleChanged
        AddHandler Me.RBBorderDirectionBoth.Click, AddressOf OnBroderStyleChanged
        AddHandler Me.RBBorderDirectionHorizontal.Click, AddressOf OnBroderStyleChanged
        AddHandler Me.RBBorderDirectionVertical.Click, AddressOf OnBroderStyleChanged
        AddHandler Me.RBBorderNone.Click, AddressOf OnBroderStyleChanged
        AddHandler Me.RBBorderDotted.Click, AddressOf OnBroderStyleChanged
        AddHandler Me.RBBorderDouble.Click, AddressOf OnBroderStyleChanged
        AddHandler Me.RBBorderFillet.Click, AddressOf OnBroderStyleChanged
        AddHandler Me.RBBorderFlat.Click, AddressOf OnBroderStyleChanged
        AddHandler Me.RBBorderGroove.Click, AddressOf OnBroderStyleChanged
        AddHandler Me.RBBorderInset.Click, AddressOf OnBroderStyleChanged
        AddHandler Me.RBBorderRaised.Click, AddressOf OnBroderStyleChanged
    End Sub

End Class
