' Paints a resize bar with a bevel edge for its docked side and a centred grip icon, and gives
' each instance a generated identifier. OnPaint draws one or two edge lines chosen by Dock, then
' calls PaintGripRectangle. That method reads the base class Direction, loads a fresh icon from an
' embedded resource through HorizontalIcon or VerticalIcon, centres it, draws it and disposes it.
' Because each icon getter builds a new Icon on every call, the caller owns the result and must
' dispose it. Sizing and resize behaviour come from the ResizeBar base, which receives both
' constructor arguments unchanged.
Imports System.ComponentModel
Imports C1.Win.C1SuperTooltip

<System.ComponentModel.ToolboxItem(False)> _
Public Class SmartPanelSplitter
    Inherits ResizeBar

#Region "Private Variables"
    Dim mvarHorizontalIcon As Icon
    Dim mvarVerticalIcon As Icon
    ''' <summary>
    ''' Computed once per instance when it is created: braces are stripped and an underscore is
    ''' added, giving a 37-character string such as "_" followed by the 36-character uppercase GUID.
    ''' </summary>
    Dim mvarUniqueId As String = GetGUID(False, True)
#End Region

    Public Sub New(ByVal MySize As Integer, ByVal MyResizeSource As IResizeSource)
        MyBase.New(MySize, MyResizeSource)
    End Sub

#Region "Public Properties"
    ''' <summary>
    ''' Gets a unique identifier for a control.
    ''' </summary>
    Public ReadOnly Property UniqueId() As String
        Get
            Return mvarUniqueId
        End Get
    End Property

    Public ReadOnly Property HorizontalIcon() As Icon
        Get
            ' A new Icon is created on every read, so repeated reads during painting cost a
            ' resource load each time.
            Dim ra As System.Reflection.Assembly
            Dim cio As System.IO.Stream
            Dim ico As Icon = Nothing

            Try
                ra = System.Reflection.Assembly.GetExecutingAssembly
                ' The Using block closes the stream after the Icon is built. If the stream is
                ' missing or cannot be read as an icon, the exception is caught and the getter
                ' returns Nothing.
                cio = ra.GetManifestResourceStream("Grip2003_H.ico")
                Using cio
                    ico = New Icon(cio)
                End Using
            Catch ex As Exception
            End Try

            Return ico
        End Get
    End Property

    Public ReadOnly Property VerticalIcon() As Icon
        Get
            Dim ra As System.Reflection.Assembly
            Dim cio As System.IO.Stream
            Dim ico As Icon = Nothing

            Try
                ra = System.Reflection.Assembly.GetExecutingAssembly
                ' Works like HorizontalIcon but loads the vertical grip resource, and also returns
                ' Nothing on any failure.
                cio = ra.GetManifestResourceStream("Grip2003_V.ico")
                Using cio
                    ico = New Icon(cio)
                End Using
            Catch ex As Exception
            End Try

            Return ico
        End Get
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Creates a GUID for the current control.
    ''' </summary>
    ''' <param name="KeepParenthesis">Indicates whether to keep the parenthesis.</param>
    ''' <param name="AddUnderscorePrefix">Indicates whether to add an underscore as prefix.</param>
    Private Function GetGUID(Optional ByVal KeepParenthesis As Boolean = False, _
                             Optional ByVal AddUnderscorePrefix As Boolean = False) As String
        Dim ur As Guid
        Dim res As String

        ur = Guid.NewGuid
        ' The "B" format gives a 38-character string in braces, such as "{…}", which is then
        ' uppercased.
        res = ur.ToString("B").ToUpper

        If KeepParenthesis = False Then
            ' The first Mid drops the opening brace, leaving 37 characters. The second keeps all
            ' but the last character, removing the closing brace and leaving 36.
            res = Mid(res, 2)
            res = Mid(res, 1, Len(res) - 1)
        End If

        If AddUnderscorePrefix = True Then
            res = "_" & res
        End If

        Return res
    End Function
