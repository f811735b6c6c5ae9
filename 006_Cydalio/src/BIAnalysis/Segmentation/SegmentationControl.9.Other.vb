' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports System.Windows.Forms
Imports System.Drawing

Namespace BIAnalysis.Segmentation
  Partial Public MustInherit Class SegmentationControl

' Moved out of SegmentationControl.9.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

    Protected Overridable Sub DrawSegmentationNodes(ByVal MySALevel As SegmentationLevel, _
                                        ByVal MyLevelBound As System.Drawing.Rectangle, _
                                        ByVal e As PaintEventArgs)
      Dim myX As Integer = 0
      ' Nodes start 1 pixel below the level's top and are 2 pixels shorter, leaving a 1-pixel
      ' margin top and bottom: a level at Y 100 with height 40 gives nodes at Y 101, height 38,
      ' ending at 139.
      Dim myY As Integer = MyLevelBound.Y + 1
      Dim myNodeBounds As Rectangle
      Dim mySANode As SegmentationNode
      myX = MyLevelBound.X
      ' A missing or empty level draws nothing.
      If MySALevel Is Nothing OrElse MySALevel.Count <= 0 Then Exit Sub
      For Each mySANode In MySALevel
        ' Every node has the fixed width mvarNodeWidth and X advances by that width plus
        ' mvarNodeHSpace: with width 80, spacing 10 and level X 0, nodes start at 0, 90 and 180,
        ' with no check against the level's right edge.
        myNodeBounds = New Rectangle(myX, myY, Me.mvarNodeWidth, MyLevelBound.Height - 2)
        ' The node receives its bounds before it is drawn, so it carries the rectangle of its
        ' latest paint.
        Call mySANode.SetNodeBound(myNodeBounds)
        Call DrawSegmentationNode(mySANode, myNodeBounds, e)
        myX += mvarNodeWidth + mvarNodeHSpace
      Next mySANode
    End Sub

    Protected Overridable Sub DrawSegmentationNode2(ByVal MySANode As SegmentationNode, _
                                                    ByVal MyNodeBound As System.Drawing.Rectangle, _
                                                    ByVal e As PaintEventArgs)
      Dim bgBrush As Brush
      Dim edgeBrush As SolidBrush
      Dim shadowBrush As SolidBrush
      Dim myNodeOutsideBound, myNodeInsideBound, myNodeShadow As Rectangle
      Dim iSize As Rectangle
      ' Three brushes are made up front and disposed together at the end; bgBrush is replaced in
      ' the shadow path.
      bgBrush = New SolidBrush(Color.White)
      edgeBrush = New SolidBrush(Color.Silver)
      shadowBrush = New SolidBrush(Color.Gray)
      ' With the shadow on, the face is drawn 2 pixels smaller over a gray shadow and a silver
      ' edge; with it off, the whole bound is filled white and the node color is not used.
      If mvarIncludeShadow = True Then 'Draw shadow
        myNodeOutsideBound = New Rectangle(MyNodeBound.X, MyNodeBound.Y, MyNodeBound.Width - 2, MyNodeBound.Height - 2)
        myNodeInsideBound = New Rectangle(MyNodeBound.X + 1, MyNodeBound.Y + 1, MyNodeBound.Width - 2, MyNodeBound.Height - 2)
        myNodeShadow = New Rectangle(MyNodeBound.X + 2, MyNodeBound.Y + 2, MyNodeBound.Width - 2, MyNodeBound.Height - 2)
        ' A node with a gradient mode set gets a gradient between its primary and secondary colors
        ' over the face rectangle; otherwise it gets a solid fill in its primary color.
        If MySANode.GradientMode <> LinearGradientMode.None Then
          bgBrush = New Drawing2D.LinearGradientBrush(myNodeOutsideBound, _
                                          Me.GetNodeColor(MySANode), Me.GetNodeSecondaryColor(MySANode), _
                                          CType(MySANode.GradientMode, Drawing2D.LinearGradientMode))
        Else
          bgBrush = New SolidBrush(Me.GetNodeColor(MySANode))
        End If
        ' Fill order matters: gray shadow, then silver edge, then the face, each covering most of
        ' the one before, so a 1-pixel silver and a 1-pixel gray rim show at the right and bottom.
        Call e.Graphics.FillRectangle(shadowBrush, myNodeShadow)
        Call e.Graphics.FillRectangle(edgeBrush, myNodeInsideBound)
        ' draw outside
        Call e.Graphics.FillRectangle(bgBrush, myNodeOutsideBound)
        ' Border, image, text and value are drawn over the face with the same rectangle the face
        ' used.
        Call DrawSegmentationNodeBorder(MySANode, myNodeOutsideBound, e)
        Call DrawSegmentationNodeImage(MySANode, myNodeOutsideBound, e)
        Call DrawSegmentationNodeText(MySANode, myNodeOutsideBound, e)
        Call DrawSegmentationNodeValue(MySANode, myNodeOutsideBound, e)
        iSize = MySANode.NodeBound
        ' The selection mark is drawn only when the node's NodeBound has a positive width.
        If iSize.Width > 0 Then
          Call DrawSegmentationNodeSelection(MySANode, myNodeOutsideBound, e)
        End If
      Else
        ' Without the shadow, the same border, image, text, value and selection steps run on the
        ' full bound.
        Call e.Graphics.FillRectangle(bgBrush, MyNodeBound)
        Call DrawSegmentationNodeBorder(MySANode, MyNodeBound, e)
        Call DrawSegmentationNodeImage(MySANode, MyNodeBound, e)
        Call DrawSegmentationNodeText(MySANode, MyNodeBound, e)
        Call DrawSegmentationNodeValue(MySANode, MyNodeBound, e)
        iSize = MySANode.NodeBound
        If iSize.Width > 0 Then
          Call DrawSegmentationNodeSelection(MySANode, MyNodeBound, e)
        End If
      End If
      If bgBrush IsNot Nothing Then bgBrush.Dispose()
      If edgeBrush IsNot Nothing Then edgeBrush.Dispose()
      If shadowBrush IsNot Nothing Then shadowBrush.Dispose()
    End Sub

