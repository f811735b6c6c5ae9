' Left out (README): OnRibbonItemClick rests on another snapshot design (CurrentSnapshot.Rendering, blades, RGSimpleColors/RGSimpleIcons); the plain version stands in PowerPanels.Snapshot.Gaps.vb.
Imports C1.Win.C1Report
Imports C1.C1Excel
Imports Cydalio.Win.OLAP

Imports System.Windows.Forms
Imports Cydalio.Common
Imports Lormetro.Client
Imports Lormetro.Core
Imports Cydalio.DBServer
Imports Cydalio.Win.Controls.Editors


Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements ISQLTableEvents

#Region " Designer Variables "

#End Region

    ''' <summary>
    ''' Handles clicks on the three panel-display toggle buttons (RTBNone, RTBSimple, RTBIcons). It
    ''' stores the chosen mode in CurrentSnapshot.Rendering.PanelDisplay and enables only the ribbon
    ''' groups that mode uses. It then syncs either the colour pickers or the icon previews with the
    ''' current choice in the matching combo box.
    ''' </summary>
    Private Sub OnRibbonItemClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim mySimpleColor As C1.Win.C1Ribbon.RibbonButton
        Dim mySimpleFlags As SnapshotSimpleColors
        Dim myIcon As C1.Win.C1Ribbon.RibbonButton
        Dim mySimpleIcon As SnapshotSimpleIcons

        ' mvarSnapshotChanged is set below before this method updates other ribbon controls, and
        ' it is cleared on every later exit. A call that arrives while it is true returns at once
        ' without changing anything.
        If mvarSnapshotChanged Then Exit Sub
        If MySender Is Nothing Then Exit Sub
        If Me.CurrentSnapshot Is Nothing Then Exit Sub

        ' All three toggles are cleared first so that exactly one ends up checked. If the sender
        ' is some other control, all three stay unchecked and PanelDisplay keeps its old value.
        RTBSimple.Checked = False
        RTBNone.Checked = False
        RTBIcons.Checked = False

        ' Select Case True with Is compares object references, so only the toggle instances
        ' themselves match.
        Select Case True
            Case MySender Is RTBNone
                RTBNone.Checked = True
                If Not Me.CurrentSnapshot Is Nothing Then
                    Me.CurrentSnapshot.Rendering.PanelDisplay = SnapShotSetterType.None
                End If
            Case MySender Is RTBSimple
                RTBSimple.Checked = True
                If Not Me.CurrentSnapshot Is Nothing Then
                    Me.CurrentSnapshot.Rendering.PanelDisplay = SnapShotSetterType.Simple
                End If
            Case MySender Is RTBIcons
                RTBIcons.Checked = True
                If Not Me.CurrentSnapshot Is Nothing Then
                    Me.CurrentSnapshot.Rendering.PanelDisplay = SnapShotSetterType.Icons
                End If
        End Select

        ' The group states follow from the toggles. For example, clicking RTBIcons disables
        ' RGSimpleColors and enables RGSimpleIcons and RGSnapshotColors, while clicking RTBNone
        ' disables all three groups.
        RGSimpleColors.Enabled = RTBSimple.Checked
        RGSimpleIcons.Enabled = RTBIcons.Checked
        RGSnapshotColors.Enabled = RTBSimple.Checked OrElse RTBIcons.Checked

        ' The flag is raised before any picker or image is changed, which blocks re-entry through
        ' the guard at the top.
        mvarSnapshotChanged = True

        ' This branch runs only in Simple mode, and the icon branch below runs only in Icons mode.
        ' Because at most one toggle is checked, at most one of the two branches runs per click.
        If RGSimpleColors.Enabled Then
            mySimpleColor = CType(RCBSimpleColors.SelectedItem, C1.Win.C1Ribbon.RibbonButton)

            ' Each early exit resets the flag so that later clicks are not ignored. PanelDisplay
            ' and the group states set above are kept.
            If mySimpleColor Is Nothing Then
                mvarSnapshotChanged = False
                Exit Sub
            End If
            If mySimpleColor.Tag Is Nothing Then
                mvarSnapshotChanged = False
                Exit Sub
            End If
            ' The type check is exact, so the Tag must hold a boxed SnapshotSimpleColors value
            ' before the cast below.
            If Not mySimpleColor.Tag.GetType Is GetType(SnapshotSimpleColors) Then
                mvarSnapshotChanged = False
                Exit Sub
            End If

            mySimpleFlags = CType(mySimpleColor.Tag, SnapshotSimpleColors)

            ' This loads the stored fore and back colours of the selected band (Low, Middle or
            ' High) into the two colour pickers. A value matching none of these cases leaves the
            ' pickers as they were.
            Select Case mySimpleFlags
                Case SnapshotSimpleColors.Low
                    Me.RCBSimpleForeColor.Color = Me.CurrentSnapshot.Rendering.LowForeColor
                    Me.RCBSimpleBackColor.Color = Me.CurrentSnapshot.Rendering.LowBackColor
                Case SnapshotSimpleColors.Middle
                    Me.RCBSimpleForeColor.Color = Me.CurrentSnapshot.Rendering.MiddleForeColor
                    Me.RCBSimpleBackColor.Color = Me.CurrentSnapshot.Rendering.MiddleBackColor
                Case SnapshotSimpleColors.High
                    Me.RCBSimpleForeColor.Color = Me.CurrentSnapshot.Rendering.HighForeColor
                    Me.RCBSimpleBackColor.Color = Me.CurrentSnapshot.Rendering.HighBackColor
            End Select

            ' The blade dimensions are refreshed before the blades are moved, so the blades are
            ' repositioned using the updated sizes.
            If Not Me.CurrentSnapshot Is Nothing Then
                Me.CurrentSnapshot.Refresh_Blade_Dimensions()
                Me.CurrentSnapshot.MoveBlades()
            End If
        End If

        If RGSimpleIcons.Enabled Then
            ' The icon combo box is checked with the same three guards as the colour branch: no
            ' selection, no Tag, or a Tag of the wrong type.
            myIcon = CType(RCBSimpleIcons.SelectedItem, C1.Win.C1Ribbon.RibbonButton)

            If myIcon Is Nothing Then
                mvarSnapshotChanged = False
                Exit Sub
            End If
            If myIcon.Tag Is Nothing Then
                mvarSnapshotChanged = False
                Exit Sub
            End If
            If Not myIcon.Tag.GetType Is GetType(SnapshotSimpleIcons) Then
                mvarSnapshotChanged = False
                Exit Sub
            End If

            mySimpleIcon = CType(myIcon.Tag, SnapshotSimpleIcons)

            ' Each icon set uses three consecutive indexes in ImageList16, with the Up image
            ' first, then Down, then Flat. For example, Arrows uses Up 140, Down 141 and Flat 142.
            ' Case Else leaves the three preview images unchanged.
            Select Case mySimpleIcon
                Case SnapshotSimpleIcons.Arrows
                    RTBIconDown.SmallImage = Me.ImageList16.Images(141)
                    RTBIconFlat.SmallImage = Me.ImageList16.Images(142)
                    RTBIconUp.SmallImage = Me.ImageList16.Images(140)
                Case SnapshotSimpleIcons.ArrowsGray
                    RTBIconDown.SmallImage = Me.ImageList16.Images(144)
                    RTBIconFlat.SmallImage = Me.ImageList16.Images(145)
                    RTBIconUp.SmallImage = Me.ImageList16.Images(143)
                Case SnapshotSimpleIcons.Triangles
                    RTBIconDown.SmallImage = Me.ImageList16.Images(132)
                    RTBIconFlat.SmallImage = Me.ImageList16.Images(133)
                    RTBIconUp.SmallImage = Me.ImageList16.Images(131)
                Case SnapshotSimpleIcons.Circles
                    RTBIconDown.SmallImage = Me.ImageList16.Images(135)
                    RTBIconFlat.SmallImage = Me.ImageList16.Images(136)
                    RTBIconUp.SmallImage = Me.ImageList16.Images(134)
                Case SnapshotSimpleIcons.Flags
                    RTBIconDown.SmallImage = Me.ImageList16.Images(129)
                    RTBIconFlat.SmallImage = Me.ImageList16.Images(130)
                    RTBIconUp.SmallImage = Me.ImageList16.Images(128)
                Case SnapshotSimpleIcons.Signs
                    RTBIconDown.SmallImage = Me.ImageList16.Images(123)
                    RTBIconFlat.SmallImage = Me.ImageList16.Images(124)
                    RTBIconUp.SmallImage = Me.ImageList16.Images(122)
                Case SnapshotSimpleIcons.Stars
                    RTBIconDown.SmallImage = Me.ImageList16.Images(138)
                    RTBIconFlat.SmallImage = Me.ImageList16.Images(139)
                    RTBIconUp.SmallImage = Me.ImageList16.Images(137)
                Case SnapshotSimpleIcons.Bars
                    RTBIconDown.SmallImage = Me.ImageList16.Images(126)
                    RTBIconFlat.SmallImage = Me.ImageList16.Images(127)
                    RTBIconUp.SmallImage = Me.ImageList16.Images(125)
                Case SnapshotSimpleIcons.Smileys
                    RTBIconDown.SmallImage = Me.ImageList16.Images(147)
                    RTBIconFlat.SmallImage = Me.ImageList16.Images(148)
                    RTBIconUp.SmallImage = Me.ImageList16.Images(146)
                Case Else
            End Select

            If Not Me.CurrentSnapshot Is Nothing Then
                ' The selected icon set is stored even when it fell into Case Else above.
                Me.CurrentSnapshot.Rendering.IconPathId = mySimpleIcon
            End If
        End If

        ' The flag is cleared on the normal exit so the next click is handled.
        mvarSnapshotChanged = False

    End Sub
End Class
