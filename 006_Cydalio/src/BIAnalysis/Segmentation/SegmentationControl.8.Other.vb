' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Common.Conversion
Imports Cydalio.Olap.AppServer
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP.VisualBasic.Compatibility
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Namespace BIAnalysis.Segmentation
    Partial Public MustInherit Class SegmentationControl

' Moved out of SegmentationControl.8.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

        Protected Overridable Sub OnSAContainerMouseUp(ByVal MySender As Object, ByVal e As MouseEventArgs)
            ' The handler works on the node already held in mvarSelectedNode, not on a hit test at
            ' the release point, so it does nothing until that field has been set.
            If mvarSelectedNode Is Nothing Then Exit Sub

            ' Releases over none, header or total nodes raise no event and open no menu; every
            ' other node type goes on.
            Select Case mvarSelectedNode.NodeType
                Case SANodeTypeEnum.None
                    Exit Sub
                Case SANodeTypeEnum.Header
                    Exit Sub
                Case SANodeTypeEnum.Total
                    Exit Sub
            End Select

            ' SuperNodeMouseUp is raised for every mouse button, before the right-button handling,
            ' carrying the node, its bounds and the release point in the coordinates of e.
            RaiseEvent SuperNodeMouseUp(Me, New SuperNodeMouseEventArgs(e, mvarSelectedNode, mvarSelectedNode.Bounds, New Point(e.X, e.Y)))

            If e.Button = MouseButtons.Right Then

                If mvarSelectedNode Is Nothing Then Exit Sub
                ' A context menu needs at least one descendant level on the node; without one a
                ' right click ends right after the event.
                If mvarSelectedNode.Descendants Is Nothing Then Exit Sub
                If mvarSelectedNode.Descendants.Levels Is Nothing Then Exit Sub
                If mvarSelectedNode.Descendants.Levels.Count <= 0 Then Exit Sub

                ' Both the menu and the shared SADescendantHierarchies list are cleared, so each
                ' right click rebuilds them from the current node; PrepareDescendantLevelMenus and
                ' AddHierarchyGroups read the same list.
                MySAViewContextMenus.Items.Clear()
                SADescendantHierarchies.Clear()

                ' One SADescendantHierarchy is made for each descendant level from that level's
                ' hierarchy, so the list follows the order of the node's levels.
                For Each MyDescendantLevel As SADescendantLevel In mvarSelectedNode.Descendants.Levels
                    Dim MyDescendantHierarchy As New SADescendantHierarchy(MyDescendantLevel.Level.Hierarchy)
                    SADescendantHierarchies.Add(MyDescendantHierarchy)
                Next

                If SADescendantHierarchies.Count > 0 Then
                    BuildDescendantMenu()
                End If

                ' The menu is shown only if BuildDescendantMenu put items in it, at the release
                ' point converted to screen coordinates.
                If MySAViewContextMenus.Items.Count > 0 Then
                    MySAViewContextMenus.Show(Me.PointToScreen(New Point(e.X, e.Y)))
                End If
            End If
        End Sub

        Protected Overridable Sub OnSAContainerMouseMove(ByVal MySender As Object, ByVal e As MouseEventArgs)
            ' Without a tooltip object the handler returns before touching the cursor or doing any
            ' hit test.
            If MySAToolTip Is Nothing Then Exit Sub

            ' The cursor is reset first so that a hand cursor left by an earlier move over a node
            ' does not stay when the pointer is over empty space.
            Me.SAContainer.Cursor = Cursors.Default

            Dim MySASelectedNodeFound As Boolean
            Dim MySANodeBound As Rectangle
            Dim MySASegmentationLevel As SegmentationLevel
            Dim MySASNode As SegmentationNode
            Dim MyText As String

            MySASNode = Nothing

            If mvarSegmentationLevels Is Nothing Then Exit Sub
            If mvarSegmentationLevels.Count <= 0 Then Exit Sub

            MySASelectedNodeFound = False

            ' There are two hit-test paths: unscrolled, every level and its nodes' Bounds are
            ' tested against the raw point; scrolled, only levels mvarStartLevel to mvarEndLevel
            ' are tested, and nodes by VirtualBounds.
            If Me.AutoScrollPosition.X = 0 AndAlso Me.AutoScrollPosition.Y = 0 Then
                For Each MySASegmentationLevel In mvarSegmentationLevels
                    MySANodeBound = MySASegmentationLevel.Bounds

                    If MySANodeBound.Contains(e.X, e.Y) Then
                        If MySASegmentationLevel.SubLevels IsNot Nothing Then
                            If MySASegmentationLevel.SubLevels.Count > 0 Then
                                For Each MySANode As SegmentationNode In MySASegmentationLevel.SubLevels
                                    ' The flag is reset for each node and the loop stops at the
                                    ' first node whose bounds contain the point, so with
                                    ' overlapping nodes the earliest in SubLevels wins.
                                    MySASelectedNodeFound = False
                                    MySANodeBound = MySANode.Bounds
                                    If MySANodeBound.Contains(e.X, e.Y) Then
                                        MySASNode = MySANode
                                        MySASelectedNodeFound = True
                                    End If
                                    If MySASelectedNodeFound Then Exit For
                                Next
                            End If
                        End If
                    End If

                    ' Scanning of further levels stops as soon as a node was found in this one.
                    If MySASelectedNodeFound Then Exit For
                Next
            Else
                Dim MyScrollPos As Point = Me.AutoScrollPosition

                ' Both ends are inclusive and used directly as indexes into
                ' mvarSegmentationLevels, so they must lie within its range.
                For MyLevelIndex As Integer = mvarStartLevel To mvarEndLevel
                    MySASegmentationLevel = mvarSegmentationLevels(MyLevelIndex)

                    If MySASegmentationLevel IsNot Nothing Then
                        MySANodeBound = MySASegmentationLevel.Bounds

                        ' AutoScrollPosition is negative when scrolled, so subtracting it moves
                        ' the point into content coordinates: scrolled 50 pixels down gives Y =
                        ' -50, and a mouse Y of 20 is tested as 70.
                        If MySANodeBound.Contains(e.X - MyScrollPos.X, e.Y - MyScrollPos.Y) Then
                            If MySASegmentationLevel.SubLevels IsNot Nothing Then
                                If MySASegmentationLevel.SubLevels.Count > 0 Then
                                    For Each MySANode As SegmentationNode In MySASegmentationLevel.SubLevels
                                        MySASelectedNodeFound = False
                                        MySANodeBound = MySANode.VirtualBounds
                                        If MySANodeBound.Contains(e.X - MyScrollPos.X, e.Y - MyScrollPos.Y) Then
                                            MySASNode = MySANode
                                            MySASelectedNodeFound = True
                                        End If
                                        If MySASelectedNodeFound Then Exit For
                                    Next
                                End If
                            End If
                        End If
                    End If

                    If MySASelectedNodeFound Then Exit For
                Next
            End If

            ' A miss hides the tooltip; the cursor stays at the default set above.
            If MySASNode Is Nothing Then
                MySAToolTip.Hide(Me)
                Exit Sub
            End If

            MyText = ""

            ' Segment and leaf nodes get a hand cursor and their text, a total node shows its text
            ' with the default cursor, and none and header nodes hide the tooltip; a type not
            ' listed leaves MyText empty, so nothing is shown and a visible tooltip is not hidden.
            Select Case MySASNode.NodeType
                Case SANodeTypeEnum.None
                    Me.SAContainer.Cursor = Cursors.Default
                    MySAToolTip.Hide(Me)
                    Exit Sub

                Case SANodeTypeEnum.Header
                    Me.SAContainer.Cursor = Cursors.Default
                    MySAToolTip.Hide(Me)
                    Exit Sub

                Case SANodeTypeEnum.Segment
                    Me.SAContainer.Cursor = Cursors.Hand
                    MyText = MySASNode.Text

                Case SANodeTypeEnum.Leaf
                    Me.SAContainer.Cursor = Cursors.Hand
                    MyText = MySASNode.Text

                Case SANodeTypeEnum.Total
                    Me.SAContainer.Cursor = Cursors.Default
                    MyText = MySASNode.Text
            End Select

            If Not String.IsNullOrEmpty(MyText) Then
                ' The tooltip is placed from the current pointer position rather than from e,
                ' shifted 10 pixels right and down so it does not sit under the pointer, and stays
                ' for 3000 milliseconds.
                Dim MyPos As Point = Me.PointToClient(Control.MousePosition)
                MyPos.Offset(10, 10)
                MySAToolTip.Show(MyText, Me, MyPos, 3000)
            End If
        End Sub

        ''' <summary>
        ''' Hides the tooltip when the pointer leaves, since the mouse-move events that would
        ''' otherwise hide it stop arriving.
        ''' </summary>
        Private Sub SAContainerControl_MouseLeave(sender As Object, e As EventArgs)
            If MySAToolTip IsNot Nothing Then
                MySAToolTip.Hide(Me)
            End If
        End Sub
