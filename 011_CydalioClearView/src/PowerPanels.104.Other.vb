' Left out (README): members resting on names of another design, moved line for line from PowerPanels.104.vb: ISparklineInfo (called by nothing that builds); OnSelectedColor and OnSimpleSelection (the snapshot ribbon's handlers, over another colour model: Normal/Accessible/Simple pairs), whose plain versions stand in PowerPanels.Snapshot.Gaps.vb.

Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.SystemIcons
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports C1.Win.C1SuperTooltip
Imports Cydalio.DBServer
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Connection
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.OlapServer
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels

    ''' <summary>
    ''' Returns the sparkline interface of the active table. That is the pivot table when there is
    ''' one, else the active DAX table, else Nothing. The pivot table takes priority, so the DAX
    ''' table is reached only while PivotTable is Nothing. If the chosen table does not implement
    ''' ISparklineInfo, CType throws InvalidCastException rather than falling through to the next
    ''' candidate.
    ''' </summary>
    Public ReadOnly Property ISparklineInfo() As Cydalio.Win.OLAP.ISparklineInfo
        Get
            Dim bHandled As Boolean

            bHandled = Not (Me.PivotTable Is Nothing)
            If bHandled Then
                Return CType(Me.PivotTable, Cydalio.Win.OLAP.ISparklineInfo)
            Else
                bHandled = Not (ActiveDAXTable Is Nothing)
                If bHandled Then
                    Return CType(ActiveDAXTable, Cydalio.Win.OLAP.ISparklineInfo)
                Else
                    Return Nothing
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Writes the two colour pickers' current colours into the snapshot's fore and back pair chosen
    ''' by the simple-colours combo's selected item. That item's Tag must be a SnapshotSimpleColors
    ''' value, whose integer picks Normal (0), Accessible (1) or Simple (2); any other value writes
    ''' nothing. It reads the combo rather than MySender, so the sender only has to be non-null.
    ''' </summary>
    Private Sub OnSelectedColor(ByVal MySender As Object, ByVal e As EventArgs)
        Dim myRibbonButton As C1.Win.C1Ribbon.RibbonButton
        Dim mySnapshotSimpleColors As SnapshotSimpleColors
        Dim bHandled As Boolean
        Dim myItem As Integer

        ' mvarSnapshotChanged guards against re-entry: OnSimpleSelection sets it while it loads a
        ' pair into these same pickers, so a call made during that load returns here without
        ' writing the colours back.
        bHandled = mvarSnapshotChanged
        If bHandled Then
            Exit Sub
        End If

        bHandled = (MySender Is Nothing)
        If bHandled Then
            Exit Sub
        End If

        bHandled = (Me.PivotTable Is Nothing)
        If bHandled Then
            Exit Sub
        End If

        myRibbonButton = CType(RCBSimpleColors.SelectedItem, C1.Win.C1Ribbon.RibbonButton)
        bHandled = (myRibbonButton Is Nothing)
        If bHandled Then
            ' The exits from here on clear the flag, while the three exits above leave it as it
            ' was.
            mvarSnapshotChanged = False
            Exit Sub
        End If

        bHandled = (myRibbonButton.Tag Is Nothing)
        If bHandled Then
            mvarSnapshotChanged = False
            Exit Sub
        End If

        ' GetType with Is compares exact types, so a Tag holding another enum or a boxed Integer
        ' is rejected even when its number would match a case.
        bHandled = Not (myRibbonButton.Tag.GetType Is GetType(SnapshotSimpleColors))
        If bHandled Then
            mvarSnapshotChanged = False
            Exit Sub
        End If

        mvarSnapshotChanged = True
        mySnapshotSimpleColors = CType(myRibbonButton.Tag, SnapshotSimpleColors)
        ' The enum widens to its integer value; for example, a Tag of value 1 writes the
        ' Accessible pair.
        myItem = mySnapshotSimpleColors
        Select Case myItem
            Case 0
                Me.PivotTable.Snapshot.NormalForeColor = RCBSimpleForeColor.Color
                Me.PivotTable.Snapshot.NormalBackColor = RCBSimpleBackColor.Color
            Case 1
                Me.PivotTable.Snapshot.AccessibleForeColor = RCBSimpleForeColor.Color
                Me.PivotTable.Snapshot.AccessibleBackColor = RCBSimpleBackColor.Color
            Case 2
                Me.PivotTable.Snapshot.SimpleForeColor = RCBSimpleForeColor.Color
                Me.PivotTable.Snapshot.SimpleBackColor = RCBSimpleBackColor.Color
        End Select
        mvarSnapshotChanged = False
    End Sub
    ''' <summary>
    ''' Acts on a snapshot ribbon button according to the type of its Tag. A SnapshotViews value
    ''' switches the table's view. A SnapshotSimpleColors value loads that pair's colours into the
    ''' two pickers, the reverse of OnSelectedColor. A SnapshotSimpleIcons value sets the down, flat
    ''' and up button images and stores the icon set on the snapshot. It casts the sender itself, so
    ''' a non-button sender or any other Tag type does nothing.
    ''' </summary>
    Private Sub OnSimpleSelection(ByVal MySender As Object, ByVal e As EventArgs)
        Dim myRibbonButton As C1.Win.C1Ribbon.RibbonButton
        Dim mySnapshotSimpleColors As SnapshotSimpleColors
        Dim mySnapshotSimpleIcons As SnapshotSimpleIcons
        Dim bHandled As Boolean
        Dim myItem As Integer

        bHandled = mvarSnapshotChanged
        If bHandled Then
            Exit Sub
        End If

        bHandled = (MySender Is Nothing)
        If bHandled Then
            Exit Sub
        End If

        bHandled = (Me.PivotTable Is Nothing)
        If bHandled Then
            Exit Sub
        End If

        myRibbonButton = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)
        bHandled = (myRibbonButton Is Nothing)
        If bHandled Then
            Exit Sub
        End If

        bHandled = (myRibbonButton.Tag Is Nothing)
        If bHandled Then
            Exit Sub
        End If

        bHandled = (myRibbonButton.Tag.GetType Is GetType(SnapshotViews))
        If bHandled Then
            ' Changing the view leaves the flag alone, since it does not touch the pickers.
            Me.PivotTable.SnapshotView = CType(myRibbonButton.Tag, SnapshotViews)
        Else
            bHandled = (myRibbonButton.Tag.GetType Is GetType(SnapshotSimpleColors))
            If bHandled Then
                mvarSnapshotChanged = True
                mySnapshotSimpleColors = CType(myRibbonButton.Tag, SnapshotSimpleColors)
                myItem = mySnapshotSimpleColors
                Select Case myItem
                    Case 0
                        RCBSimpleForeColor.Color = Me.PivotTable.Snapshot.NormalForeColor
                        RCBSimpleBackColor.Color = Me.PivotTable.Snapshot.NormalBackColor
                    Case 1
                        RCBSimpleForeColor.Color = Me.PivotTable.Snapshot.AccessibleForeColor
                        RCBSimpleBackColor.Color = Me.PivotTable.Snapshot.AccessibleBackColor
                    Case 2
                        RCBSimpleForeColor.Color = Me.PivotTable.Snapshot.SimpleForeColor
                        RCBSimpleBackColor.Color = Me.PivotTable.Snapshot.SimpleBackColor
                End Select
                mvarSnapshotChanged = False
            Else
                bHandled = (myRibbonButton.Tag.GetType Is GetType(SnapshotSimpleIcons))
                If bHandled Then
                    mvarSnapshotChanged = True
                    mySnapshotSimpleIcons = CType(myRibbonButton.Tag, SnapshotSimpleIcons)
                    myItem = mySnapshotSimpleIcons
                    ' Each case takes the down, flat and up images from ImageList16 at fixed
                    ' indexes; for example, value 2 gives 132, 133 and 131. A value above 8 leaves
                    ' the images as they were but is still stored on the snapshot below.
                    Select Case myItem
                        Case 0
                            RTBIconDown.SmallImage = ImageList16.Images(141)
                            RTBIconFlat.SmallImage = ImageList16.Images(142)
                            RTBIconUp.SmallImage = ImageList16.Images(140)
                        Case 1
                            RTBIconDown.SmallImage = ImageList16.Images(144)
                            RTBIconFlat.SmallImage = ImageList16.Images(145)
                            RTBIconUp.SmallImage = ImageList16.Images(143)
                        Case 2
                            RTBIconDown.SmallImage = ImageList16.Images(132)
                            RTBIconFlat.SmallImage = ImageList16.Images(133)
                            RTBIconUp.SmallImage = ImageList16.Images(131)
                        Case 3
                            RTBIconDown.SmallImage = ImageList16.Images(135)
                            RTBIconFlat.SmallImage = ImageList16.Images(136)
                            RTBIconUp.SmallImage = ImageList16.Images(134)
                        Case 4
                            RTBIconDown.SmallImage = ImageList16.Images(129)
                            RTBIconFlat.SmallImage = ImageList16.Images(130)
                            RTBIconUp.SmallImage = ImageList16.Images(128)
                        Case 5
                            RTBIconDown.SmallImage = ImageList16.Images(123)
                            RTBIconFlat.SmallImage = ImageList16.Images(124)
                            RTBIconUp.SmallImage = ImageList16.Images(122)
                        Case 6
                            RTBIconDown.SmallImage = ImageList16.Images(138)
                            RTBIconFlat.SmallImage = ImageList16.Images(139)
                            RTBIconUp.SmallImage = ImageList16.Images(137)
                        Case 7
                            RTBIconDown.SmallImage = ImageList16.Images(126)
                            RTBIconFlat.SmallImage = ImageList16.Images(127)
                            RTBIconUp.SmallImage = ImageList16.Images(125)
                        Case 8
                            RTBIconDown.SmallImage = ImageList16.Images(147)
                            RTBIconFlat.SmallImage = ImageList16.Images(148)
                            RTBIconUp.SmallImage = ImageList16.Images(146)
                    End Select
                    Me.PivotTable.Snapshot.SimpleIcons = mySnapshotSimpleIcons
                    mvarSnapshotChanged = False
                End If
            End If
        End If
    End Sub

End Class
