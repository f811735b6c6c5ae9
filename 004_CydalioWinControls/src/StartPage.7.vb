' Left out of the build: StartPage's drag-drop and node drawing written for another node model; nothing calls or attaches them; see README.
Option Strict On
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports Cydalio.Common

Partial Public Class StartPage
    Inherits ScrollableControl
    Implements IColorSchema


#Region "Private member variables"

#End Region

#Region "Checking functions"

    ''' <summary>
    ''' Hit-tests the mouse against the visible levels, from mvarStartLevel to mvarEndLevel, and
    ''' sets the parent's cursor to a hand when the point lies inside a node's SuperNodeRect. Those
    ''' rectangles are stored by DrawSuperNodes during painting, so this test reflects the last
    ''' paint. Parent is dereferenced on a hit, so it must be set.
    ''' </summary>
    Private Sub CheckMouseMoveOnLevel(ByVal e As MouseEventArgs)
        Dim indexLevel As Integer
        Dim levelBound, nodeBound As Rectangle
        Dim middlePoint As Point
        Dim currentSuperLevel As StartPageLevel
        Dim sNode As StartPageNode
        Dim drawX, drawY As Integer
        Dim LCNodeX, nodeY As Integer
        Dim levelRect, itemRect As Rectangle

        ' drawX and drawY start at the absolute draw origin. middlePoint holds AutoScrollPosition,
        ' whose Y is zero or negative once scrolled, so adding it turns stored layout coordinates
        ' into client coordinates.
        drawX = mvarAbsoluteDrawRect.X
        drawY = mvarAbsoluteDrawRect.Y
        middlePoint = AutoScrollPosition

        ' When the first visible level's stored rectangle starts above the draw origin, the walk
        ' starts from that level's scrolled Y instead. Example: SuperLevelRect.Y 40, origin Y 100
        ' and scroll Y -30 give drawY 10.
        currentSuperLevel = DirectCast(mvarSuperLevels.Item(mvarStartLevel), StartPageLevel)
        If currentSuperLevel IsNot Nothing Then
            levelRect = currentSuperLevel.SuperLevelRect
            If levelRect.Y < drawY Then
                itemRect = currentSuperLevel.SuperLevelRect
                drawY = itemRect.Y + middlePoint.Y
            End If
        End If

        'Loop until end of drawing area
        For indexLevel = mvarStartLevel To mvarEndLevel
            ' Levels are walked top to bottom. Once a level's scrolled top is below the mouse, no
            ' later level can hold it, so the method returns.
            currentSuperLevel = DirectCast(mvarSuperLevels.Item(indexLevel), StartPageLevel)
            itemRect = currentSuperLevel.SuperLevelRect
            If itemRect.Top + middlePoint.Y > e.Y Then
                Return
            End If

            levelBound = New Rectangle(0, drawY, mvarAbsoluteDrawRect.Width, mvarLevelHeight)
            itemRect = currentSuperLevel.SuperLevelBound
            ' Only e.X is tested here, against the row at the running drawY, so this acts as a
            ' horizontal check within the level row being walked.
            If itemRect.Contains(e.X, levelBound.Y) Then
                LCNodeX = levelBound.X
                nodeY = levelBound.Y + 1

                'Process with each node in the level
                If currentSuperLevel.SuperNodes.Count > 0 Then
                    For Each sNode In currentSuperLevel.SuperNodes
                        nodeBound = New Rectangle(LCNodeX, nodeY, mvarNodeWidth, levelBound.Height - 2)
                        itemRect = sNode.SuperNodeRect
                        ' The hit uses the node's stored SuperNodeRect, so a node that has not
                        ' been painted yet keeps whatever rectangle it last held.
                        If itemRect.Contains(e.X, e.Y) Then
                            ' On a hit the method returns at once. On a miss it leaves the cursor
                            ' unchanged.
                            Parent.Cursor = Cursors.Hand
                            Return
                        End If
                        LCNodeX += mvarNodeWidth + mvarNodeHSpace
                    Next sNode
                End If
            End If

            ' Each row advances by the level height plus the vertical gap.
            drawY = drawY + (mvarLevelHeight + mvarNodeVSpace)
        Next indexLevel
    End Sub

