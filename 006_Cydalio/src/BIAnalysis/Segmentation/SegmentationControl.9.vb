Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports System.Windows.Forms
Imports System.Drawing

Namespace BIAnalysis.Segmentation

  Partial Public MustInherit Class SegmentationControl
    Inherits SAScrollableControl
    Implements ILocalization, IOlapInfo, IQuery, IColorSchema, ISuperToolTip, INewWindow, ILicense, IQueryHistory, IImageList

#Region "Custom options"
#End Region

#Region "Draw SA"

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
        Call DrawSegmentationNodeLines(MySANode.ParentNode, MySANode, e)
      End If
    End Sub

    Protected Overridable Sub DrawSegmentationNodeText(ByVal MySANode As SegmentationNode, _
                                                       ByVal MyNodeBound As System.Drawing.Rectangle, _
                                                       ByVal e As PaintEventArgs)
      Dim bgBrush As SolidBrush
      Dim myfont As Font
      Dim nodeColor As Color
      ' An empty name draws no text. NDName must not be Nothing here.
      Dim OnlyCS As Boolean = (MySANode.NDName.Length = 0)
      If OnlyCS Then Exit Sub
      nodeColor = Me.GetNodeTextColor(MySANode)
      myfont = MySANode.Font
      ' The size setting replaces the node font with a bold 8, 9 or 10 pt font in the same family.
      ' Any other value keeps the node's own Font.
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
          ' When the computed text bound has zero width or height, the name is centred in the
          ' whole node bound instead.
          Call MySANode.SetTextBound(MyNodeBound)
          myTextBound = MySANode.TextBounds
          If myTextBound.Width = 0 Or MySANode.TextBounds.Height = 0 Then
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
            ' With a text bound height of 30 and mvarTextHeight of 14, the text starts at Y+15-7 =
            ' Y+8.
            curY = MyNodeBound.Y + CInt(MySANode.TextBounds.Height / 2) - CInt(mvarTextHeight / 2)
            rect = New RectangleF(MySANode.TextBounds.X, curY _
                                  , MySANode.TextBounds.Width, MySANode.TextBounds.Height)
            ' 1. draw category name
            Call e.Graphics.DrawString(MySANode.NDName, myfont, bgBrush, rect, format)
          End If
        End With
      Finally
        If bgBrush IsNot Nothing Then bgBrush.Dispose()
      End Try
    End Sub

    Protected Overridable Sub DrawSegmentationNodeImage(ByVal MySANode As SegmentationNode, _
                                                        ByVal MyNodeBound As System.Drawing.Rectangle, _
                                                        ByVal e As PaintEventArgs)
      Dim bgImage As Bitmap
      Dim y As Integer
      ' The node's own Image takes precedence over the image list. An ImageIndex of -1 means there
      ' is no image.
      If MySANode.Image IsNot Nothing Then
        ' The image is copied, so disposing bgImage at the end leaves the node's image intact.
        bgImage = New Bitmap(CType(MySANode.Image, Bitmap))
      Else
        If MySANode.ImageIndex = -1 Then Exit Sub
        bgImage = New Bitmap(MySANode.ImageList.Images(MySANode.ImageIndex))
      End If
      If bgImage IsNot Nothing Then
        Select Case MySANode.ImagePos
          Case ImagePosition.Left, ImagePosition.Right
            ' The image is vertically centred on the stored node height. For a height of 40 and a
            ' 16-pixel image, y = Y+12.
            y = MyNodeBound.Y + CInt(MySANode.NodeBound.Height / 2) - CInt(bgImage.Height / 2)
            Call e.Graphics.DrawImage(bgImage, MySANode.NodeBound.X, y)
          Case ImagePosition.Top, ImagePosition.Bottom
        End Select
      End If
      If bgImage IsNot Nothing Then bgImage.Dispose()
    End Sub
#End Region

  End Class


End Namespace
