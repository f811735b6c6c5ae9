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
        Inherits SAScrollableControl
        Implements Cydalio.Common.ILocalization, Cydalio.Olap.Data.IOlapInfo, Cydalio.Solutions.IQuery, Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip, Cydalio.Win.OLAP.INewWindow, Cydalio.Common.ILicense, Cydalio.Solutions.IQueryHistory, Cydalio.Common.IImageList

#Region " Protected Member Variables "
#End Region

#Region " Event Handlers "

        Public Overridable Sub OnDescendentLevel(ByVal MySender As Object, ByVal e As EventArgs)
        End Sub

#End Region

#Region " Protected Methods "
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

            Using MyForeColorBrush As New System.Drawing.SolidBrush(Me.SA_HotTrack_BackColor0)
                FillRoundRectangle(e.Graphics, MyForeColorBrush, MyBoundWithPadding)
            End Using

            Using MyBorderColorBrush As New System.Drawing.SolidBrush(Me.SA_HotTrack_BorderForeColor)
                FillRoundRectangle(e.Graphics, MyBorderColorBrush, MyRoundRectangle)
            End Using

            Using MyBackColorBrush As New System.Drawing.Drawing2D.LinearGradientBrush(MyRectangle, Me.GetSA_HotTrack_BackColor1(MySANode), Me.GetSA_HotTrack_BackColor2(MySANode), MySANode.SANodeShapeDirectionEnum)
                FillRoundRectangle(e.Graphics, MyBackColorBrush, MyRectangle)
            End Using

            Me.DrawSegmentationCaptionRectangle(MySANode, MyRectangle, e)
            Me.DrawSegmentationDataRectangle(MySANode, MyRectangle, e)
            Me.DrawCaption(MySANode, MyRectangle, e)
            Me.DrawSegmentationMeasureValues(MySANode, MyRectangle, e)

            ' A fade border is drawn only when FadeBounds has a positive width.
            Dim MyFadeRectangle As Rectangle = MySANode.FadeBounds
            Dim HasFadeBorder As Boolean = MyFadeRectangle.Width > 0

            If HasFadeBorder Then
                Me.DrawSegmentationFadeBorder(MySANode, MyRectangle, e)
            End If
        End Sub
#End Region

    End Class
End Namespace