#End Region

#Region "Protected Methods"
    ''' <summary>
    ''' Handles the OnPaint event.
    ''' </summary>
    ''' <param name="e">The event argument.</param>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim bcolor As Color
        Dim pN As Pen
        Dim pND As Pen
        Dim pL As Pen

        bcolor = Me.BackColor

        ' Top and Left docks get one light line one pixel in from the edge. Bottom and Right get a
        ' dark line at the second-to-last pixel and a darker one at the last. Any other Dock value
        ' draws no edge line.
        Select Case Me.Dock
            Case DockStyle.Top
                pL = New Pen(ControlPaint.LightLight(bcolor))

                e.Graphics.DrawLine(pL, 0, 1, Me.Width, 1)
                pL.Dispose()

            Case DockStyle.Bottom
                pND = New Pen(ControlPaint.Dark(bcolor))
                pN = New Pen(ControlPaint.DarkDark(bcolor))

                e.Graphics.DrawLine(pND, 0, Me.Height - 2, Me.Width, Me.Height - 2)
                e.Graphics.DrawLine(pN, 0, Me.Height - 1, Me.Width, Me.Height - 1)
                pND.Dispose()
                pN.Dispose()

            Case DockStyle.Left
                pL = New Pen(ControlPaint.LightLight(bcolor))

                e.Graphics.DrawLine(pL, 1, 0, 1, Me.Height)
                pL.Dispose()

            Case DockStyle.Right
                pND = New Pen(ControlPaint.Dark(bcolor))
                pN = New Pen(ControlPaint.DarkDark(bcolor))

                e.Graphics.DrawLine(pND, Me.Width - 2, 0, Me.Width - 2, Me.Height)
                e.Graphics.DrawLine(pN, Me.Width - 1, 0, Me.Width - 1, Me.Height)
                pND.Dispose()
                pN.Dispose()
        End Select

        ' The grip is drawn after the edge lines, so it paints over them wherever they overlap.
        Call PaintGripRectangle(e.Graphics)
    End Sub


#End Region

#Region "Private Methods"

    Private Sub PaintGripRectangle(ByVal graphics As Graphics)
        Dim ico As Icon
        Dim ico1 As Icon
        Dim rect As Rectangle
        Dim rect1 As Rectangle

        Select Case MyBase.Direction
            Case Direction.Horizontal
                ico1 = Me.HorizontalIcon

                ' A missing or unreadable resource skips the grip silently; the edge lines are
                ' already drawn.
                If ico1 Is Nothing Then Exit Sub

                ' CInt rounds halves to even: a Width of 200 and a 16-pixel icon give 100 - 8 =
                ' 92, while a Height of 5 gives CInt(2.5) = 2, so 2 - 8 = -6. A negative origin is
                ' possible when the icon is larger than the bar, and the icon is then clipped.
                rect1 = New Rectangle(CInt(Me.Width / 2 - CInt(ico1.Width / 2)), _
                                      CInt(Me.Height / 2) - CInt(ico1.Height / 2), _
                                      ico1.Width, _
                                      ico1.Height)

                graphics.DrawIcon(ico1, rect1)

                ' The getter returned a new Icon that nothing else references, so it is disposed
                ' here after drawing.
                ico1.Dispose()

            Case Direction.Vertical
                ico = Me.VerticalIcon

                If ico Is Nothing Then Exit Sub

                ' Same centring as the horizontal case, shifted one pixel to the right.
                rect = New Rectangle(CInt(Me.Width / 2 - CInt(ico.Width / 2)) + _
                                     1, _
                                     CInt(Me.Height / 2) - CInt(ico.Height / 2), _
                                     ico.Width, _
                                     ico.Height)

                graphics.DrawIcon(ico, rect)

                ico.Dispose()
        End Select

    End Sub
#End Region

End Class
