' Hit-tests the mouse pointer against the start page's node tree and updates the container cursor.
' It also raises SuperNodeMouseMove with the node under the pointer, or with no node. An
' unscrolled page tests every level in mvarSuperLevels against node Bounds using the raw mouse
' point. A scrolled page tests only the levels from mvarStartLevel to mvarEndLevel, inclusive,
' against node TextBounds, after shifting the point into content coordinates with
' AutoScrollPosition.
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class StartPage
    Inherits ScrollableControl
    Implements Cydalio.Common.IColorSchema

#Region " <Variable Declarations> "

#End Region 'Variable Declarations

#Region "Event Handlers"


    Protected Overridable Sub OnSuperTreeContainerMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim lblnMatchFound As Boolean
        Dim llngIndex As Integer
        Dim lclsLevel As StartPageLevel
        Dim lclsSuperNode As StartPageNode
        Dim lclsRect As Rectangle
        Dim lptScrolled As Point
        Dim llngStartLevel As Integer
        Dim llngEndLevel As Integer
        Dim lclsSuperLevel As StartPageLevel
        Dim lrectNode As Rectangle
        Dim lblnIsCollapseable As Boolean
        Dim lenmNodeType As SPNodeTypeEnum
        Dim lblnHasSubNodes As Boolean
        Dim lblnIsInCollapseableNode As Boolean
        Dim lblnNotScrolled As Boolean

        ' The cursor is reset on every move before any test, so leaving a node restores the
        ' default cursor; the branches below only ever switch it to Hand.
        Me.StartPageContainer.Cursor = Cursors.Default

        ' With no levels, or an empty list, the handler returns after the cursor reset and raises
        ' no event at all.
        If mvarSuperLevels Is Nothing Then Exit Sub
        If mvarSuperLevels.Count <= 0 Then Exit Sub

        lblnMatchFound = False

        'True, if the page is not scrolled
        lblnNotScrolled = (Me.AutoScrollPosition.X = 0 AndAlso Me.AutoScrollPosition.Y = 0)

        ' When both scroll offsets are zero, screen and content coordinates coincide, so e.X and
        ' e.Y can be tested against the stored rectangles directly.
        If lblnNotScrolled Then

            For Each lclsSuperLevel In mvarSuperLevels
                ' The flag is cleared for each level, so each level whose bounds contain the point
                ' raises its own no-node event when none of its nodes match.
                lblnMatchFound = False

                'Get the bounds of the level
                lrectNode = lclsSuperLevel.Bounds

                'If the point falls within the rectangle
                lblnIsInCollapseableNode = lrectNode.Contains(e.X, e.Y)
                If lblnIsInCollapseableNode Then
                    lblnHasSubNodes = Not (lclsSuperLevel.StartPageNodes Is Nothing) AndAlso
                            lclsSuperLevel.StartPageNodes.Count > 0

                    If lblnHasSubNodes Then

                        'Check each of the nodes in the lower level
                        For Each lclsSuperNode In lclsSuperLevel.StartPageNodes
                            lclsRect = lclsSuperNode.Bounds
                            lblnIsCollapseable = lclsRect.Contains(e.X, e.Y)

                            ' The node loop does not stop at the first hit, so overlapping node
                            ' rectangles each raise SuperNodeMouseMove on the same move.
                            If lblnIsCollapseable Then
                                'Check whether a tool tip exists
                                'For the node
                                If Not lclsSuperNode.ToolTip Is Nothing Then
                                    Me.StartPageContainer.Cursor = Cursors.Hand
                                Else
                                    'True, if this super node is a report
                                    lenmNodeType = lclsSuperNode.Type
                                    ' Here a node without a tooltip gets the hand cursor only when
                                    ' its type is Report; the scrolled branch checks ReportGroup
                                    ' instead.
                                    If lenmNodeType = SPNodeTypeEnum.Report Then
                                        Me.StartPageContainer.Cursor = Cursors.Hand
                                    End If
                                End If

                                RaiseEvent SuperNodeMouseMove(Me, _
                                    New NodeMouseEventArgs(
                                    e,
                                    lclsSuperNode,
                                    lclsSuperNode.Bounds,
                                    New Point(e.X, e.Y)))

                                lblnMatchFound = True
                            End If

                        Next lclsSuperNode

                        'Not in a super node area
                        If Not lblnMatchFound Then
                            RaiseEvent SuperNodeMouseMove(Me, New NodeMouseEventArgs(
                                    e, Nothing, Rectangle.Empty, New Point(e.X, e.Y)))
                        End If

                    End If

                End If

            Next lclsSuperLevel

        Else

            ' AutoScrollPosition is negative when scrolled, so subtracting it converts the mouse
            ' point to content coordinates. For example, Y = -120 with the mouse at Y 30 gives a
            ' content Y of 150.
            lptScrolled = Me.AutoScrollPosition

            'Determine which level of the tree contains the cursor
            llngStartLevel = mvarStartLevel
            llngEndLevel = mvarEndLevel

            ' The range is inclusive and indexes mvarSuperLevels directly, so both bounds must be
            ' valid indices into that list.
            For llngIndex = llngStartLevel To llngEndLevel
                lblnMatchFound = False
                lclsLevel = mvarSuperLevels(llngIndex)

                ' Empty slots in the level list are skipped rather than treated as a miss, so they
                ' raise no event.
                If lclsLevel Is Nothing Then Continue For

                'Get the bounds of the level
                lrectNode = lclsLevel.Bounds

                'If the scrolled point falls within the rectangle
                If lrectNode.Contains(e.X - lptScrolled.X, e.Y - lptScrolled.Y) Then
                    lblnHasSubNodes = Not (lclsLevel.StartPageNodes Is Nothing) AndAlso
                            lclsLevel.StartPageNodes.Count > 0

                    If lblnHasSubNodes Then

                        'Check each of the nodes in the lower level
                        For Each lclsSuperNode In lclsLevel.StartPageNodes
                            ' Hit-testing in this branch uses the node's TextBounds rather than
                            ' its full Bounds, so only the text area counts as a hit.
                            lclsRect = lclsSuperNode.TextBounds
                            lblnIsInCollapseableNode = lclsRect.Contains(e.X - lptScrolled.X, e.Y - lptScrolled.Y)

                            If lblnIsInCollapseableNode Then
                                'Check whether a tool tip exists
                                'For the node
                                lblnIsCollapseable = Not lclsSuperNode.ToolTip Is Nothing

                                If lblnIsCollapseable Then
                                    Me.StartPageContainer.Cursor = Cursors.Hand
                                Else
                                    'True, if this super node is a report group
                                    lenmNodeType = lclsSuperNode.Type
                                    If lenmNodeType = SPNodeTypeEnum.ReportGroup Then
                                        Me.StartPageContainer.Cursor = Cursors.Hand
                                    End If
                                End If

                                ' The event still reports the node's full Bounds and the unshifted
                                ' mouse point, not the scrolled coordinates used for the test.
                                RaiseEvent SuperNodeMouseMove(Me, _
                                    New NodeMouseEventArgs(
                                    e,
                                    lclsSuperNode,
                                    lclsSuperNode.Bounds,
                                    New Point(e.X, e.Y)))

                                lblnMatchFound = True
                            End If

                        Next lclsSuperNode

                        'Not in a super node area
                        If Not lblnMatchFound Then
                            ' This raises a no-node event for a level whose bounds contain the
                            ' shifted point but none of whose node text areas do.
                            RaiseEvent SuperNodeMouseMove(Me, New NodeMouseEventArgs(
                                    e, Nothing, Rectangle.Empty, New Point(e.X, e.Y)))
                        End If

                    End If

                End If

            Next llngIndex

        End If

    End Sub

#End Region 'Event Handlers

End Class
