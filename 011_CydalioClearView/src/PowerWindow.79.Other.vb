' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.79.vb.

Imports Cydalio.Solutions.BI
Imports Cydalio.Common
Imports Cydalio.Win.Controls.BIDesign
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Solutions
Imports Cydalio.ReportingServices.Win
Imports Cydalio.Common.Drawing
Imports Cydalio.Common.Security
Imports Cydalio.BIAnalysis
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Connection
Imports Cydalio.Shared
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class PowerWindow

    ''' <summary>
    ''' Builds the Rank Quadrant Graph ribbon group in RTAnalysis with a combo box listing the
    ''' colour channels and two colour pickers. It then loads the pickers with the sender's pair of
    ''' colours for the channel selected in the combo. Creating the group and filling it are guarded
    ''' separately, so repeated calls reuse the existing controls without adding them or their
    ''' handlers twice. Every channel button and both pickers report to OnQuadrantMenuClick.
    ''' </summary>
    Private Sub InitialiseQuadrantMenus(ByVal MySender As RankQuadrantGraph)
        Dim mnb As RibbonButton
        Dim mnl As RibbonLabel
        Dim myRibbonItem As RibbonItem
        Dim oMenu As RibbonButton
        Dim iChannel As Integer

        ' mvarStyleFieldChanged is set True before anything is built or any picker colour is
        ' assigned, and set False only as the very last step.
        mvarStyleFieldChanged = True
        SetCursor(Cursors.WaitCursor)
        SetPanelProgress("Rank Quadrant Graph" & " (Quadrant menus...)", True)

        ' Create the ribbon group
        If RGRankQuadrantGraph Is Nothing Then
            RGRankQuadrantGraph = New RibbonGroup()
            RTAnalysis.Groups.Add(RGRankQuadrantGraph)
            RGRankQuadrantGraph.Text = "Rank Quadrant Graph"
        End If

        ' Count <= 0 is true only for a freshly created group or one emptied since; otherwise the
        ' combo, pickers and their fields from the earlier call are kept.
        If RGRankQuadrantGraph.Items.Count <= 0 Then
            RCBQuadrantColors = New RibbonComboBox()
            RCBQuadrantColors.DropDownStyle = RibbonComboBoxStyle.DropDownList
            RCBQuadrantColors.TextAreaWidth = 15

            ' Background
            mnl = New RibbonLabel("Colors:")
            ' The label is added first and carries no Tag; selecting the background button makes
            ' BackgroundColor the channel loaded at the end of a first build.
            mnb = New RibbonButton("Background &Color")
            mnb.Tag = Cydalio.BIAnalysis.RankStability.QuadrantColors.BackgroundColor
            RCBQuadrantColors.Items.Add(mnl)
            RCBQuadrantColors.Items.Add(mnb)
            RCBQuadrantColors.SelectedItem = mnb

            ' Add colour selection choice
            mnb = New RibbonButton("Quadrant Colors")
            mnb.Tag = Cydalio.BIAnalysis.RankStability.QuadrantColors.QuadrantColors
            RCBQuadrantColors.Items.Add(mnb)

            ' Add border
            mnb = New RibbonButton("Quadrant Border")
            mnb.Tag = Cydalio.BIAnalysis.RankStability.QuadrantColors.QuadrantBorder
            RCBQuadrantColors.Items.Add(mnb)

            ' Add diagonals
            mnb = New RibbonButton("Quadrant Diagonal")
            mnb.Tag = Cydalio.BIAnalysis.RankStability.QuadrantColors.Diagonals
            RCBQuadrantColors.Items.Add(mnb)

            ' Add Quadrant text option
            mnb = New RibbonButton("Quadrant Caption")
            mnb.Tag = Cydalio.BIAnalysis.RankStability.QuadrantColors.QuadrantText
            RCBQuadrantColors.Items.Add(mnb)

            ' Colour pickers
            RCBQuadrantColor = New RibbonColorPicker()
            RCBQuadrantColor.SmallImage = Me.Icon.ToBitmap
            RCBQuadrantColor.Name = "RCBQuadrantColor"
            RCBQuadrantColor.Text = "Color" & " 1"

            RCBQuadrantColor2 = New RibbonColorPicker()
            RCBQuadrantColor2.SmallImage = Me.Icon.ToBitmap
            RCBQuadrantColor2.Name = "RCBQuadrantColor"
            RCBQuadrantColor2.Text = "Color" & " 2"

            ' Add ToolStrip
            RTBQuadrantColors = New RibbonToolBar()
            RTBQuadrantColors.Items.Add(RCBQuadrantColor)
            RTBQuadrantColors.Items.Add(New RibbonSeparator())
            RTBQuadrantColors.Items.Add(RCBQuadrantColor2)

            RGRankQuadrantGraph.Items.Add(RCBQuadrantColors)
            RGRankQuadrantGraph.Items.Add(RTBQuadrantColors)

            ' Both pickers and the channel buttons share one handler, so OnQuadrantMenuClick
            ' receives them all and can only tell them apart by sender.
            AddHandler RCBQuadrantColor.SelectedColorChanged, AddressOf OnQuadrantMenuClick
            AddHandler RCBQuadrantColor2.SelectedColorChanged, AddressOf OnQuadrantMenuClick

            ' Only items whose Tag is exactly a QuadrantColors value get a Click handler, so the
            ' label is skipped and the five channel buttons are wired.
            For Each myRibbonItem In RCBQuadrantColors.Items
                If myRibbonItem.Tag IsNot Nothing Then
                    If myRibbonItem.Tag.GetType Is GetType(QuadrantColors) Then
                        mnb = TryCast(myRibbonItem, RibbonButton)
                        If mnb IsNot Nothing Then
                            AddHandler mnb.Click, AddressOf OnQuadrantMenuClick
                        End If
                    End If
                End If
            Next
        End If

        ' The progress text is replaced and the cursor restored before the picker colours are
        ' loaded, not after.
        SetPanelProgress("Creating Pivot-Table...", False)
        SetCursor(Cursors.Default)

        ' Set the colours of the selected item
        If MySender IsNot Nothing Then
            ' This runs only for a non-Nothing sender; with Nothing the menus are still built, but
            ' the pickers keep whatever colours they had.
            oMenu = CType(RCBQuadrantColors.SelectedItem, RibbonButton)
            If oMenu IsNot Nothing Then
                If oMenu.Tag IsNot Nothing Then
                    If oMenu.Tag.GetType Is GetType(QuadrantColors) Then
                        ' The enum Tag is turned into an Integer and compared with the enum
                        ' members; each channel loads a pair, for example Diagonals puts the
                        ' sender's Diagonals into the first picker and Diagonals2 into the second.
                        iChannel = CInt(oMenu.Tag)
                        Select Case iChannel
                            Case Cydalio.BIAnalysis.RankStability.QuadrantColors.BackgroundColor
                                RCBQuadrantColor.Color = MySender.BackColor
                                RCBQuadrantColor2.Color = MySender.BackColor2
                            Case Cydalio.BIAnalysis.RankStability.QuadrantColors.QuadrantColors
                                RCBQuadrantColor.Color = MySender.QuadrantColor
                                RCBQuadrantColor2.Color = MySender.QuadrantColor2
                            Case Cydalio.BIAnalysis.RankStability.QuadrantColors.QuadrantBorder
                                RCBQuadrantColor.Color = MySender.QuadrantBorder
                                RCBQuadrantColor2.Color = MySender.QuadrantBorder2
                            Case Cydalio.BIAnalysis.RankStability.QuadrantColors.Diagonals
                                RCBQuadrantColor.Color = MySender.Diagonals
                                RCBQuadrantColor2.Color = MySender.Diagonals2
                            Case Cydalio.BIAnalysis.RankStability.QuadrantColors.QuadrantText
                                RCBQuadrantColor.Color = MySender.QuadrantText
                                RCBQuadrantColor2.Color = MySender.QuadrantText2
                        End Select
                    End If
                End If
            End If
        End If

        mvarStyleFieldChanged = False
    End Sub

End Class
