Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Quardrant menus"

    Public ReadOnly Property RankTrendTable() As RankTrendTable Implements Cydalio.Win.OLAP.IRankTrendTableEvents.RankTrendTable
        Get
            ' CurrentSheet can be Nothing when no report sheet is active, so callers must handle a
            ' Nothing table.
            Dim mCVReportSheet As CVReportSheet
            mCVReportSheet = CurrentSheet
            'Check for null object.
            If mCVReportSheet Is Nothing Then
                Return Nothing
            Else
                Return mCVReportSheet.RankTrendTable
            End If
        End Get
    End Property

    Public ReadOnly Property RankQuadrantGraph() As RankQuadrantGraph
        Get
            Dim mCVReportSheet As CVReportSheet
            ' Same rule as RankTrendTable: returns Nothing when no sheet is active.
            mCVReportSheet = CurrentSheet
            'Check for null object.
            If mCVReportSheet Is Nothing Then
                Return Nothing
            Else
                Return mCVReportSheet.RankQuadrantGraph
            End If
        End Get
    End Property

    Private Sub InitialiseQuadrantMenus(ByVal MySender As RankQuadrantGraph)
        Dim bb As RibbonButton
        Dim rl As RibbonLabel
        Dim mItem As RibbonItem
        Dim mSelectedButton As RibbonButton

        ' Stays True for the whole method, including while the picker colours are assigned below,
        ' and is reset to False on every exit path.
        mvarStyleFieldChanged = True
        SetCursor(Cursors.WaitCursor)
        SetPanelProgress("Preparing" & " (Quadrant menus...)", True)
        ' The group is created once and kept, so later calls reuse the same tab group.
        If RGRankQuadrantGraph Is Nothing Then
            RGRankQuadrantGraph = New RibbonGroup
            RTRankTrend.Groups.Add(RGRankQuadrantGraph)
            RGRankQuadrantGraph.Text = "Rank Quadrant"
        End If
        ' Controls and handlers are built only while the group is empty, so repeated calls never
        ' add duplicate items or attach a second handler.
        If RGRankQuadrantGraph.Items.Count <= 0 Then
            RCBQuadrantColors = New RibbonComboBox
            RCBQuadrantColors.DropDownStyle = RibbonComboBoxStyle.DropDownList
            RCBQuadrantColors.MaxDropDownItems = 15
            rl = New RibbonLabel("Predefined colour combination")
            bb = New RibbonButton("Field Name")
            bb.Tag = QuadrantColors.FieldName
            RCBQuadrantColors.Items.Add(rl)
            RCBQuadrantColors.Items.Add(bb)
            ' Field Name is the default preset, so its colour pair is loaded until the user picks
            ' another.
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
            ' The label has no Tag and is skipped; only buttons tagged with a QuadrantColors value
            ' get a Click handler.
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
        ' Progress and cursor are restored before the colours are applied.
        SetPanelProgress("Ready", False)
        SetCursor(Cursors.Default)

        ' With no graph, the menus are still built but the pickers keep their current colours.
        If MySender IsNot Nothing Then
            mSelectedButton = CType(RCBQuadrantColors.SelectedItem, RibbonButton)
            ' Nothing selected means there is no preset to load.
            If mSelectedButton Is Nothing Then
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
            ' Each preset supplies a colour pair from the graph: Color1 goes to picker 1 and
            ' Color2 to picker 2.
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
#End Region

End Class
