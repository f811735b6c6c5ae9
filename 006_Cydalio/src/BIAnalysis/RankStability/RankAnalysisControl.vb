' Draws a four-quadrant scatter chart in which each member becomes a dot, placed horizontally by
' its relative rank and vertically by its stability rank, over a gradient or solid background with
' corner captions and divider lines. Callers hand in the members through PrepareQuadrantGraph. The
' inner container's Paint event computes each position, draws the dot and stores its rectangle on
' the member. Mouse moves then hit-test those rectangles to show a tooltip with that member's
' ranks. The tooltip component, the tooltip switch and the license all come from the hosting form,
' and ColorSchema drives the background and header colors.
Option Compare Binary
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Drawing
Imports System.Windows.Forms
Imports Cydalio.Common
Imports C1.Win.C1SuperTooltip
Imports System.Drawing.Drawing2D
Namespace BIAnalysis.RankStability
Public Class RankAnalysisControl
    Inherits RankAnalysisScrollableControl
    Implements IColorSchema, ISuperToolTip, ILicense

    ''' <summary>
    ''' The form is looked up through FindForm on every read, and its type must expose an interface
    ''' whose simple name matches ISuperToolTip. Otherwise Nothing is returned, and the mouse-move
    ''' handler then shows no tooltip at all.
    ''' </summary>
    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            Dim FrmParent As Form
            Dim SuperToolTipInterface As Type
            FrmParent = CType(Me.FindForm, Form)
            If FrmParent IsNot Nothing Then
                SuperToolTipInterface = FrmParent.GetType.GetInterface(GetType(ISuperToolTip).Name)
                If SuperToolTipInterface IsNot Nothing AndAlso SuperToolTipInterface.IsInterface Then
                    Return CType(CType(FrmParent, ISuperToolTip).C1SuperTooltip, C1.Win.C1SuperTooltip.C1SuperTooltip)
                End If
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Reads the hosting form's switch with the same interface lookup and gives False when there is
    ''' no such form. The getter always asks the form, so assigning a value does not change what it
    ''' returns.
    ''' </summary>
    Public Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips
        Get
            Dim FrmParent As Form
            Dim SuperToolTipInterface As Type
            FrmParent = CType(Me.FindForm, Form)
            If FrmParent IsNot Nothing Then
                SuperToolTipInterface = FrmParent.GetType.GetInterface(GetType(ISuperToolTip).Name)
                If SuperToolTipInterface IsNot Nothing AndAlso SuperToolTipInterface.IsInterface Then
                    Return CType(FrmParent, ISuperToolTip).ShowToolTips
                End If
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    ''' <summary>
    ''' Uses the same lookup against ILicense and falls back to None when the control is not on a
    ''' form that implements it.
    ''' </summary>
    Public ReadOnly Property License() As Constants.LicenseEnum Implements ILicense.License
        Get
            Dim FrmParent As Form
            Dim SuperToolTipInterface As Type
            FrmParent = CType(Me.FindForm, Form)
            If FrmParent IsNot Nothing Then
                SuperToolTipInterface = FrmParent.GetType.GetInterface(GetType(ILicense).Name)
                If SuperToolTipInterface IsNot Nothing AndAlso SuperToolTipInterface.IsInterface Then
                    Return CType(FrmParent, ILicense).License
                End If
            End If
            Return Constants.LicenseEnum.None 'Default is none
        End Get
    End Property
    ''' <summary>
    ''' This setter, BackColor2 and GradientMode repaint only when the value actually changes.
    ''' Invalidate(True) also repaints child controls, including the container whose Paint handler
    ''' draws the chart.
    ''' </summary>
    Public Property BackColor1() As Color
        Get
            Return mvarBackColour1
        End Get
        Set(ByVal Value As Color)
            If Not mvarBackColour1.Equals(Value) Then
                mvarBackColour1 = Value
                Me.Recalculate()
                Me.Invalidate(True)
            End If
        End Set

    End Property

    Public Property BackColor2() As Color
        Get
            Return mvarBackColour2
        End Get
        Set(ByVal Value As Color)
            If Not mvarBackColour2.Equals(Value) Then
                mvarBackColour2 = Value
                Me.Recalculate()
                Me.Invalidate(True)
            End If

        End Set

    End Property
    ''' <summary>
    ''' In OnMePaint, None selects a solid fill with BackColor1, and any other mode blends
    ''' BackColor1 into BackColor2 in that direction.
    ''' </summary>
    Public Property GradientMode() As LinearGradientMode
        Get
            Return mvarGradientMode
        End Get
        Set(ByVal Value As LinearGradientMode)
            If mvarGradientMode <> Value Then
                mvarGradientMode = Value
                Me.Recalculate()
                Me.Invalidate(True)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The collection is created on first read, so the paint and mouse handlers never get Nothing
    ''' from it. PrepareQuadrantGraph replaces it with the caller's collection.
    ''' </summary>
    Public ReadOnly Property MSMembers() As RSMembers
        Get
            If mvarMSMembers Is Nothing Then
                mvarMSMembers = New RSMembers
            End If
            Return mvarMSMembers
        End Get
    End Property

    ''' <summary>
    ''' Both background colour fields are overwritten by DefineBackColor and by every change of
    ''' ColorSchema, so values set earlier through BackColor1 or BackColor2 do not survive a scheme
    ''' change.
    ''' </summary>
    Private mvarBackColour1 As Color
    Private mvarBackColour2 As Color
    Private mvarGradientMode As LinearGradientMode
    Private mvarMSMembers As RSMembers
    Private mvarHeaderColor1 As Color
    Private mvarHeaderColor2 As Color
    Private mvarHeaderBorderColor As Color
    ''' <summary>
    ''' The colour depends only on ColorSchema: the 2007 and 2010 variants of a scheme give the same
    ''' value, and any other value falls back to blue. HeaderColor1 and HeaderColor2 return the same
    ''' colour for every scheme, so the caption gradients render as a flat fill.
    ''' </summary>
    Public ReadOnly Property HeaderColor1() As Color
        Get
            Select Case Me.ColorSchema
                Case Constants.ColorSchemaEnum.Blue2007
                    Return Constants.SkinColorConstants.BackColor_Blue_Active
                Case Constants.ColorSchemaEnum.Silver2007
                    Return Constants.SkinColorConstants.BackColor_Silver_Active
                Case Constants.ColorSchemaEnum.Black2007
                    Return Constants.SkinColorConstants.BackColor_Black_Active
                Case Constants.ColorSchemaEnum.Blue2010
                    Return Constants.SkinColorConstants.BackColor_Blue_Active
                Case Constants.ColorSchemaEnum.Silver2010
                    Return Constants.SkinColorConstants.BackColor_Silver_Active
                Case Constants.ColorSchemaEnum.Black2010
                    Return Constants.SkinColorConstants.BackColor_Black_Active
                Case Else
                    Return Constants.SkinColorConstants.BackColor_Blue_Active
            End Select
        End Get

    End Property
    Public ReadOnly Property HeaderColor2() As Color
        Get
            Select Case Me.ColorSchema
                Case Constants.ColorSchemaEnum.Blue2007
                    Return Constants.SkinColorConstants.BackColor_Blue_Active
                Case Constants.ColorSchemaEnum.Silver2007
                    Return Constants.SkinColorConstants.BackColor_Silver_Active
                Case Constants.ColorSchemaEnum.Black2007
                    Return Constants.SkinColorConstants.BackColor_Black_Active
                Case Constants.ColorSchemaEnum.Blue2010
                    Return Constants.SkinColorConstants.BackColor_Blue_Active
                Case Constants.ColorSchemaEnum.Silver2010
                    Return Constants.SkinColorConstants.BackColor_Silver_Active
                Case Constants.ColorSchemaEnum.Black2010
                    Return Constants.SkinColorConstants.BackColor_Black_Active
                Case Else
                    Return Constants.SkinColorConstants.BackColor_Blue_Active
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Colour of the two divider lines drawn in DrawCaptions, picked with the same scheme mapping
    ''' as the header colours.
    ''' </summary>
    Public ReadOnly Property HeaderBorderColor() As Color
        Get
            Select Case Me.ColorSchema
                Case Constants.ColorSchemaEnum.Blue2007
                    Return Constants.SkinColorConstants.Border_Blue_Active
                Case Constants.ColorSchemaEnum.Silver2007
                    Return Constants.SkinColorConstants.Border_Silver_Active
                Case Constants.ColorSchemaEnum.Black2007
                    Return Constants.SkinColorConstants.Border_Black_Active
                Case Constants.ColorSchemaEnum.Blue2010
                    Return Constants.SkinColorConstants.Border_Blue_Active
                Case Constants.ColorSchemaEnum.Silver2010
                    Return Constants.SkinColorConstants.Border_Silver_Active
                Case Constants.ColorSchemaEnum.Black2010
                    Return Constants.SkinColorConstants.Border_Black_Active
                Case Else
                    Return Constants.SkinColorConstants.Border_Blue_Active
            End Select
        End Get
    End Property
    ''' <summary>
    ''' The argument sets only this control's own BackColor. The container and both gradient colours
    ''' always get the fixed Blue2010 back colour, whatever is passed.
    ''' </summary>
    Protected Overridable Sub DefineBackColor(ByVal MyBackColor As Color)
        Me.BackColor = MyBackColor
        Me.RankAnalysisContainerControl.BackColor = Constants.SkinColorConstants.BackColor_Blue2010
        mvarBackColour1 = Constants.SkinColorConstants.BackColor_Blue2010
        mvarBackColour2 = Constants.SkinColorConstants.BackColor_Blue2010
    End Sub

    Private Sub Recalculate()

    End Sub
    ''' <summary>
    ''' Keeps a reference to the caller's collection and repaints. Dot positions and each member's
    ''' Bounds are computed in the next paint, not here.
    ''' </summary>
    Public Sub PrepareQuadrantGraph(ByRef MyMSMembers As RSMembers)
        mvarMSMembers = MyMSMembers
        Me.Recalculate()
        Me.Invalidate(True)
    End Sub
    ''' <summary>
    ''' Positions depend on the container's size, so a resize repaints everything, and the stored
    ''' Bounds move with the dots.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        Me.Recalculate()
        Me.Invalidate(True)
    End Sub

    ''' <summary>
    ''' Handles the container's Paint event, so every coordinate here, including the Bounds saved on
    ''' members, is in container client coordinates, and the mouse-move handler relies on that.
    ''' </summary>
    Private Sub OnMePaint(ByVal MySender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles RankAnalysisContainerControl.Paint
        If Me.GradientMode <> LinearGradientMode.None Then
            Dim BackBound As New Rectangle(0, 0, Me.RankAnalysisContainerControl.Width, Me.RankAnalysisContainerControl.Height)
            Using BackBrush As Brush = New LinearGradientBrush(BackBound, Me.BackColor1, Me.BackColor2, CType(Me.GradientMode, Drawing2D.LinearGradientMode))
                e.Graphics.FillRectangle(BackBrush, New Rectangle(0, 0, Me.RankAnalysisContainerControl.Width, Me.RankAnalysisContainerControl.Height))
            End Using
        Else
            Using BackBrush As Brush = New SolidBrush(Me.BackColor1)
                e.Graphics.FillRectangle(BackBrush, New Rectangle(0, 0, Me.RankAnalysisContainerControl.Width, Me.RankAnalysisContainerControl.Height))
            End Using
        End If
        ' Captions and dividers are drawn before the dots, so the dots are painted on top of them.
        Me.DrawCaptions(e)

        ' An exception while plotting stops the remaining dots from being drawn and is discarded,
        ' so the paint itself still completes.
        Try
            ' With no members, only the background, captions and dividers are shown.
            If Me.MSMembers.Count = 0 Then
                Exit Sub
            End If
            Dim i As Integer
            Dim MinStability As Double = Double.MaxValue
            Dim MaxStability As Double = Double.MinValue
            Dim MemberCount As Integer = Me.MSMembers.Count
            Dim AvgConstant As Double = 1
            Dim RankCount As Double = MemberCount
            ' Centres the ranks around zero. With 5 members AvgRank is 2, so RelativeRank 1 gives
            ' 5-1-2 = 2, RelativeRank 3 gives 0 and RelativeRank 5 gives -2. Smaller RelativeRank
            ' numbers are therefore plotted further right.
            Dim AvgRank As Double = (RankCount - AvgConstant) / 2
            Dim RelativeRank() As Double
            ReDim RelativeRank(0 To MemberCount - 1)
            For i = 0 To MemberCount - 1
                RelativeRank(i) = RankCount - Me.MSMembers(i).RelativeRank - AvgRank
            Next
            ' The minimum and maximum over all members give the vertical midpoint. The divisor
            ' used later is MaxStability, not the range.
            For i = 0 To MemberCount - 1
                MinStability = System.Math.Min(MinStability, Me.MSMembers(i).StabilityRank)
                MaxStability = System.Math.Max(MaxStability, Me.MSMembers(i).StabilityRank)
            Next
            ' This is the midpoint of StabilityRank. With values 2 to 10 it
            ' is 6, so 10 becomes 4 and 2 becomes -4 before scaling by MaxStability.
            Dim AvgStabilityRank As Double = (MaxStability + MinStability) / 2
            Dim MinStabilityRank() As Double
            ReDim MinStabilityRank(0 To MemberCount - 1)
            For i = 0 To MemberCount - 1
                MinStabilityRank(i) = Me.MSMembers(i).StabilityRank - AvgStabilityRank
            Next

            ' The plot box runs from (21,21) to (Width-2, Height-44), and MyTempX/MyTempY is its
            ' centre. Offsets are scaled to its half-width and half-height. With Width 420, MaxX
            ' is 418, the centre is 219.5 and the half-width is 198.5.
            Dim MyMinX As Double = 21
            Dim MyMinY As Double = 21
            Dim MyMaxX As Double = Me.RankAnalysisContainerControl.Width - 2
            Dim MyMaxY As Double = Me.RankAnalysisContainerControl.Height - 44
            Dim MyTempX As Double = (MyMinX + MyMaxX) / 2
            Dim MyTempY As Double = (MyMinY + MyMaxY) / 2

            For i = 0 To MemberCount - 1
                Dim RankValue As Double = RelativeRank(i)
                Dim StabilityValue As Double = MinStabilityRank(i)
                Dim MyX As Double
                Dim MyY As Double
                If RankCount = 0 Then
                    MyX = MyTempX
                Else
                    ' Continuing the example with 5 members, RankValue 2 gives 219.5 + 2/5 × 198.5
                    ' = 298.9, which is 40 percent of the half-width right of centre.
                    MyX = MyTempX + RankValue / RankCount * (MyTempX - MyMinX)
                End If
                ' Avoids dividing by zero when the largest stability rank is 0 by putting every
                ' dot on the centre row.
                If MaxStability = 0 Then
                    MyY = MyTempY
                Else
                    ' Screen Y grows downward, so larger StabilityRank values land lower. In the
                    ' example above, 4 / 10 = 0.4 of the half-height below the centre.
                    MyY = MyTempY + StabilityValue / MaxStability * (MyTempY - MyMinY)
                End If
                ' The computed point is the dot's top-left corner, not its centre, and CInt rounds
                ' it, so 298.9 becomes 299. The same 5×5 rectangle is saved on the member as its
                ' tooltip hit area.
                Dim MemberBound As New Rectangle(CInt(MyX), CInt(MyY), 5, 5)
                e.Graphics.FillEllipse(Brushes.Black, MemberBound)
                Me.MSMembers(i).Bounds = MemberBound
            Next

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Each of the four captions is half the width minus 5 pixels (at least 1) and 20 pixels high,
    ''' along the top and bottom edges. The dividers split the area at half width and half height.
    ''' With width 400, captions are 195 wide, the right ones start at x 201 and the vertical
    ''' divider sits at x 198. CInt rounds halves to even, so width 401 halves to 200 and width 403
    ''' to 202.
    ''' </summary>
    Private Sub DrawCaptions(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim Bound As Rectangle
        Dim CaptionBound As Rectangle
        Dim MyX1 As Integer
        Dim MyX2 As Integer
        Dim MyY1 As Integer
        Dim MyY2 As Integer
        Bound = New Rectangle(0, 0, Me.RankAnalysisContainerControl.Width, Me.RankAnalysisContainerControl.Height)

        'Top Left
        CaptionBound = New Rectangle(Bound.X + 1, Bound.Y + 1, System.Math.Max(1, CInt(Bound.Width / 2) - 5), 20)
        Using MyGridBrush As Brush = New LinearGradientBrush(CaptionBound, Me.HeaderColor1, Me.HeaderColor2, Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(MyGridBrush, CaptionBound)
        End Using
        Me.DrawText(e.Graphics, "Low Rank/High Stability", CaptionBound)

        'Top Right
        CaptionBound = New Rectangle(Bound.X + CInt(Bound.Width / 2) + 1, Bound.Y + 1, System.Math.Max(1, CInt(Bound.Width / 2) - 5), 20)
        Using MyGridBrush As Brush = New LinearGradientBrush(CaptionBound, Me.HeaderColor1, Me.HeaderColor2, Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(MyGridBrush, CaptionBound)
        End Using
        Me.DrawText(e.Graphics, "High Rank/High Stability", CaptionBound)

        'Bottom Left
        CaptionBound = New Rectangle(Bound.X + 1, Bound.Bottom - 20 - 1, System.Math.Max(1, CInt(Bound.Width / 2) - 5), 20)
        Using MyGridBrush As Brush = New LinearGradientBrush(CaptionBound, Me.HeaderColor1, Me.HeaderColor2, Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(MyGridBrush, CaptionBound)
        End Using
        Me.DrawText(e.Graphics, "Low Rank/Low Stability", CaptionBound)

        'Bottom Right
        CaptionBound = New Rectangle(Bound.X + CInt(Bound.Width / 2) + 1, Bound.Bottom - 20 - 1, System.Math.Max(1, CInt(Bound.Width / 2) - 5), 20)
        Using MyGridBrush As Brush = New LinearGradientBrush(CaptionBound, Me.HeaderColor1, Me.HeaderColor2, Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(MyGridBrush, CaptionBound)
        End Using
        Me.DrawText(e.Graphics, "High Rank/Low Stability", CaptionBound)

        'Vertical divider
        MyX1 = Bound.X + CInt(Bound.Width / 2) - 2
        MyY1 = Bound.Y + 1
        MyX2 = Bound.X + CInt(Bound.Width / 2) - 2
        MyY2 = Bound.Height - 2
        Using MyGridPen As Pen = New Pen(Me.HeaderBorderColor, 2)
            e.Graphics.DrawLine(MyGridPen, MyX1, MyY1, MyX2, MyY2)
        End Using

        'Horizontal divider
        MyX1 = Bound.X + 1
        MyY1 = Bound.Y + CInt(Bound.Height / 2)
        MyX2 = Bound.Width - 2
        MyY2 = Bound.Y + CInt(Bound.Height / 2)
        Using MyGridPen As Pen = New Pen(Me.HeaderBorderColor, 2)
            e.Graphics.DrawLine(MyGridPen, MyX1, MyY1, MyX2, MyY2)
        End Using
    End Sub
    ''' <summary>
    ''' Creates and disposes its own font, brush and format on every call. The text is centred
    ''' vertically by subtracting half the font height from the middle of the bound. For a bound at
    ''' Y 0 with height 20 and font height 13, that is 0 + 10 - CInt(6.5) = 10 - 6 = 4. NoWrap keeps
    ''' the text on one line, EllipsisCharacter trims overflow, and HotkeyPrefix.Show turns an
    ''' ampersand into an underline on the next character.
    ''' </summary>
    Protected Sub DrawText(ByVal g As Graphics, ByVal MyText As String, ByVal MyBound As Rectangle)
        Dim MyFont As New Font(Me.Font, FontStyle.Regular)
        Dim MyCaptionBrush As SolidBrush
        Dim mycolor As Color = Color.Black
        Dim MyFormat As StringFormat
        Dim MyRectF As RectangleF
        Dim MyY As Integer
        MyCaptionBrush = New SolidBrush(mycolor)

        MyFormat = New StringFormat()
        MyFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
        MyFormat.Trimming = StringTrimming.EllipsisCharacter
        MyFormat.Alignment = StringAlignment.Near
        MyFormat.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
        MyY = MyBound.Y + CInt(MyBound.Height / 2) - CInt(Me.Font.Height / 2)

        MyRectF = New RectangleF(MyBound.X, MyY, MyBound.Width, MyBound.Height)
        g.DrawString(MyText, MyFont, MyCaptionBrush, MyRectF, MyFormat)
        MyCaptionBrush.Dispose()
        MyFormat.Dispose()
        MyFont.Dispose()
    End Sub
    ''' <summary>
    ''' Overridable no-op hooks for the container's mouse-down and mouse-up events, which derived
    ''' controls can fill in.
    ''' </summary>
    Protected Overridable Sub OnMeMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles RankAnalysisContainerControl.MouseDown
    End Sub
    Protected Overridable Sub OnMeMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles RankAnalysisContainerControl.MouseUp
    End Sub
    ''' <summary>
    ''' Runs on every pointer move over the container. Members are checked in collection order, and
    ''' the first whose stored Bounds contains the pointer wins, so where dots overlap the earlier
    ''' member is shown. Bounds are set only in OnMePaint, so the hit areas reflect the last paint.
    ''' </summary>
    Protected Overridable Sub OnMeMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles RankAnalysisContainerControl.MouseMove
        Dim myfound As Boolean
        Dim MyMember As IRSMember
        Dim MyListItemXML As String
        Dim myxml As String
        If Me.C1SuperTooltip Is Nothing OrElse Not Me.ShowToolTips Then
            Exit Sub
        End If
        If Me.MSMembers.Count > 0 Then
            Dim MyRelativePoint As Point
            Dim e_Bound As RectangleF
            myfound = False
            MyMember = Nothing
            For Each MyMember In Me.MSMembers
                e_Bound = MyMember.Bounds
                MyRelativePoint = New Point(e.X, e.Y)
                If e_Bound.Contains(MyRelativePoint) Then
                    myfound = True
                    Exit For
                End If
            Next
            If Not myfound Then
                Me.C1SuperTooltip.Hide(Me)
                Exit Sub
            End If
        Else
            Me.C1SuperTooltip.Hide(Me)
            Exit Sub
        End If
        ' After a match, Exit For leaves MyMember on the matched item. This check covers a
        ' collection entry that is itself Nothing.
        If MyMember Is Nothing Then
            Me.C1SuperTooltip.Hide(Me)
            Exit Sub
        End If
        ' Builds the tooltip markup as a header row with an image resource and the member caption,
        ' then a horizontal rule, then a two-row table. The @Title placeholder is replaced before
        ' the rows are appended. Each row template is reset before its own placeholders are
        ' replaced.
        myxml = ""
        myxml += "<table><tr><td><parm><img src='res://Member'></parm></td>"
        myxml += "<td><parm></parm></td>"
        myxml += "<td><b><parm>@Title</parm></b></td></tr></table>"
        myxml = Replace(myxml, "@Title", MyMember.Caption)
        myxml += "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
        MyListItemXML = String.Empty
        MyListItemXML = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
        myxml += "<table>"
        MyListItemXML = Replace(MyListItemXML, "@PropertyName", "Ralative Rank")
        MyListItemXML = Replace(MyListItemXML, "@PropertyValue", MyMember.RelativeRank.ToString)
        myxml += MyListItemXML
        MyListItemXML = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
        MyListItemXML = Replace(MyListItemXML, "@PropertyName", "Average Rank")
        ' If AverageRank has a fraction, CInt rounds halves to even, so 2.5 shows as 2 and 3.5
        ' shows as 4.
        MyListItemXML = Replace(MyListItemXML, "@PropertyValue", CInt(MyMember.AverageRank).ToString)
        myxml += MyListItemXML
        myxml += "</table>"

        If String.IsNullOrEmpty(myxml) Then
            Exit Sub
        End If
        ' The current cursor position is converted to this control's client coordinates, and the
        ' tooltip is shown relative to this control rather than the container.
        Dim MyPoint As Point = Me.PointToClient(MousePosition)
        Me.C1SuperTooltip.Show(myxml, Me, MyPoint)
    End Sub
    ''' <summary>
    ''' Assigning the field directly skips the background updates that the ColorSchema setter
    ''' performs.
    ''' </summary>
    Protected mvarColorSchema As Constants.ColorSchemaEnum
    ''' <summary>
    ''' The header and border colours are not stored; they are read from this value each time the
    ''' chart is painted.
    ''' </summary>
    Public Property ColorSchema() As Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Return mvarColorSchema
        End Get
        Set(ByVal MyValue As Constants.ColorSchemaEnum)
            ' On a change, the scheme's back colour is chosen, and values not listed keep the
            ' current BackColor. That colour is then copied to the container and to both gradient
            ' colours, replacing any BackColor1 or BackColor2 set earlier, before the repaint.
            If Not mvarColorSchema.Equals(MyValue) Then
                mvarColorSchema = MyValue
                Select Case Me.ColorSchema
                    Case Constants.ColorSchemaEnum.Blue2007
                        Me.BackColor = Constants.SkinColorConstants.BackColor_Blue2007
                    Case Constants.ColorSchemaEnum.Silver2007
                        Me.BackColor = Constants.SkinColorConstants.BackColor_Silver2007
                    Case Constants.ColorSchemaEnum.Black2007
                        Me.BackColor = Constants.SkinColorConstants.BackColor_Black2007
                    Case Constants.ColorSchemaEnum.Blue2010
                        Me.BackColor = Constants.SkinColorConstants.BackColor_Blue2010
                    Case Constants.ColorSchemaEnum.Silver2010
                        Me.BackColor = Constants.SkinColorConstants.BackColor_Silver2010
                    Case Constants.ColorSchemaEnum.Black2010
                        Me.BackColor = Constants.SkinColorConstants.BackColor_Black2010
                End Select
                Me.RankAnalysisContainerControl.BackColor = Me.BackColor
                mvarBackColour1 = Me.BackColor
                mvarBackColour2 = Me.BackColor
                Me.Invalidate(True)
            End If
        End Set
    End Property

End Class
End Namespace
