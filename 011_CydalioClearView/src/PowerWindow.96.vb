' Two ribbon handlers that drive how the pivot grid shows snapshots. OnRibbonItemClick picks the
' display mode (none, simple colors or icons) from whichever toggle button raised it. It then
' shows the matching ribbon groups, loads the chosen color pair or icon images into the ribbon and
' re-runs the table's simple view. OnRibbonSimpleDisplay applies a color category to a chosen
' measure, marks the current panel as simple view and updates its snapshot. Both share
' mvarSnapshotChanged: OnRibbonItemClick sets it while it updates ribbon controls, and either
' handler returns at once while it is set.
#Region "Imports"

Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Report

Imports Cydalio.Common.Forms
Imports Cydalio.Common
Imports Cydalio.Common.Enumerations
Imports Cydalio.Common.Structures
Imports Cydalio.Common.Classes
Imports Cydalio.Licensing

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls

Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Server

Imports Lormetro.Core
Imports Lormetro.Core.Classes

Imports PowerPanels.Repositories
Imports Cydalio.Repositories.Finance
Imports Cydalio.Win.Controls.Forms

Imports Cydalio.Win.Forms
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP.Forms
Imports Cydalio.ReportingServices
Imports System.Data.OleDb
Imports Cydalio.DBServer
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Forms
Imports Cydalio.BIAnalysis.Classes
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common.Controls
Imports System.Drawing.Drawing2D
Imports System.Data.Common


Imports System.Windows
Imports System.DirectoryServices

