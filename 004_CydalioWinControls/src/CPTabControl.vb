' Paints a tab control in one of two styles: a box style with a strip of tabs, and a navigator
' style drawn as head, shaft, thumb and tail. PaintForBox fills the panel background, then the tab
' strip, then the border, then walks the tab pages. For each page it draws either a boxed selected
' tab or a plain unselected one, then hands a shrunken rectangle to the picture and text drawers.
' PaintForNavigator picks background and border colors from the color schema before drawing the
' four navigator parts in order. The layout rectangles read here, the panel rectangles and each
' page's TabRect, must already hold current values when painting starts, because these methods
' only read them.
Option Strict On
Option Explicit On 

Imports Cydalio.Common
Imports Cydalio.Common.Constants


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CPTabControl
    Inherits CPTabBase

    ''' <summary>
    ''' Created by InitializeComponent and released in Dispose.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Long)

    Protected Const START_OFFSET As Integer = 3
    Protected Const END_OFFSET As Integer = 3

    Protected mvarTabsAreaStartInset As Integer
    Protected mvarTabsAreaEndInset As Integer
    Protected mvarTabLook As TabLookEnum
    Protected mvarTextAlignment As StringAlignment
    ''' <summary>
    ''' Shared, so a single array is seen by every instance of the control.
    ''' </summary>
    Protected Shared mvarPosition() As Integer
    Protected Shared ReadOnly mvarNullPosition As Rectangle

    Protected MeterY As Integer
    Protected MouseDownNow As Boolean
    Protected ThumbMoving As Boolean
    Protected CurrentMouseMove As Integer
    Protected mvarPageHeight As Integer
    Protected mvarHidetabs As Boolean
    Protected mvarPositionTop As Boolean
    Protected mvarPageChanged As Boolean
    Protected mvarShrinkPagesToFit As Boolean
    Protected mvarBoldSelected As Boolean
    Protected mvarDrawSeperator As Boolean

    ''' <summary>
    ''' mvarPanelAreaRect is the region that both paint styles fill with the background, and
    ''' mvarPanelTabsRect is the strip that the box style fills with the tab area color.
    ''' </summary>
    Protected mvarPanelRect As Rectangle
    Protected mvarPanelAreaRect As Rectangle
    Protected mvarPanelTabsRect As Rectangle
    Protected mvarPanelHeadRect As Rectangle
    Protected mvarPanelThumbRect As Rectangle
    Protected mvarPanelPageVisibleRect As Rectangle

    Protected mvarBackLight As Color
    Protected mvarBackLightLight As Color
    Protected mvarBackDark As Color
    Protected mvarBackDarkDark As Color
    Protected mvarTabBoxLineColor As Color
    Protected mvarTabBoxInnerColor As Color

    Protected mvarHeadRect As DrawHelperRect
    Protected mvarThumbRect As DrawHelperRect
    Protected mvarShaftAboveRect As DrawHelperRect
    Protected mvarShaftBelowRect As DrawHelperRect
    Protected mvarTailRect As DrawHelperRect

    ''' <summary>
    ''' Owned by this control: Dispose releases it and clears the reference.
    ''' </summary>
    Protected mvarSuperHeader As CPHeader

    Protected mvarResizing As Boolean
    Protected mvarPointStart As Point
    Protected mvarPointCurrent As Point
    Protected mvarPointTemp As Point
    Protected mvarPointEnd As Point

    Protected Overridable Sub PaintForBox(ByVal e As PaintEventArgs)
        Dim BackBrush As SolidBrush
        Dim TabBackBrush As SolidBrush
        Dim BackPen As Pen

        BackBrush = New SolidBrush(BackColor)

        If (BackBrush IsNot Nothing) Then
            e.Graphics.FillRectangle(BackBrush, mvarPanelAreaRect)

            ' The tab strip background is painted only while tabs are visible; otherwise the whole
            ' area keeps the plain back color.
            If Not (mvarHidetabs) Then
                TabBackBrush = New SolidBrush(mvarTabAreaColor)
                If (TabBackBrush IsNot Nothing) Then
                    e.Graphics.FillRectangle(TabBackBrush, mvarPanelTabsRect)
                    TabBackBrush.Dispose()
                End If
            End If

            BackBrush.Dispose()
        End If

        'draw the border
        If (mvarDrawBorder = True) Then
            BackPen = New Pen(mvarDrawBorderColor)
            If (BackPen IsNot Nothing) Then
                ' The size is one pixel less than the control because a pen rectangle covers
                ' width+1 by height+1 pixels, so this places the border on the last visible row
                ' and column.
                e.Graphics.DrawRectangle(BackPen, 0, 0, Me.Width - 1, Me.Height - 1)
                BackPen.Dispose()
            End If
        End If

        If Not (mvarHidetabs) Then

            ' This returns after the background and border are drawn, so a control with no pages
            ' still shows them.
            If (mvarTabPages Is Nothing) OrElse (mvarTabPages.Count <= 0) Then Exit Sub

            Dim P3 As Pen
            P3 = New Pen(mvarBackLightLight)
            Dim PDL As Pen
            PDL = New Pen(MyBase.BackColor)
            Dim P As Pen = New Pen(mvarBackDark)
            Dim PPL As Pen = New Pen(mvarBackDarkDark)

            Dim OutlookTabItem As CPTabPage
            Dim BackRectF As Rectangle
            Dim PageLeft As Integer
            Dim PageTop As Integer
            Dim PageWidth As Integer
            Dim PageHeight As Integer
            Dim BackLeft As Integer
            Dim PageRight As Integer
            Dim BackBrush2 As SolidBrush
            Dim TabPen As Pen

            For Each OutlookTabItem In mvarTabPages
                BackRectF = OutlookTabItem.TabRect

                ' Top and bottom placement trim the tab differently. For a TabRect of X=10, Y=0,
                ' W=80, H=24, the top position gives PageTop=1 and PageHeight=23, while the bottom
                ' position gives PageTop=0 and PageHeight=22.
                If (mvarPositionTop = True) Then
                    PageLeft = BackRectF.X
                    PageTop = BackRectF.Y + 1
                    PageWidth = BackRectF.Width
                    PageHeight = BackRectF.Height - 1
                Else
                    PageLeft = BackRectF.X
                    PageTop = BackRectF.Y
                    PageWidth = BackRectF.Width
                    PageHeight = BackRectF.Height - 2
                End If

                ' The selected tab is filled with the inner color, then outlined by four separate
                ' lines that stop short of the corners to give a rounded look. With PageLeft=10,
                ' PageTop=1, W=80, H=23, the top edge runs from x=11 to 89 at y=2, the left edge
                ' is x=10 for y=3..22, the bottom edge is y=23 and the right edge is x=90.
                If (OutlookTabItem.Selected = True) Then
                    'draw the box around the selected tab
                    e.Graphics.FillRectangle(New SolidBrush(mvarTabBoxInnerColor), New Rectangle(PageLeft, PageTop, PageWidth, PageHeight))
                    e.Graphics.DrawLine(New Pen(mvarTabBoxLineColor), PageLeft + 1, 1 + PageTop, PageLeft + PageWidth - 1, 1 + PageTop)
                    e.Graphics.DrawLine(New Pen(mvarTabBoxLineColor), PageLeft, PageTop + 2, PageLeft, PageHeight + PageTop - 2)
                    e.Graphics.DrawLine(New Pen(mvarTabBoxLineColor), PageLeft + 1, PageTop + PageHeight - 1, PageLeft + PageWidth - 1, PageTop + PageHeight - 1)
                    e.Graphics.DrawLine(New Pen(mvarTabBoxLineColor), PageLeft + PageWidth, PageTop + 2, PageLeft + PageWidth, PageHeight + PageTop - 2)
                Else
                    ' Unselected tabs are repainted in the tab area color so that any earlier
                    ' selection box is covered.
                    BackBrush2 = New SolidBrush(mvarTabAreaColor)
                    If (BackBrush2 IsNot Nothing) Then
                        e.Graphics.FillRectangle(BackBrush2, New Rectangle(PageLeft, PageTop, PageWidth, PageHeight))
                        BackBrush2.Dispose()
                    End If

                    ' Separators are drawn only on unselected tabs, on their right edge, and stop
                    ' above the bottom by the PagesGapBottom offset plus one pixel.
                    If (mvarDrawSeperator = True) Then
                        TabPen = New Pen(mvarTextInactiveColor)
                        e.Graphics.DrawLine(TabPen, BackRectF.Right, BackRectF.Top + 2, BackRectF.Right, BackRectF.Bottom - GetPositioninInt(PositionIndex.PagesGapBottom) - 1)
                    End If
                End If

                ' The content rectangle moves one pixel right and two below PageTop and loses a
                ' pixel of height. Continuing the example gives X=11, Y=3, W=80, H=22.
                BackRectF.X = PageLeft + 1
                BackRectF.Y = 2 + PageTop
                BackRectF.Width = PageWidth
                BackRectF.Height = PageHeight - 1

                'draw the tab item picture and text
                BackLeft = BackRectF.Left + GetPositioninInt(PositionIndex.BorderLeft)
                ' BackLeft and PageRight narrow the content by the left and right border offsets.
                ' The picture is drawn before the text, so the text lands on top wherever the two
                ' overlap.
                PageRight = BackRectF.Right - GetPositioninInt(PositionIndex.BorderRight)
                DrawTabPicture(BackRectF, OutlookTabItem, e.Graphics, PageRight, BackLeft)
                DrawTabText(BackRectF, OutlookTabItem, e.Graphics, PageRight, BackLeft)
            Next OutlookTabItem

        End If

    End Sub

    ''' <summary>
    ''' The Finally block makes sure the base class is disposed even if releasing the header or the
    ''' components throws.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If (mvarSuperHeader IsNot Nothing) Then
                    mvarSuperHeader.Dispose()
                    ' Clearing the reference means a second Dispose call skips the header.
                    mvarSuperHeader = Nothing
                End If
                If (components IsNot Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    End Sub

    ''' <summary>
    ''' The first Select keeps BackColor in step with the schema for the Blue, Silver and Olive
    ''' families, where each Glass variant shares its plain color. Any other schema leaves the
    ''' user's BackColor unchanged and fills the area with it.
    ''' </summary>
    Protected Overridable Sub PaintForNavigator(ByVal e As PaintEventArgs)
        Select Case Me.ColorSchema
            Case ColorSchemaEnum.Blue, ColorSchemaEnum.BlueGlass
                BackColor = BluePanelColor()
            Case ColorSchemaEnum.Silver, ColorSchemaEnum.SilverGlass
                BackColor = SilverPanelColor()
            Case ColorSchemaEnum.Olive, ColorSchemaEnum.OliveGlass
                BackColor = OlivePanelColor()
            Case Else
                Using GroupBackground As New SolidBrush(BackColor)
                    e.Graphics.FillRectangle(GroupBackground, mvarPanelAreaRect)
                End Using
        End Select

        ' This fills the panel area with the schema's panel color, falling back to BackColor for
        ' schemas outside the three families.
        Select Case Me.ColorSchema
            Case ColorSchemaEnum.Blue, ColorSchemaEnum.BlueGlass
                Using GroupBackground As New SolidBrush(BluePanelColor())
                    e.Graphics.FillRectangle(GroupBackground, mvarPanelAreaRect)
                End Using
            Case ColorSchemaEnum.Silver, ColorSchemaEnum.SilverGlass
                Using GroupBackground As New SolidBrush(SilverPanelColor())
                    e.Graphics.FillRectangle(GroupBackground, mvarPanelAreaRect)
                End Using
            Case ColorSchemaEnum.Olive, ColorSchemaEnum.OliveGlass
                Using GroupBackground As New SolidBrush(OlivePanelColor())
                    e.Graphics.FillRectangle(GroupBackground, mvarPanelAreaRect)
                End Using
            Case Else
                Using GroupBackground As New SolidBrush(BackColor)
                    e.Graphics.FillRectangle(GroupBackground, mvarPanelAreaRect)
                End Using
        End Select

        ' The border color follows the same schema families, and only schemas outside them use
        ' mvarDrawBorderColor.
        If mvarDrawBorder Then
            Select Case Me.ColorSchema
                Case ColorSchemaEnum.Blue, ColorSchemaEnum.BlueGlass
                    Using P As New Pen(BlueBorderColor())
                        e.Graphics.DrawRectangle(P, 0, 0, Me.Width - 1, Me.Height - 1)
                    End Using
                Case ColorSchemaEnum.Silver, ColorSchemaEnum.SilverGlass
                    Using P As New Pen(SilverBorderColor())
                        e.Graphics.DrawRectangle(P, 0, 0, Me.Width - 1, Me.Height - 1)
                    End Using
                Case ColorSchemaEnum.Olive, ColorSchemaEnum.OliveGlass
                    Using P As New Pen(OliveBorderColor())
                        e.Graphics.DrawRectangle(P, 0, 0, Me.Width - 1, Me.Height - 1)
                    End Using
                Case Else
                    Using P As New Pen(mvarDrawBorderColor)
                        e.Graphics.DrawRectangle(P, 0, 0, Me.Width - 1, Me.Height - 1)
                    End Using
            End Select
        End If

        ' The parts are painted in this order, so each later part covers the earlier ones where
        ' they overlap; for example, the thumb is drawn over the shaft.
        DrawNavigatorHead(e, e.Graphics, 0)
        DrawNavigatorShaft(e, e.Graphics, 0)
        DrawNavigatorThumb(e, e.Graphics, 0)
        DrawNavigatorTail(e, e.Graphics, 0)
    End Sub

End Class