#End Region

#Region "_Draw Nodes"

    ''' <summary>
    ''' Lays out a level's nodes left to right inside MyLevelBound. Each computed rectangle is
    ''' written to SuperNodeRect so the mouse hit-test can reuse it, and then the node is painted.
    ''' The method returns at once when SuperNodes is Nothing or empty.
    ''' </summary>
    Protected Overridable Sub DrawSuperNodes(ByVal MySuperLevel As StartPageLevel, _
                ByVal MyLevelBound As Rectangle, ByVal e As PaintEventArgs)

        Dim emptyLevel As Boolean
        Dim nodeCount As Integer
        Dim sNodeBound As Rectangle
        Dim sNode As StartPageNode
        Dim sNodeX, sNodeY As Integer

        emptyLevel = MySuperLevel.SuperNodes Is Nothing
        If emptyLevel Then Return

        emptyLevel = MySuperLevel.SuperNodes.Count <= 0
        If emptyLevel Then Return

        sNodeX = MyLevelBound.X
        sNodeY = MyLevelBound.Y + 1
        nodeCount = 0

        For Each sNode In MySuperLevel.SuperNodes
            ' Each node is inset one pixel at the top and one at the bottom of the level. Example:
            ' a level at Y 50 with height 40 gives a node at Y 51 with height 38.
            sNodeBound = New Rectangle(sNodeX, sNodeY, mvarNodeWidth, MyLevelBound.Height - 2)
            sNode.SuperNodeRect = sNodeBound
            DrawSuperNode(sNode, sNodeBound, e)

            sNodeX = sNodeX + (mvarNodeWidth + mvarNodeHSpace)
            nodeCount = nodeCount + 1
            ' An extra 20-pixel gap is added only after the first node. Example: with width 100,
            ' HSpace 10 and level X 0, nodes start at 0, 130 and 240.
            If nodeCount = 1 Then
                sNodeX = sNodeX + 20
            End If
        Next sNode
    End Sub

    ''' <summary>
    ''' Paints one node in layers: a dark shadow offset by 2, a light shadow offset by 1, then the
    ''' gradient face at the bound's origin, followed by the border, the text and, when the node's
    ''' legend rectangle has width, the legend. Each layer covers part of the one before it, so the
    ''' order sets what stays visible. All three rectangles are 2 pixels smaller than MyNodeBound.
    ''' </summary>
    Protected Overridable Sub DrawSuperNode(ByVal MySuperNode As StartPageNode, _
                ByVal MyNodeBound As Rectangle, ByVal e As PaintEventArgs)

        Dim UICustomerBound, UIGroupBound, nodeNoResizeBound As Rectangle
        Dim legendBound As Rectangle

        UICustomerBound = New Rectangle(MyNodeBound.X, MyNodeBound.Y, _
                MyNodeBound.Width - 2, _
                MyNodeBound.Height - 2)
        UIGroupBound = New Rectangle(MyNodeBound.X + 1, MyNodeBound.Y + 1, _
                MyNodeBound.Width - 2, _
                MyNodeBound.Height - 2)
        nodeNoResizeBound = New Rectangle(MyNodeBound.X + 2, MyNodeBound.Y + 2, _
                MyNodeBound.Width - 2, _
                MyNodeBound.Height - 2)

        ' Each brush sits in a Using block, so it is disposed right after its fill.
        Using shadowBrush As New SolidBrush(ShadowDarkColor)
            e.Graphics.FillRectangle(shadowBrush, nodeNoResizeBound)
        End Using

        Using lightShadowBrush As New SolidBrush(ShadowLightColor)
            e.Graphics.FillRectangle(lightShadowBrush, UIGroupBound)
        End Using

        ' Report groups take the group gradient colours and every other node type takes the node
        ' colours. Both gradients run vertically over the face rectangle.
        If MySuperNode.SPNodeType = SPNodeTypeEnum.ReportGroup Then
            Using UIGroupBrush As New LinearGradientBrush(UICustomerBound, _
                    GroupGradientBeginColor, GroupGradientEndColor, LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(UIGroupBrush, UICustomerBound)
            End Using
        Else
            Using UISmallCustomerBrush As New LinearGradientBrush(UICustomerBound, _
                    NodeGradientBeginColor, NodeGradientEndColor, LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(UISmallCustomerBrush, UICustomerBound)
            End Using
        End If

        DrawSuperNodeBorder(MySuperNode, UICustomerBound, e)
        DrawSuperNodeText(MySuperNode, UICustomerBound, e)

        legendBound = MySuperNode.NodeLegendRect
        If legendBound.Width > 0 Then
            DrawSuperNodeLegend(MySuperNode, UICustomerBound, e)
        End If
    End Sub

    ''' <summary>
    ''' The outline is drawn with width and height minus 1 because GDI+ DrawRectangle spans x
    ''' through x+width. This keeps the right and bottom edges on the filled face. Report groups use
    ''' the highlight colour and all other node types use the trivial colour.
    ''' </summary>
    Protected Overridable Sub DrawSuperNodeBorder(ByVal MySuperNode As StartPageNode, _
                ByVal MyNodeBound As Rectangle, ByVal e As PaintEventArgs)
        Dim isReportGroup As Boolean

        isReportGroup = MySuperNode.SPNodeType = SPNodeTypeEnum.ReportGroup
        If isReportGroup Then
            Using UIGroupBorderPen As New Pen(BorderHilightColor)
                e.Graphics.DrawRectangle(UIGroupBorderPen, MyNodeBound.X, MyNodeBound.Y, MyNodeBound.Width - 1, MyNodeBound.Height - 1)
            End Using
        Else
            Using UISmallCustomerBorderPen As New Pen(BorderTrivialColor)
                e.Graphics.DrawRectangle(UISmallCustomerBorderPen, MyNodeBound.X, MyNodeBound.Y, MyNodeBound.Width - 1, MyNodeBound.Height - 1)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Draws the node caption in the face rectangle and records that rectangle as NodeTextRect.
    ''' Empty text draws nothing. mvarSuperNodeSize values 0, 1 and 2 pick 8, 9 or 10 points in the
    ''' node font's family and style. Any other value draws with NodeFont itself, which is why
    ''' disposal compares against NodeFont.
    ''' </summary>
    Protected Overridable Sub DrawSuperNodeText(ByVal MySuperNode As StartPageNode, _
                ByVal MyNodeBound As Rectangle, ByVal e As PaintEventArgs)
        Dim customerNameBrush As SolidBrush
        Dim clrTextFore As Color
        Dim drawCustomerFont As Font
        Dim textFormat As StringFormat
        Dim textSize As SizeF
        Dim UIcustomerRectangle As RectangleF
        Dim shadowY As Integer
        Dim bndPanel As Rectangle
        Dim enumSuperNodeSize As Integer

        If Len(MySuperNode.Text) = 0 Then
            Return
        End If

        clrTextFore = ForeColor
        drawCustomerFont = MySuperNode.NodeFont

        enumSuperNodeSize = CInt(mvarSuperNodeSize)
        Select Case enumSuperNodeSize
            Case 0
                drawCustomerFont = New Font(MySuperNode.NodeFont.FontFamily, 8.0F, MySuperNode.NodeFont.Style, GraphicsUnit.Point)
            Case 1
                drawCustomerFont = New Font(MySuperNode.NodeFont.FontFamily, 9.0F, MySuperNode.NodeFont.Style, GraphicsUnit.Point)
            Case 2
                drawCustomerFont = New Font(MySuperNode.NodeFont.FontFamily, 10.0F, MySuperNode.NodeFont.Style, GraphicsUnit.Point)
        End Select

        If MySuperNode.SPNodeType = SPNodeTypeEnum.ReportGroup Then
            clrTextFore = GroupForeColor
        Else
            clrTextFore = NodeForeColor
        End If

        customerNameBrush = New SolidBrush(clrTextFore)
        textFormat = New StringFormat

        ' NodeTextRect has just been set from MyNodeBound, so bndPanel and NodeTextRect hold the
        ' same rectangle below.
        MySuperNode.NodeTextRect = MyNodeBound
        bndPanel = MySuperNode.NodeTextRect
        UIcustomerRectangle = MyNodeBound

        ' A zero-width or zero-height rectangle skips measuring. It takes single-line ellipsis
        ' formatting and falls through to the shared drawing tail.
        If bndPanel.Width = 0 Or MySuperNode.NodeTextRect.Height = 0 Then
            textFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
            textFormat.Trimming = StringTrimming.EllipsisCharacter
        Else
            textSize = e.Graphics.MeasureString(MySuperNode.Text, drawCustomerFont)

            ' When the text is wider than the rectangle, wrapping is allowed because NoWrap is not
            ' set. The text is trimmed with an ellipsis, centred vertically, and the rectangle is
            ' inset 5 at the top and 2 at the right and bottom. Example: (10,51,100,38) becomes
            ' (10,56,98,31).
            If CInt(textSize.Width) > MySuperNode.NodeTextRect.Width Then
                textFormat.FormatFlags = StringFormatFlags.NoClip
                If MySuperNode.SPNodeType = SPNodeTypeEnum.ReportGroup Then
                    textFormat.Alignment = StringAlignment.Near
                Else
                    textFormat.Alignment = StringAlignment.Center
                End If
                textFormat.Trimming = StringTrimming.EllipsisCharacter
                textFormat.LineAlignment = StringAlignment.Center
                UIcustomerRectangle = New RectangleF(MySuperNode.NodeTextRect.X, MySuperNode.NodeTextRect.Y + 5, _
                        MySuperNode.NodeTextRect.Width - 2, MySuperNode.NodeTextRect.Height - 7)
            Else
                textFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                textFormat.Trimming = StringTrimming.EllipsisCharacter
                If MySuperNode.SPNodeType = SPNodeTypeEnum.ReportGroup Then
                    textFormat.Alignment = StringAlignment.Near
                Else
                    textFormat.Alignment = StringAlignment.Center
                End If
                textFormat.HotkeyPrefix = HotkeyPrefix.None

                ' Text that fits on one line is placed so its middle sits near the node's middle,
                ' using mvarTextHeight. Example: Y 51, height 38 and text height 14 give 51+19-7 =
                ' 63.
                shadowY = MyNodeBound.Y + CInt(MySuperNode.NodeTextRect.Height / 2) - CInt(mvarTextHeight / 2)
                UIcustomerRectangle = New RectangleF(MySuperNode.NodeTextRect.X, shadowY, _
                        MySuperNode.NodeTextRect.Width, MySuperNode.NodeTextRect.Height)

                e.Graphics.DrawString(MySuperNode.Text, drawCustomerFont, customerNameBrush, UIcustomerRectangle, textFormat)
                ' This branch returns early, so it disposes the brush, format and any created font itself.
                customerNameBrush.Dispose()
                textFormat.Dispose()
                If drawCustomerFont IsNot MySuperNode.NodeFont Then drawCustomerFont.Dispose()
                Return
            End If
        End If

        ' This is the shared tail for the zero-size and overflowing cases. Group text is
        ' left-aligned and other nodes are centred. HotkeyPrefix.None draws '&' literally.
        If MySuperNode.SPNodeType = SPNodeTypeEnum.ReportGroup Then
            textFormat.Alignment = StringAlignment.Near
        Else
            textFormat.Alignment = StringAlignment.Center
        End If
        textFormat.HotkeyPrefix = HotkeyPrefix.None
        textFormat.LineAlignment = StringAlignment.Center

        e.Graphics.DrawString(MySuperNode.Text, drawCustomerFont, customerNameBrush, UIcustomerRectangle, textFormat)
        ' Disposal mirrors the early-return branch. The font is disposed only when it was created
        ' here.
        customerNameBrush.Dispose()
        textFormat.Dispose()
        If drawCustomerFont IsNot MySuperNode.NodeFont Then drawCustomerFont.Dispose()
    End Sub
#End Region

End Class