' Moved out of SegmentationControl.8.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).
        ''' <summary>
        ''' The three rectangles are the same size, each 2 pixels smaller than the bound, and offset
        ''' by 0, 1 and 2. For a 100x40 bound at (10,10), the face is (10,10,98,38) and the shadow
        ''' is (12,12,98,38). The shadow ends at 110, inside the bound. Each fill paints over the
        ''' one before, so the order is shadow, border, gradient face, then the content.
        ''' </summary>
        Protected Overridable Sub DrawSegmentationNode(ByVal MySANode As SegmentationNode, ByVal MyNodeBound As Rectangle, ByVal e As System.Windows.Forms.PaintEventArgs)
            Dim MyRectangle As Rectangle = New Rectangle(MyNodeBound.X, MyNodeBound.Y, MyNodeBound.Width - 2, MyNodeBound.Height - 2)
            Dim MyRoundRectangle As Rectangle = New Rectangle(MyNodeBound.X + 1, MyNodeBound.Y + 1, MyNodeBound.Width - 2, MyNodeBound.Height - 2)
            Dim MyBoundWithPadding As Rectangle = New Rectangle(MyNodeBound.X + 2, MyNodeBound.Y + 2, MyNodeBound.Width - 2, MyNodeBound.Height - 2)

            ' Each brush lives only for its own fill in a Using block, so it is disposed even if
            ' the fill throws.
            Using MyForeColorBrush As New System.Drawing.SolidBrush(Me.SA_HotTrack_BackColor0)
                FillRoundRectangle(e.Graphics, MyForeColorBrush, MyBoundWithPadding)
            End Using

            Using MyBorderColorBrush As New System.Drawing.SolidBrush(Me.SA_HotTrack_BorderForeColor)
                FillRoundRectangle(e.Graphics, MyBorderColorBrush, MyRoundRectangle)
            End Using

            ' The gradient spans MyRectangle between two colors chosen per node, in the direction
            ' held by the node, so nodes can differ in both color and orientation.
            Using MyBackColorBrush As New System.Drawing.Drawing2D.LinearGradientBrush(MyRectangle, Me.GetSA_HotTrack_BackColor1(MySANode), Me.GetSA_HotTrack_BackColor2(MySANode), MySANode.SANodeShapeDirectionEnum)
                FillRoundRectangle(e.Graphics, MyBackColorBrush, MyRectangle)
            End Using

            ' All content is placed within the face rectangle, not the full bound; the caption and
            ' data backgrounds go before the caption text and measure values so the text lands on
            ' top.
            Me.DrawSegmentationCaptionRectangle(MySANode, MyRectangle, e)
            Me.DrawSegmentationDataRectangle(MySANode, MyRectangle, e)
            Me.DrawCaption(MySANode, MyRectangle, e)
            Me.DrawSegmentationMeasureValues(MySANode, MyRectangle, e)

            ' The fade border is drawn last, over the content, and only when FadeBounds has a
            ' positive width; an empty rectangle skips it.
            Dim MyFadeRectangle As Rectangle = MySANode.FadeBounds
            Dim HasFadeBorder As Boolean = MyFadeRectangle.Width > 0

            If HasFadeBorder Then
                Me.DrawSegmentationFadeBorder(MySANode, MyRectangle, e)
            End If
        End Sub
End Class
End Namespace