#End Region


Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm



    ''' <summary>
    ''' Applies the color category selected in RCBSimpleView to the measure selected in
    ''' RCBSimpleMeasures. Each selection must be a RibbonButton whose Tag has exactly the expected
    ''' type. Any failed check clears mvarSnapshotChanged and returns without touching the panel or
    ''' its snapshot.
    ''' </summary>
    Private Sub OnRibbonSimpleDisplay(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim MyCurrentButton As C1.Win.C1Ribbon.RibbonButton
        Dim MyCurrentSimpleviewColor As Cydalio.Win.OLAP.SnapshotSimpleColors

        ' Returns immediately while OnRibbonItemClick is partway through its update.
        If mvarSnapshotChanged Then Exit Sub
        If MySender Is Nothing Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        MyCurrentButton = CType(RCBSimpleView.SelectedItem, C1.Win.C1Ribbon.RibbonButton)
        If MyCurrentButton Is Nothing Then
            mvarSnapshotChanged = False
            Exit Sub
        End If
        If MyCurrentButton.Tag Is Nothing Then
            mvarSnapshotChanged = False
            Exit Sub
        End If
        ' GetType is compared with Is, so only a Tag of exactly this type passes; a derived type
        ' is rejected just like an unrelated one.
        If Not MyCurrentButton.Tag.GetType Is GetType(Cydalio.Win.OLAP.SnapshotSimpleColors) Then
            mvarSnapshotChanged = False
            Exit Sub
        End If
        MyCurrentSimpleviewColor = CType(MyCurrentButton.Tag, Cydalio.Win.OLAP.SnapshotSimpleColors)

        ' MyCurrentButton is reused here. From now on it refers to the measure button, whose Tag
        ' supplies the measure in the final call.
        MyCurrentButton = CType(RCBSimpleMeasures.SelectedItem, C1.Win.C1Ribbon.RibbonButton)
        If MyCurrentButton Is Nothing Then
            mvarSnapshotChanged = False
            Exit Sub
        End If
        If MyCurrentButton.Tag Is Nothing Then
            mvarSnapshotChanged = False
            Exit Sub
        End If
        If Not MyCurrentButton.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure) Then
            mvarSnapshotChanged = False
            Exit Sub
        End If

        ' Both branches update the snapshot. The only difference is that a panel not yet in simple
        ' view is switched over first, so the update already sees IsSimpleView as True.
        If Not Me.CurrentPanel.IsSimpleView Then
            Me.CurrentPanel.IsSimpleView = True
            Me.Snapshots.UpdateSnapShot(Me.CurrentPanel)
        Else
            Me.Snapshots.UpdateSnapShot(Me.CurrentPanel)
        End If
        ' The measure's Tag type was checked above, so this cast cannot fail here; the color
        ' category comes from the earlier RCBSimpleView selection.
        Me.CurrentPanel.Layout.SetSimpleMeasureColors(CType(MyCurrentButton.Tag, Cydalio.Olap.Data.PivotMeasure), MyCurrentSimpleviewColor)
    End Sub

    ''' <summary>
    ''' Shared click handler for RTBNone, RTBSimple and RTBIcons, which act as a mutually exclusive
    ''' group. If the sender is none of the three, all stay unpressed, the grid's setter is left as
    ''' it was, and every dependent group is hidden.
    ''' </summary>
    Private Sub OnRibbonItemClick(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim MyCurrentButton As C1.Win.C1Ribbon.RibbonButton
        Dim MyCurrentSimpleviewColor As Cydalio.Win.OLAP.SnapshotSimpleColors
        Dim MyCurrentIconButton As C1.Win.C1Ribbon.RibbonButton
        Dim MyCurrentSimpleViewIcon As Cydalio.Win.OLAP.SnapshotSimpleIcons

        If mvarSnapshotChanged Then Exit Sub
        If MySender Is Nothing Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        ' All three are cleared first so that only the sender's button ends up pressed.
        RTBSimple.Pressed = False
        RTBNone.Pressed = False
        RTBIcons.Pressed = False

        ' Select Case True with Is matches the sender by reference, and the first match wins.
        Select Case True
            Case MySender Is RTBNone
                RTBNone.Pressed = True
                If Not Me.PivotTable Is Nothing Then
                    Me.PivotTable.PivotGrid.SnapShotSetter = Cydalio.Win.OLAP.SnapShotSetterType.None
                End If
            Case MySender Is RTBSimple
                RTBSimple.Pressed = True
                If Not Me.PivotTable Is Nothing Then
                    Me.PivotTable.PivotGrid.SnapShotSetter = Cydalio.Win.OLAP.SnapShotSetterType.Simple
                End If
            Case MySender Is RTBIcons
                RTBIcons.Pressed = True
                If Not Me.PivotTable Is Nothing Then
                    Me.PivotTable.PivotGrid.SnapShotSetter = Cydalio.Win.OLAP.SnapShotSetterType.Icons
                End If
        End Select

        ' For example, when RTBIcons is pressed the colors group is hidden while the icons and
        ' measures groups are shown. When RTBNone is pressed all three are hidden and neither
        ' block below runs.
        RGSimpleColors.Visible = RTBSimple.Pressed
        RGSimpleIcons.Visible = RTBIcons.Pressed
        RGSimpleMeasures.Visible = RTBSimple.Pressed OrElse RTBIcons.Pressed

        ' Set before any gallery or color picker is read or changed. From here on, every return
        ' path clears it again.
        mvarSnapshotChanged = True

        ' Reads RCBSimpleColors, which is a separate control from the RCBSimpleView gallery read
        ' by OnRibbonSimpleDisplay.
        If RGSimpleColors.Visible Then
            MyCurrentButton = CType(RCBSimpleColors.SelectedItem, C1.Win.C1Ribbon.RibbonButton)
            If MyCurrentButton Is Nothing Then
                mvarSnapshotChanged = False
                Exit Sub
            End If
            If MyCurrentButton.Tag Is Nothing Then
                mvarSnapshotChanged = False
                Exit Sub
            End If
            If Not MyCurrentButton.Tag.GetType Is GetType(Cydalio.Win.OLAP.SnapshotSimpleColors) Then
                mvarSnapshotChanged = False
                Exit Sub
            End If
            MyCurrentSimpleviewColor = CType(MyCurrentButton.Tag, Cydalio.Win.OLAP.SnapshotSimpleColors)

            ' Copies the grid's configured foreground and background colors for the chosen
            ' category into the ribbon pickers. A value that matches none of the three cases
            ' leaves the pickers as they were, but the simple view is still re-run.
            Select Case MyCurrentSimpleviewColor
                Case Cydalio.Win.OLAP.SnapshotSimpleColors.Positive
                    RCBSimpleForeColor.Color = Me.PivotTable.PivotGrid.PositiveForeColor
                    RCBSimpleBackColor.Color = Me.PivotTable.PivotGrid.PositiveBackColor
                Case Cydalio.Win.OLAP.SnapshotSimpleColors.Neutral
                    RCBSimpleForeColor.Color = Me.PivotTable.PivotGrid.NeutralForeColor
                    RCBSimpleBackColor.Color = Me.PivotTable.PivotGrid.NeutralBackColor
                Case Cydalio.Win.OLAP.SnapshotSimpleColors.Negative
                    RCBSimpleForeColor.Color = Me.PivotTable.PivotGrid.NegativeForeColor
                    RCBSimpleBackColor.Color = Me.PivotTable.PivotGrid.NegativeBackColor
            End Select

            ' InitiateSimpleView always runs before RefreshSimpleView here and in the icons block.
            If Not Me.PivotTable Is Nothing Then
                Me.PivotTable.InitiateSimpleView()
                Me.PivotTable.RefreshSimpleView()
            End If
        End If

        ' Only one mode button can be pressed, so at most one of the colors and icons blocks runs
        ' per click.
        If RGSimpleIcons.Visible Then
            MyCurrentIconButton = CType(RCBSimpleIcons.SelectedItem, C1.Win.C1Ribbon.RibbonButton)
            If MyCurrentIconButton Is Nothing Then
                mvarSnapshotChanged = False
                Exit Sub
            End If
            If MyCurrentIconButton.Tag Is Nothing Then
                mvarSnapshotChanged = False
                Exit Sub
            End If
            If Not MyCurrentIconButton.Tag.GetType Is GetType(Cydalio.Win.OLAP.SnapshotSimpleIcons) Then
                mvarSnapshotChanged = False
                Exit Sub
            End If
            MyCurrentSimpleViewIcon = CType(MyCurrentIconButton.Tag, Cydalio.Win.OLAP.SnapshotSimpleIcons)

            ' Each icon set uses three consecutive images, with up at n, down at n+1 and flat at
            ' n+2. For example, Arrows gives up 140, down 141 and flat 142, and Flags gives up
            ' 128, down 129 and flat 130.
            Select Case MyCurrentSimpleViewIcon
                Case Cydalio.Win.OLAP.SnapshotSimpleIcons.Arrows
                    RTBIconDown.SmallImage = Me.RibbonImages.Images(141)
                    RTBIconFlat.SmallImage = Me.RibbonImages.Images(142)
                    RTBIconUp.SmallImage = Me.RibbonImages.Images(140)
                Case Cydalio.Win.OLAP.SnapshotSimpleIcons.ArrowsGray
                    RTBIconDown.SmallImage = Me.RibbonImages.Images(144)
                    RTBIconFlat.SmallImage = Me.RibbonImages.Images(145)
                    RTBIconUp.SmallImage = Me.RibbonImages.Images(143)
                Case Cydalio.Win.OLAP.SnapshotSimpleIcons.Triangles
                    RTBIconDown.SmallImage = Me.RibbonImages.Images(132)
                    RTBIconFlat.SmallImage = Me.RibbonImages.Images(133)
                    RTBIconUp.SmallImage = Me.RibbonImages.Images(131)
                Case Cydalio.Win.OLAP.SnapshotSimpleIcons.Circles
                    RTBIconDown.SmallImage = Me.RibbonImages.Images(135)
                    RTBIconFlat.SmallImage = Me.RibbonImages.Images(136)
                    RTBIconUp.SmallImage = Me.RibbonImages.Images(134)
                Case Cydalio.Win.OLAP.SnapshotSimpleIcons.Flags
                    RTBIconDown.SmallImage = Me.RibbonImages.Images(129)
                    RTBIconFlat.SmallImage = Me.RibbonImages.Images(130)
                    RTBIconUp.SmallImage = Me.RibbonImages.Images(128)
                Case Cydalio.Win.OLAP.SnapshotSimpleIcons.TrafficLights
                    RTBIconDown.SmallImage = Me.RibbonImages.Images(123)
                    RTBIconFlat.SmallImage = Me.RibbonImages.Images(124)
                    RTBIconUp.SmallImage = Me.RibbonImages.Images(122)
                Case Cydalio.Win.OLAP.SnapshotSimpleIcons.Stars
                    RTBIconDown.SmallImage = Me.RibbonImages.Images(138)
                    RTBIconFlat.SmallImage = Me.RibbonImages.Images(139)
                    RTBIconUp.SmallImage = Me.RibbonImages.Images(137)
                Case Cydalio.Win.OLAP.SnapshotSimpleIcons.Symbols
                    RTBIconDown.SmallImage = Me.RibbonImages.Images(126)
                    RTBIconFlat.SmallImage = Me.RibbonImages.Images(127)
                    RTBIconUp.SmallImage = Me.RibbonImages.Images(125)
                Case Cydalio.Win.OLAP.SnapshotSimpleIcons.Smilies
                    RTBIconDown.SmallImage = Me.RibbonImages.Images(147)
                    RTBIconFlat.SmallImage = Me.RibbonImages.Images(148)
                    RTBIconUp.SmallImage = Me.RibbonImages.Images(146)
            End Select

            If Not Me.PivotTable Is Nothing Then
                Me.PivotTable.InitiateSimpleView()
                Me.PivotTable.RefreshSimpleView()
            End If
        End If

        ' Cleared on normal completion so that later ribbon events are handled again.
        mvarSnapshotChanged = False

    End Sub


End Class
