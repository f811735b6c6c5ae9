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

    ''' <summary>
    ''' Each node is stored on its SegmentationNode before it is drawn, because the image placement
    ''' and the selection check read NodeBound back.
    ''' </summary>
    Protected Overridable Sub DrawSegmentationNodes(ByVal MySALevel As SegmentationLevel, _
                                        ByVal MyLevelBound As System.Drawing.Rectangle, _
                                        ByVal e As PaintEventArgs)
      Dim myX As Integer = 0
      Dim myY As Integer = MyLevelBound.Y + 1
      Dim myNodeBounds As Rectangle
      Dim mySANode As SegmentationNode
      myX = MyLevelBound.X
      ' A missing or empty level draws nothing and stores no bounds.
      If MySALevel Is Nothing OrElse MySALevel.Count <= 0 Then Exit Sub
      For Each mySANode In MySALevel
        ' Nodes sit 1 pixel below the level top and are 2 pixels shorter, leaving a 1-pixel margin
        ' at the top and bottom.
        myNodeBounds = New Rectangle(myX, myY, Me.mvarNodeWidth, MyLevelBound.Height - 2)
        Call mySANode.SetNodeBound(myNodeBounds)
        Call DrawSegmentationNode(mySANode, myNodeBounds, e)
        ' With a node width of 120 and a spacing of 20, nodes start at X, X+140, X+280.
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
      bgBrush = New SolidBrush(Color.White)
      edgeBrush = New SolidBrush(Color.Silver)
      shadowBrush = New SolidBrush(Color.Gray)
      ' The face, edge and shadow are the same size, offset by 0, 1 and 2 pixels. For a node
      ' 100x40 at (10,10) this gives face (10,10,98,38), edge (11,11,98,38) and shadow
      ' (12,12,98,38).
      If mvarIncludeShadow = True Then 'Draw shadow
        myNodeOutsideBound = New Rectangle(MyNodeBound.X, MyNodeBound.Y, MyNodeBound.Width - 2, MyNodeBound.Height - 2)
        myNodeInsideBound = New Rectangle(MyNodeBound.X + 1, MyNodeBound.Y + 1, MyNodeBound.Width - 2, MyNodeBound.Height - 2)
        myNodeShadow = New Rectangle(MyNodeBound.X + 2, MyNodeBound.Y + 2, MyNodeBound.Width - 2, MyNodeBound.Height - 2)
        ' The gradient is built over the face rectangle so that it spans exactly the painted face.
        If MySANode.GradientMode <> LinearGradientMode.None Then
          bgBrush = New Drawing2D.LinearGradientBrush(myNodeOutsideBound, _
                                          Me.GetNodeColor(MySANode), Me.GetNodeSecondaryColor(MySANode), _
                                          CType(MySANode.GradientMode, Drawing2D.LinearGradientMode))
        Else
          bgBrush = New SolidBrush(Me.GetNodeColor(MySANode))
        End If
        ' The order matters: shadow first, then edge, then face, so a silver line and then a gray
        ' line show along the right and bottom edges.
        Call e.Graphics.FillRectangle(shadowBrush, myNodeShadow)
        Call e.Graphics.FillRectangle(edgeBrush, myNodeInsideBound)
        ' draw outside
        Call e.Graphics.FillRectangle(bgBrush, myNodeOutsideBound)
        Call DrawSegmentationNodeBorder(MySANode, myNodeOutsideBound, e)
        Call DrawSegmentationNodeImage(MySANode, myNodeOutsideBound, e)
        Call DrawSegmentationNodeText(MySANode, myNodeOutsideBound, e)
        Call DrawSegmentationNodeValue(MySANode, myNodeOutsideBound, e)
        iSize = MySANode.NodeBound
        ' Selection is drawn only for a node whose stored bound has a positive width.
        If iSize.Width > 0 Then
          Call DrawSegmentationNodeSelection(MySANode, myNodeOutsideBound, e)
        End If
      Else
        ' Without a shadow the face is filled with the white brush created above.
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

End Class
End Namespace