' Moved out of SegmentationControl.9.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).
    ''' <summary>
    ''' The outline uses Width-1 and Height-1 because DrawRectangle also paints the right and bottom
    ''' pixel, so the outline stays inside the bound.
    ''' </summary>
    Protected Overridable Sub DrawSegmentationNodeBorder(ByVal MySANode As SegmentationNode, _
                                                         ByVal MyNodeBound As System.Drawing.Rectangle, _
                                                         ByVal e As PaintEventArgs)
      Dim myLPen, myBorderPen As Pen
      myBorderPen = New Pen(Me.GetNodeBorderColor(MySANode))
      Try
        Call e.Graphics.DrawRectangle(myBorderPen, MyNodeBound.X, MyNodeBound.Y, _
                              MyNodeBound.Width - 1, MyNodeBound.Height - 1)
      Finally
        If Not myBorderPen Is Nothing Then myBorderPen.Dispose()
      End Try
      ' A second pen of the same color draws a divider across the middle and a vertical line from
      ' there to the bottom at 65% of the width; for a bound at (10,20) sized 100x40, the
      ' horizontal runs at y 40 from x 10 to 109 and the vertical at x 75 from y 40 to 59. CInt
      ' rounds halves to even, so a height of 41 gives an offset of 20.
      myLPen = New Pen(Me.GetNodeBorderColor(MySANode))
      Try
        Dim myX As Integer = MyNodeBound.Left
        Dim myY1, myXV, myYV As Integer
        ' draw across
        myY1 = MyNodeBound.Top + CInt(MyNodeBound.Height / 2)
        myXV = MyNodeBound.Right - 1
        myYV = MyNodeBound.Top + CInt(MyNodeBound.Height / 2)
        Call e.Graphics.DrawLine(myLPen, myX, myY1, myXV, myYV)
        ' draw down
        myX = MyNodeBound.Left + CInt(MyNodeBound.Width * 0.65)
        myY1 = MyNodeBound.Top + CInt(MyNodeBound.Height / 2)
        myXV = MyNodeBound.Left + CInt(MyNodeBound.Width * 0.65)
        myYV = MyNodeBound.Bottom - 1
        Call e.Graphics.DrawLine(myLPen, myX, myY1, myXV, myYV)
      Finally
        If myLPen IsNot Nothing Then myLPen.Dispose()
      End Try
      ' draw lines
      If MySANode.ParentNode IsNot Nothing Then
        ' Connector lines to the parent are drawn only for nodes that have one; a root node draws
        ' none.
        Call DrawSegmentationNodeLines(MySANode.ParentNode, MySANode, e)
      End If
    End Sub

    Protected Overridable Sub DrawSegmentationNodeText(ByVal MySANode As SegmentationNode, _
                                                       ByVal MyNodeBound As System.Drawing.Rectangle, _
                                                       ByVal e As PaintEventArgs)
      Dim bgBrush As SolidBrush
      Dim myfont As Font
      Dim nodeColor As Color
      ' A node with an empty NDName draws no text at all.
      Dim OnlyCS As Boolean = (MySANode.NDName.Length = 0)
      If OnlyCS Then Exit Sub
      nodeColor = Me.GetNodeTextColor(MySANode)
      myfont = MySANode.Font
      ' The size setting replaces the node's font with a bold 8, 9 or 10 point font in the same
      ' family; any other size value keeps the node's own font.
      Select Case Me.mvarSANodeSize
        Case SANodeSizeEnum.Small
          myfont = New System.Drawing.Font(MySANode.Font.FontFamily, 8, FontStyle.Bold, GraphicsUnit.Point)
        Case SANodeSizeEnum.Middle
          myfont = New System.Drawing.Font(MySANode.Font.FontFamily, 9, FontStyle.Bold, GraphicsUnit.Point)
        Case SANodeSizeEnum.Large
          myfont = New System.Drawing.Font(MySANode.Font.FontFamily, 10, FontStyle.Bold, GraphicsUnit.Point)
      End Select
      nodeColor = Me.GetNodeTextColor(MySANode)
      Dim format As New StringFormat
      bgBrush = New SolidBrush(nodeColor)
      Try
        With format
          Dim rect As RectangleF
          Dim curY As Integer
          Dim myTextBound As Rectangle
          ' The text bounds are computed from the node bound and read back from the node before
          ' they are used.
          Call MySANode.SetTextBound(MyNodeBound)
          myTextBound = MySANode.TextBounds
          ' When the text bounds have zero width or height, the name is centered in the whole node
          ' bound both ways; otherwise it goes into the text bounds, centered only horizontally.
          If myTextBound.Width = 0 Or MySANode.TextBounds.Height = 0 Then
            ' NoWrap keeps the name on a single line, with trimming set to an ellipsis.
            .FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
            .Trimming = StringTrimming.EllipsisCharacter
            .Alignment = StringAlignment.Center
            .HotkeyPrefix = Drawing.Text.HotkeyPrefix.None
            .LineAlignment = StringAlignment.Center
            ' 1. draw category name
            Call e.Graphics.DrawString(MySANode.NDName, myfont, bgBrush, MyNodeBound, format)
          Else
            .FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
            .Trimming = StringTrimming.EllipsisCharacter
            .Alignment = StringAlignment.Center
            .HotkeyPrefix = Drawing.Text.HotkeyPrefix.None
            ' The top comes from the node bound, not the text bounds: node top plus half the
            ' text-bounds height minus half mvarTextHeight, so Y 100, height 30 and mvarTextHeight
            ' 12 give 100 + 15 - 6 = 109.
            curY = MyNodeBound.Y + CInt(MySANode.TextBounds.Height / 2) - CInt(mvarTextHeight / 2)
            rect = New RectangleF(MySANode.TextBounds.X, curY _
                                  , MySANode.TextBounds.Width, MySANode.TextBounds.Height)
            ' 1. draw category name
            Call e.Graphics.DrawString(MySANode.NDName, myfont, bgBrush, rect, format)
          End If
        End With
      Finally
        ' Only the brush is disposed here.
        If bgBrush IsNot Nothing Then bgBrush.Dispose()
      End Try
    End Sub

    Protected Overridable Sub DrawSegmentationNodeImage(ByVal MySANode As SegmentationNode, _
                                                        ByVal MyNodeBound As System.Drawing.Rectangle, _
                                                        ByVal e As PaintEventArgs)
      Dim bgImage As Bitmap
      Dim y As Integer
      ' The node's own Image takes priority over its ImageList, and an ImageIndex of -1 with no
      ' Image means no image; the image is copied into a new Bitmap, which is disposed at the end.
      If MySANode.Image IsNot Nothing Then
        bgImage = New Bitmap(CType(MySANode.Image, Bitmap))
      Else
        If MySANode.ImageIndex = -1 Then Exit Sub
        bgImage = New Bitmap(MySANode.ImageList.Images(MySANode.ImageIndex))
      End If
      If bgImage IsNot Nothing Then
        Select Case MySANode.ImagePos
          ' Only left and right positions draw, both at NodeBound.X; top and bottom draw nothing.
          ' The image is centered on NodeBound's height from the top of MyNodeBound: top 50,
          ' height 40 and a 16-pixel image give y 50 + 20 - 8 = 62.
          Case ImagePosition.Left, ImagePosition.Right
            y = MyNodeBound.Y + CInt(MySANode.NodeBound.Height / 2) - CInt(bgImage.Height / 2)
            Call e.Graphics.DrawImage(bgImage, MySANode.NodeBound.X, y)
          Case ImagePosition.Top, ImagePosition.Bottom
        End Select
      End If
      If bgImage IsNot Nothing Then bgImage.Dispose()
    End Sub
End Class
End Namespace
