' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports Cydalio.Common
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports C1.Win.C1Chart3D

Namespace BIAnalysis.RankStability
Partial Public Class RankQuadrantGraph

' Moved out of RankQuadrantGraph.5.vb: DrawCaptions and OnMeMouseMove (nothing calls or wires them) draw through a UserControl,
' standard back colours, a SuperToolTip and a DataSourceTopRank list that exist nowhere in this program.

    Private Sub DrawCaptions(ByVal e As PaintEventArgs)

        Dim myRect As Rectangle
        Dim myDrawingRect As Rectangle

        Dim myStartX As Integer
        Dim myEndX As Integer
        Dim myStartY As Integer
        Dim myEndY As Integer

        ' The frame starts at 0,0, so below X and Y add nothing and Bottom equals Height.
        myRect = New Rectangle(0, 0, Me.UserControl.Width, Me.UserControl.Height)

        ' Each caption strip is 20 pixels high and half the width less 5 wide. For a 400 by 300
        ' control, the top-left strip sits at 1,1 with a size of 195 by 20. CInt rounds halves to
        ' the even neighbour, so a width of 401 halves to 200 and a width of 403 halves to 202.
        myDrawingRect = New Rectangle(myRect.X + 1, myRect.Y + 1, CInt(myRect.Width / 2) - 5, 20)
        Using myBrush As LinearGradientBrush = New LinearGradientBrush(myDrawingRect, Me.StandardBackColor2, Me.StandardBackColor, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(myBrush, myDrawingRect)
        End Using
        DrawText(e.Graphics, "Low Rank/High Stability", myDrawingRect)

        ' The right-hand strips start one pixel past the middle, at x = 201 for a width of 400.
        myDrawingRect = New Rectangle(myRect.X + CInt(myRect.Width / 2) + 1, myRect.Y + 1, CInt(myRect.Width / 2) - 5, 20)
        Using myBrush As LinearGradientBrush = New LinearGradientBrush(myDrawingRect, Me.StandardBackColor2, Me.StandardBackColor, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(myBrush, myDrawingRect)
        End Using
        DrawText(e.Graphics, "High Rank/High Stability", myDrawingRect)

        ' The bottom strips sit one pixel above the lower edge, at y = 300 - 20 - 1 = 279 for a
        ' height of 300.
        myDrawingRect = New Rectangle(myRect.X + 1, myRect.Bottom - 20 - 1, CInt(myRect.Width / 2) - 5, 20)
        Using myBrush As LinearGradientBrush = New LinearGradientBrush(myDrawingRect, Me.StandardBackColor2, Me.StandardBackColor, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(myBrush, myDrawingRect)
        End Using
        DrawText(e.Graphics, "Low Rank/Low Stability", myDrawingRect)

        myDrawingRect = New Rectangle(myRect.X + CInt(myRect.Width / 2) + 1, myRect.Bottom - 20 - 1, CInt(myRect.Width / 2) - 5, 20)
        Using myBrush As LinearGradientBrush = New LinearGradientBrush(myDrawingRect, Me.StandardBackColor2, Me.StandardBackColor, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(myBrush, myDrawingRect)
        End Using
        DrawText(e.Graphics, "High Rank/Low Stability", myDrawingRect)

        ' The vertical divider is two pixels left of the middle, at x = 198 for a width of 400,
        ' and runs from y = 1 down to Height - 2.
        myStartX = myRect.X + CInt(myRect.Width / 2) - 2
        myStartY = myRect.Y + 1
        myEndX = myRect.X + CInt(myRect.Width / 2) - 2
        myEndY = myRect.Height - 2
        Using myPen As Pen = New Pen(Me.ForeColor, 1.0F)
            e.Graphics.DrawLine(myPen, myStartX, myStartY, myEndX, myEndY)
        End Using

        ' The horizontal divider crosses the middle, at y = 150 for a height of 300, and runs from
        ' x = 1 to Width - 2.
        myStartX = myRect.X + 1
        myStartY = myRect.Y + CInt(myRect.Height / 2)
        myEndX = myRect.Width - 2
        myEndY = myRect.Y + CInt(myRect.Height / 2)
        Using myPen As Pen = New Pen(Me.ForeColor, 1.0F)
            e.Graphics.DrawLine(myPen, myStartX, myStartY, myEndX, myEndY)
        End Using

        ' The quadrants split the whole frame at the rounded half width and half height, so for
        ' 400 by 300 each is 200 by 150. With odd sizes the two halves can together fall one pixel
        ' short of the frame (401 gives 200 + 200) or run one past it (403 gives 202 + 202).
        Me.mvarTopLeftRect = New Rectangle(myRect.X, myRect.Y, CInt(myRect.Width / 2), CInt(myRect.Height / 2))
        Me.mvarTopRightRect = New Rectangle(myRect.X + CInt(myRect.Width / 2), myRect.Y, CInt(myRect.Width / 2), CInt(myRect.Height / 2))
        Me.mvarBottomLeftRect = New Rectangle(myRect.X, myRect.Y + CInt(myRect.Height / 2), CInt(myRect.Width / 2), CInt(myRect.Height / 2))
        Me.mvarBottomRightRect = New Rectangle(myRect.X + CInt(myRect.Width / 2), myRect.Y + CInt(myRect.Height / 2), CInt(myRect.Width / 2), CInt(myRect.Height / 2))

    End Sub

    ''' <summary>
    ''' Shows a tooltip for the first member whose stored Bounds contain the mouse point. It hides
    ''' the tooltip when the list is empty or when no member is under the pointer.
    ''' </summary>
    Protected Overridable Sub OnMeMouseMove(ByVal MySender As System.Object, ByVal e As MouseEventArgs)
        Dim myFound As Boolean
        Dim myMember As IRSMember = Nothing
        Dim myCurrentTooltipText As String
        Dim myCurrentToolTipHeader As String
        Dim myControlLocationOnForm As Point
        Dim myToolTipRect As RectangleF
        Dim myLocation As Point

        ' Without a tooltip object there is nothing to show or hide, so the handler returns at
        ' once.
        If Me.SuperToolTip Is Nothing Then Exit Sub

        If Me.DataSourceTopRank.Count <= 0 Then
            Me.SuperToolTip.Hide(Me)
            Exit Sub
        End If

        myFound = False
        myMember = Nothing
        ' The loop variable is myMember itself, so after a full pass with no hit it still holds
        ' the last member. That is why myFound, not myMember, decides whether a member was hit.
        For Each myMember In Me.DataSourceTopRank
            myToolTipRect = myMember.Bounds
            ' Each member's Bounds is tested against the point in the coordinates this event
            ' reports.
            myControlLocationOnForm = New Point(e.X, e.Y)
            If myToolTipRect.Contains(myControlLocationOnForm) Then
                myFound = True
                Exit For
            End If
        Next

        If Not myFound Then
            Me.SuperToolTip.Hide(Me)
            Exit Sub
        End If

        If myMember Is Nothing Then
            Me.SuperToolTip.Hide(Me)
            Exit Sub
        End If

        ' The header is markup for the tooltip: a row with an image, an empty cell and the
        ' member's description in bold, followed by a grey rule.
        myCurrentToolTipHeader = ""
        myCurrentToolTipHeader = myCurrentToolTipHeader & "<table><tr><td><parm><img src='res://Member'></parm></td>"
        myCurrentToolTipHeader = myCurrentToolTipHeader & "<td><parm></parm></td>"
        myCurrentToolTipHeader = myCurrentToolTipHeader & "<td><b><parm>@Title</parm></b></td></tr></table>"
        myCurrentToolTipHeader = Replace(myCurrentToolTipHeader, "@Title", myMember.Description)
        myCurrentToolTipHeader = myCurrentToolTipHeader & "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"

        myCurrentTooltipText = String.Empty

        ' Each property row comes from the same template row. Replace fills @PropertyName and
        ' @PropertyValue, and the row is appended to the header inside the table opened next.
        myCurrentTooltipText = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
        myCurrentToolTipHeader = myCurrentToolTipHeader & "<table>"
        myCurrentTooltipText = Replace(myCurrentTooltipText, "@PropertyName", "Ralative Rank")
        myCurrentTooltipText = Replace(myCurrentTooltipText, "@PropertyValue", myMember.RelativeRank.ToString())
        myCurrentToolTipHeader = myCurrentToolTipHeader & myCurrentTooltipText

        myCurrentTooltipText = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
        myCurrentTooltipText = Replace(myCurrentTooltipText, "@PropertyName", "Average Rank")
        ' Average rank is shown as a whole number through CInt.
        myCurrentTooltipText = Replace(myCurrentTooltipText, "@PropertyValue", CInt(myMember.AverageRank).ToString())
        myCurrentToolTipHeader = myCurrentToolTipHeader & myCurrentTooltipText

        myCurrentToolTipHeader = myCurrentToolTipHeader & "</table>"

        If Not String.IsNullOrEmpty(myCurrentToolTipHeader) Then
            ' The tooltip is placed at the current cursor position converted to this control's
            ' client coordinates, rather than at e.X and e.Y.
            myLocation = Me.PointToClient(Control.MousePosition)
            Me.SuperToolTip.Show(myCurrentToolTipHeader, Me, myLocation)
        End If
    End Sub

End Class
End Namespace
