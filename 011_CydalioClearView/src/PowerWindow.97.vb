' Ribbon handlers that keep the selected snapshot's simple colour and icon settings in step with
' the ribbon's foreground/background colour pickers and its trend icon buttons. The Tag of a
' ribbon button decides the target: a SnapshotViews value, a SnapshotSimpleColors pair (Colors,
' Line or Marker), or a SnapshotSimpleIcons set. OnSimpleSelection loads a snapshot pair into the
' pickers, and OnSelectedColor writes the pickers back into the pair chosen in RCBSimpleColors.
' The shared flag mvarSnapshotChanged is raised around these writes, and every handler here
' returns at once while it is set. The property at the end picks the sparkline source for the rest
' of the form.
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerWindow
    Inherits C1RibbonForm
    Implements IPivotTableEvents, ISQLTableEvents, ISegmentationControlEvents, IStatusBar, IRankTrendTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IPivotGraph3DEvents, IPivotGraphEvents, ISmartPanel, IExplorers, ILicense, IExecuteDocuments, ICurrentObjects, IImageList, ISuperToolTip, ILocalization, IColorSchema

    ''' <summary>
    ''' The target pair comes from the RCBSimpleColors combo's selected item, not from the sender,
    ''' so any control can raise this handler. Example: an item tagged Line copies the fore picker
    ''' to LineForeColor and the back picker to LineBackColor.
    ''' </summary>
    Private Sub OnSelectedColor(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim rcb As RibbonButton

        ' Returns while another handler holds the flag, so colours set programmatically are not
        ' copied back into the snapshot.
        If mvarSnapshotChanged Then Exit Sub
        If MySender Is Nothing Then Exit Sub
        If Me.SelectedSnapshot Is Nothing Then Exit Sub

        ' An empty selection yields Nothing and ends the handler below.
        rcb = CType(RCBSimpleColors, RibbonComboBox).SelectedItem

        If rcb Is Nothing Then
            mvarSnapshotChanged = False
            Exit Sub
        End If

        If rcb.Tag Is Nothing Then
            mvarSnapshotChanged = False
            Exit Sub
        End If

        ' The type must match exactly, so tags of any other type are ignored.
        If rcb.Tag.GetType() IsNot GetType(SnapshotSimpleColors) Then
            mvarSnapshotChanged = False
            Exit Sub
        End If

        ' Raised so that any guarded handler triggered by the property writes below returns
        ' without acting.
        mvarSnapshotChanged = True
        Dim oid As SnapshotSimpleColors = CType(rcb.Tag, SnapshotSimpleColors)
        ' A value outside the three cases writes nothing, but the flag is still cleared.
        Select Case oid
            Case SnapshotSimpleColors.Colors
                Me.SelectedSnapshot.SimpleSettings.ForeColor = RCBSimpleForeColor.Color
                Me.SelectedSnapshot.SimpleSettings.BackColor = RCBSimpleBackColor.Color
            Case SnapshotSimpleColors.Line
                Me.SelectedSnapshot.SimpleSettings.LineForeColor = RCBSimpleForeColor.Color
                Me.SelectedSnapshot.SimpleSettings.LineBackColor = RCBSimpleBackColor.Color
            Case SnapshotSimpleColors.Marker
                Me.SelectedSnapshot.SimpleSettings.MarkerForeColor = RCBSimpleForeColor.Color
                Me.SelectedSnapshot.SimpleSettings.MarkerBackColor = RCBSimpleBackColor.Color
        End Select

        mvarSnapshotChanged = False
    End Sub

    ''' <summary>
    ''' Uses the same guards as OnSelectedColor, but checks the sender's own tag. For a
    ''' SnapshotSimpleColors tag it raises and clears the flag without changing the snapshot or the
    ''' ribbon.
    ''' </summary>
    Private Sub OnSimpleView(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim rcb As RibbonButton

        If mvarSnapshotChanged Then Exit Sub
        If MySender Is Nothing Then Exit Sub
        If Me.SelectedSnapshot Is Nothing Then Exit Sub

        rcb = TryCast(MySender, RibbonButton)

        If rcb Is Nothing Then
            Exit Sub
        End If

        If rcb.Tag Is Nothing Then Exit Sub

        If rcb.Tag.GetType() IsNot GetType(SnapshotSimpleColors) Then
            mvarSnapshotChanged = False
            Exit Sub
        End If

        mvarSnapshotChanged = True
        Dim oid As SnapshotSimpleColors = CType(rcb.Tag, SnapshotSimpleColors)
        Select Case oid
            Case SnapshotSimpleColors.Colors
            Case SnapshotSimpleColors.Line
            Case SnapshotSimpleColors.Marker
        End Select

        mvarSnapshotChanged = False
    End Sub


    ''' <summary>
    ''' Dispatches on the type of the sender's tag. A SnapshotViews tag sets the view. A
    ''' SnapshotSimpleColors tag loads that pair into the pickers. A SnapshotSimpleIcons tag swaps
    ''' three button images and stores the set. Any other tag is ignored.
    ''' </summary>
    Private Sub OnSimpleSelection(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim rcb As RibbonButton

        If mvarSnapshotChanged Then Exit Sub
        If MySender Is Nothing Then Exit Sub
        If Me.SelectedSnapshot Is Nothing Then Exit Sub

        rcb = TryCast(MySender, RibbonButton)
        If rcb Is Nothing Then Exit Sub
        If rcb.Tag Is Nothing Then Exit Sub

        If rcb.Tag.GetType() Is GetType(SnapshotViews) Then
            ' The view is changed without raising the flag.
            Me.SelectedSnapshot.View = CType(rcb.Tag, SnapshotViews)
            Return
        End If

        If rcb.Tag.GetType() Is GetType(SnapshotSimpleColors) Then
            ' Raised before the pickers are set, so colour handlers guarded by the flag do not
            ' write the same values back to the snapshot.
            mvarSnapshotChanged = True
            Dim oid As SnapshotSimpleColors = CType(rcb.Tag, SnapshotSimpleColors)
            Select Case oid
                Case SnapshotSimpleColors.Colors
                    RCBSimpleForeColor.Color = Me.SelectedSnapshot.SimpleSettings.ForeColor
                    RCBSimpleBackColor.Color = Me.SelectedSnapshot.SimpleSettings.BackColor
                Case SnapshotSimpleColors.Line
                    RCBSimpleForeColor.Color = Me.SelectedSnapshot.SimpleSettings.LineForeColor
                    RCBSimpleBackColor.Color = Me.SelectedSnapshot.SimpleSettings.LineBackColor
                Case SnapshotSimpleColors.Marker
                    RCBSimpleForeColor.Color = Me.SelectedSnapshot.SimpleSettings.MarkerForeColor
                    RCBSimpleBackColor.Color = Me.SelectedSnapshot.SimpleSettings.MarkerBackColor
            End Select
            mvarSnapshotChanged = False

            Return
        End If

        If rcb.Tag.GetType() IsNot GetType(SnapshotSimpleIcons) Then
            Return
        End If

        mvarSnapshotChanged = True

        ' Each set uses three consecutive ImageList16 indices: up gets the lowest, down the next,
        ' and flat the highest. For example, Arrows uses 140, 141 and 142. ImageList16 must hold
        ' at least 149 images, or the indexer throws ArgumentOutOfRangeException.
        Dim oid2 As SnapshotSimpleIcons = CType(rcb.Tag, SnapshotSimpleIcons)
        Select Case oid2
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
            Case SnapshotSimpleIcons.TrianglesGray
                RTBIconDown.SmallImage = Me.ImageList16.Images(135)
                RTBIconFlat.SmallImage = Me.ImageList16.Images(136)
                RTBIconUp.SmallImage = Me.ImageList16.Images(134)
            Case SnapshotSimpleIcons.Chevrons
                RTBIconDown.SmallImage = Me.ImageList16.Images(129)
                RTBIconFlat.SmallImage = Me.ImageList16.Images(130)
                RTBIconUp.SmallImage = Me.ImageList16.Images(128)
            Case SnapshotSimpleIcons.ChevronsGray
                RTBIconDown.SmallImage = Me.ImageList16.Images(123)
                RTBIconFlat.SmallImage = Me.ImageList16.Images(124)
                RTBIconUp.SmallImage = Me.ImageList16.Images(122)
            Case SnapshotSimpleIcons.Circles
                RTBIconDown.SmallImage = Me.ImageList16.Images(138)
                RTBIconFlat.SmallImage = Me.ImageList16.Images(139)
                RTBIconUp.SmallImage = Me.ImageList16.Images(137)
            Case SnapshotSimpleIcons.Flags
                RTBIconDown.SmallImage = Me.ImageList16.Images(126)
                RTBIconFlat.SmallImage = Me.ImageList16.Images(127)
                RTBIconUp.SmallImage = Me.ImageList16.Images(125)
            Case SnapshotSimpleIcons.Signs
                RTBIconDown.SmallImage = Me.ImageList16.Images(147)
                RTBIconFlat.SmallImage = Me.ImageList16.Images(148)
                RTBIconUp.SmallImage = Me.ImageList16.Images(146)
        End Select

        ' The set is stored even when no case matched; in that case the button images stay as they
        ' were.
        Me.SelectedSnapshot.SimpleSettings.Icons = oid2
        mvarSnapshotChanged = False
    End Sub


    ''' <summary>
    ''' Prefers the selected chart document, then the selected object, and returns Nothing when
    ''' neither exists. Both are assigned to an ISparklineInfo variable, so each must convert to
    ''' that interface.
    ''' </summary>
    Public ReadOnly Property ISparklineInfo As Win.OLAP.ISparklineInfo
        Get
            Dim sp As Win.OLAP.ISparklineInfo
            If Me.SelectedChartDocument IsNot Nothing Then
                sp = Me.SelectedChartDocument
            ElseIf Me.ObjectSelected IsNot Nothing Then
                sp = Me.ObjectSelected
            Else
                sp = Nothing
            End If

            Return sp
        End Get
    End Property


End Class
