' Builds the Rank Quadrant ribbon group once, with a combo of preset colour pairs and two colour
' pickers, and keeps the pickers and a RankQuadrantGraph's colours in step.
' InitialiseQuadrantMenus creates the controls, wires the tagged preset buttons and both pickers
' to OnQuadrantMenuClick, then loads the pickers from the passed graph's pair for the selected
' preset. OnQuadrantMenuClick copies a picker's colour into the form's RankQuadrantGraph, or, on a
' preset click, copies that pair back into the pickers. The shared flag mvarStyleFieldChanged
' mutes the click handler while the pickers are filled, so the fill sets it first and clears it on
' each exit.
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerPanels

' The quadrant colour menus of another design (preset colour pairs FieldName, GRRanksLastOrder...,
' which neither QuadrantColors nor RankQuadrantGraph holds); nothing calls InitialiseQuadrantMenus, and
' OnQuadrantMenuClick is attached only by it (README: left out).

    Private Sub InitialiseQuadrantMenus(ByVal MySender As RankQuadrantGraph)
        Dim bb As RibbonButton
        Dim rl As RibbonLabel
        Dim mItem As RibbonItem
        Dim mSelectedButton As RibbonButton

        ' Raised before anything touches the pickers: while it is True, OnQuadrantMenuClick
        ' returns at once, so filling the pickers below writes nothing back to a graph.
        mvarStyleFieldChanged = True
        SetCursor(Cursors.WaitCursor)
        SetPanelProgress("Preparing" & " (Quadrant menus...)", True)
        ' The group is made once and kept in RGRankQuadrantGraph; later calls reuse it.
        If RGRankQuadrantGraph Is Nothing Then
            RGRankQuadrantGraph = New RibbonGroup
            RTRankTrend.Groups.Add(RGRankQuadrantGraph)
            RGRankQuadrantGraph.Text = "Rank Quadrant"
        End If
        ' Controls and handlers are added only while the group is empty, so repeated calls neither
        ' duplicate the list nor attach OnQuadrantMenuClick a second time, which would run each
        ' change twice.
        If RGRankQuadrantGraph.Items.Count <= 0 Then
            RCBQuadrantColors = New RibbonComboBox
            RCBQuadrantColors.DropDownStyle = RibbonComboBoxStyle.DropDownList
            RCBQuadrantColors.MaxDropDownItems = 15
            ' The label heads the list and carries no Tag, so the wiring loop and both handlers
            ' pass over it.
            rl = New RibbonLabel("Predefined colour combination")
            bb = New RibbonButton("Field Name")
            ' Each preset button's Tag holds its QuadrantColors value; the handlers test the Tag's
            ' type and cast it to choose a colour pair.
            bb.Tag = QuadrantColors.FieldName
            RCBQuadrantColors.Items.Add(rl)
            RCBQuadrantColors.Items.Add(bb)
            ' Selecting the first preset here makes SelectedItem a button from the start rather
            ' than Nothing.
            RCBQuadrantColors.SelectedItem = bb
            bb = New RibbonButton("GR Ranks Last Order")
            bb.Tag = QuadrantColors.GRRanksLastOrder
            RCBQuadrantColors.Items.Add(bb)
            bb = New RibbonButton("GR and GSV Ranks Last Order")
            bb.Tag = QuadrantColors.GRAndGSVRanksLastOrder
            RCBQuadrantColors.Items.Add(bb)
            bb = New RibbonButton("GSV Ranks Last Order")
            bb.Tag = QuadrantColors.GSVRanksLastOrder
            RCBQuadrantColors.Items.Add(bb)
            bb = New RibbonButton("Ranks First Order")
            bb.Tag = QuadrantColors.RanksFirstOrder
            RCBQuadrantColors.Items.Add(bb)

            ' Picker 1 feeds the first colour of a pair and picker 2 the second, the graph
            ' properties ending in 2.
            RCBQuadrantColor = New RibbonColorPicker
            RCBQuadrantColor.SmallImage = Me.Icon.ToBitmap()
            RCBQuadrantColor.Name = "RCBQuadrantColor"
            RCBQuadrantColor.Text = "Quadrant colour" & " 1"
            RCBQuadrantColor2 = New RibbonColorPicker
            RCBQuadrantColor2.SmallImage = Me.Icon.ToBitmap()
            RCBQuadrantColor2.Name = "RCBQuadrantColor"
            RCBQuadrantColor2.Text = "Quadrant colour" & " 2"

            RTBQuadrantColors = New RibbonToolBar
            RTBQuadrantColors.Items.Add(RCBQuadrantColor)
            RTBQuadrantColors.Items.Add(New RibbonSeparator)
            RTBQuadrantColors.Items.Add(RCBQuadrantColor2)

            RGRankQuadrantGraph.Items.Add(RCBQuadrantColors)
            RGRankQuadrantGraph.Items.Add(RTBQuadrantColors)

            AddHandler RCBQuadrantColor.SelectedColorChanged, AddressOf OnQuadrantMenuClick
            AddHandler RCBQuadrantColor2.SelectedColorChanged, AddressOf OnQuadrantMenuClick
            ' Only items whose Tag is a QuadrantColors and that are RibbonButtons get a Click
            ' handler; the label fails the Tag test.
            For Each mItem In RCBQuadrantColors.Items
                If mItem.Tag IsNot Nothing Then
                    If mItem.Tag.GetType() Is GetType(QuadrantColors) Then
                        bb = TryCast(mItem, RibbonButton)
                        If bb IsNot Nothing Then
                            AddHandler bb.Click, AddressOf OnQuadrantMenuClick
                        End If
                    End If
                End If
            Next
        End If
        ' Progress and cursor are restored before the sync, so the early exits below still leave
        ' them in their ready state.
        SetPanelProgress("Ready", False)
        SetCursor(Cursors.Default)

        ' With no graph passed, the pickers keep their colours; with one, they take its pair for
        ' the selected preset, e.g. GSVRanksLastOrder sets picker 1 to GSVRanksLastOrderColor1 and
        ' picker 2 to GSVRanksLastOrderColor2.
        If MySender IsNot Nothing Then
            mSelectedButton = CType(RCBQuadrantColors.SelectedItem, RibbonButton)
            If mSelectedButton Is Nothing Then
                ' Each early exit clears the flag itself; leaving it True would keep
                ' OnQuadrantMenuClick silent afterwards.
                mvarStyleFieldChanged = False
                Exit Sub
            End If
            If mSelectedButton.Tag Is Nothing Then
                mvarStyleFieldChanged = False
                Exit Sub
            End If
            If Not (mSelectedButton.Tag.GetType() Is GetType(QuadrantColors)) Then
                mvarStyleFieldChanged = False
                Exit Sub
            End If
            Select Case CType(mSelectedButton.Tag, QuadrantColors)
                Case QuadrantColors.FieldName
                    RCBQuadrantColor.Color = MySender.FieldNameColor1
                    RCBQuadrantColor2.Color = MySender.FieldNameColor2
                Case QuadrantColors.GRRanksLastOrder
                    RCBQuadrantColor.Color = MySender.GRRanksLastOrderColor1
                    RCBQuadrantColor2.Color = MySender.GRRanksLastOrderColor2
                Case QuadrantColors.GRAndGSVRanksLastOrder
                    RCBQuadrantColor.Color = MySender.GRAndGSVRanksLastOrderColor1
                    RCBQuadrantColor2.Color = MySender.GRAndGSVRanksLastOrderColor2
                Case QuadrantColors.GSVRanksLastOrder
                    RCBQuadrantColor.Color = MySender.GSVRanksLastOrderColor1
                    RCBQuadrantColor2.Color = MySender.GSVRanksLastOrderColor2
                Case QuadrantColors.RanksFirstOrder
                    RCBQuadrantColor.Color = MySender.RanksFirstOrderColor1
                    RCBQuadrantColor2.Color = MySender.RanksFirstOrderColor2
            End Select
        End If
        mvarStyleFieldChanged = False
    End Sub


    Private Sub OnQuadrantMenuClick(ByVal MySender As Object, ByVal e As EventArgs)
        Dim mvarRankQuadrantGraph As Cydalio.BIAnalysis.RankStability.RankQuadrantGraph
        Dim mvarMyButton As C1.Win.C1Ribbon.RibbonButton
        Dim mvarMyTheme As Integer

        ' Ignores events raised while InitialiseQuadrantMenus fills the pickers.
        If mvarStyleFieldChanged Then Exit Sub
        If MySender Is Nothing Then Exit Sub
        ' Works on the form's RankQuadrantGraph, not on the graph passed to
        ' InitialiseQuadrantMenus.
        mvarRankQuadrantGraph = RankQuadrantGraph
        If mvarRankQuadrantGraph Is Nothing Then Exit Sub

        ' Select Case True runs the first branch whose test holds: picker 1, then picker 2, else a
        ' preset button.
        Select Case True

            Case MySender Is RCBQuadrantColor
                ' The property changed comes from the preset selected in the combo, not from the
                ' picker: the Tag's integer value picks one of five properties, e.g. with a tag of
                ' 2, choosing red in picker 1 sets LowLowColor to red. Values outside 0 to 4
                ' change nothing.
                mvarMyButton = CType(RCBQuadrantColors.SelectedItem, C1.Win.C1Ribbon.RibbonButton)
                If mvarMyButton Is Nothing Then Exit Select
                If mvarMyButton.Tag Is Nothing Then Exit Select
                If Not (mvarMyButton.Tag.GetType Is GetType(Cydalio.BIAnalysis.RankStability.QuadrantColors)) Then Exit Select
                mvarMyTheme = CInt(mvarMyButton.Tag)
                Select Case mvarMyTheme
                    Case 0
                        mvarRankQuadrantGraph.LowHighColor = RCBQuadrantColor.Color
                    Case 1
                        mvarRankQuadrantGraph.HighHighColor = RCBQuadrantColor.Color
                    Case 2
                        mvarRankQuadrantGraph.LowLowColor = RCBQuadrantColor.Color
                    Case 3
                        mvarRankQuadrantGraph.HighLowColor = RCBQuadrantColor.Color
                    Case 4
                        mvarRankQuadrantGraph.AxisColor = RCBQuadrantColor.Color
                End Select

            Case MySender Is RCBQuadrantColor2
                ' Same choice as above, but writes the second property of the pair from picker 2.
                mvarMyButton = CType(RCBQuadrantColors.SelectedItem, C1.Win.C1Ribbon.RibbonButton)
                If mvarMyButton Is Nothing Then Exit Select
                If mvarMyButton.Tag Is Nothing Then Exit Select
                If Not (mvarMyButton.Tag.GetType Is GetType(Cydalio.BIAnalysis.RankStability.QuadrantColors)) Then Exit Select
                mvarMyTheme = CInt(mvarMyButton.Tag)
                Select Case mvarMyTheme
                    Case 0
                        mvarRankQuadrantGraph.LowHighColor2 = RCBQuadrantColor2.Color
                    Case 1
                        mvarRankQuadrantGraph.HighHighColor2 = RCBQuadrantColor2.Color
                    Case 2
                        mvarRankQuadrantGraph.LowLowColor2 = RCBQuadrantColor2.Color
                    Case 3
                        mvarRankQuadrantGraph.HighLowColor2 = RCBQuadrantColor2.Color
                    Case 4
                        mvarRankQuadrantGraph.AxisColor2 = RCBQuadrantColor2.Color
                End Select

            Case Else
                ' A preset click copies the graph's pair for that tag into both pickers so they
                ' show its current colours; a sender that isn't a tagged RibbonButton changes
                ' nothing.
                mvarMyButton = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)
                If mvarMyButton Is Nothing Then Exit Select
                If mvarMyButton.Tag Is Nothing Then Exit Select
                If Not (mvarMyButton.Tag.GetType Is GetType(Cydalio.BIAnalysis.RankStability.QuadrantColors)) Then Exit Select
                mvarMyTheme = CInt(mvarMyButton.Tag)
                Select Case mvarMyTheme
                    Case 0
                        RCBQuadrantColor.Color = mvarRankQuadrantGraph.LowHighColor
                        RCBQuadrantColor2.Color = mvarRankQuadrantGraph.LowHighColor2
                    Case 1
                        RCBQuadrantColor.Color = mvarRankQuadrantGraph.HighHighColor
                        RCBQuadrantColor2.Color = mvarRankQuadrantGraph.HighHighColor2
                    Case 2
                        RCBQuadrantColor.Color = mvarRankQuadrantGraph.LowLowColor
                        RCBQuadrantColor2.Color = mvarRankQuadrantGraph.LowLowColor2
                    Case 3
                        RCBQuadrantColor.Color = mvarRankQuadrantGraph.HighLowColor
                        RCBQuadrantColor2.Color = mvarRankQuadrantGraph.HighLowColor2
                    Case 4
                        RCBQuadrantColor.Color = mvarRankQuadrantGraph.AxisColor
                        RCBQuadrantColor2.Color = mvarRankQuadrantGraph.AxisColor2
                End Select
        End Select
    End Sub
End Class
