' Draws a thin docked splitter bar with edge lines and a centered grip icon. OnPaint picks the
' edge lines from the Dock side, then calls PaintGripRectangle. That method reads HorizontalIcon
' or VerticalIcon according to Direction. Each read builds a fresh Icon from an embedded resource
' stream, so the painter disposes it after drawing. GetGUID formats a new GUID as an uppercase
' string.
Imports System.ComponentModel

<ToolboxItem(False)> _
Partial Public Class SmartPanelSplitter
    Inherits ResizeBar

    Public ReadOnly Property UniqueId() As String
        Get
            Return mvarUniqueId
        End Get
    End Property

    ''' <summary>
    ''' Loads a new Icon from the embedded resource on every read. If the resource is absent or
    ''' cannot be decoded, the exception is caught and Nothing is returned, so callers must check
    ''' for Nothing and dispose the icon they get.
    ''' </summary>
    Public ReadOnly Property HorizontalIcon() As Icon
        Get
            Dim Ret As Icon
            Dim GripImage As Icon
            Dim CurrentAssembly As System.Reflection.Assembly
            Dim iconStream As System.IO.Stream

            GripImage = Nothing
            Try
                CurrentAssembly = System.Reflection.Assembly.GetExecutingAssembly
                iconStream = CurrentAssembly.GetManifestResourceStream("Grip2003_H.ico")
                ' The resource stream is disposed as soon as the Icon has been built from it.
                Using iconStream
                    GripImage = New Icon(iconStream)
                End Using

            Catch ex As System.Exception
                Dim E As Exception = ex
            End Try

            Ret = GripImage
            Return Ret
        End Get
    End Property

    ''' <summary>
    ''' Works like HorizontalIcon but reads the vertical grip resource, so callers likewise check
    ''' for Nothing and dispose the result.
    ''' </summary>
    Public ReadOnly Property VerticalIcon() As Icon
        Get
            Dim Ret As Icon
            Dim GripImage As Icon
            Dim CurrentAssembly As System.Reflection.Assembly
            Dim iconStream As System.IO.Stream

            GripImage = Nothing
            Try
                CurrentAssembly = System.Reflection.Assembly.GetExecutingAssembly
                iconStream = CurrentAssembly.GetManifestResourceStream("Grip2003_V.ico")
                Using iconStream
                    GripImage = New Icon(iconStream)
                End Using

            Catch ex As System.Exception
                Dim E As Exception = ex
            End Try

            Ret = GripImage
            Return Ret
        End Get
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim C As Color
        Dim CD, CL, CM, CF As Pen
        Dim CDD, CLL As Pen

        C = Me.BackColor

        ' Top and Left docks get a single light line one pixel in from the edge. Bottom and Right
        ' docks get a dark line and a darker line on the last two pixels.
        With Me
            Select Case .Dock
                Case DockStyle.Top
                    CL = New Pen(ControlPaint.LightLight(C))
                    e.Graphics.DrawLine(CL, 0, 1, .Width, 1)
                    CL.Dispose()
                Case DockStyle.Bottom
                    CD = New Pen(ControlPaint.Dark(C))
                    CDD = New Pen(ControlPaint.DarkDark(C))
                    e.Graphics.DrawLine(CD, 0, .Height - 2, .Width, .Height - 2)
                    e.Graphics.DrawLine(CDD, 0, .Height - 1, .Width, .Height - 1)
                    CD.Dispose()
                    CDD.Dispose()
                Case DockStyle.Left
                    CLL = New Pen(ControlPaint.LightLight(C))
                    e.Graphics.DrawLine(CLL, 1, 0, 1, .Height)
                    CLL.Dispose()
                Case DockStyle.Right
                    CM = New Pen(ControlPaint.Dark(C))
                    CF = New Pen(ControlPaint.DarkDark(C))
                    e.Graphics.DrawLine(CM, .Width - 2, 0, .Width - 2, .Height)
                    e.Graphics.DrawLine(CF, .Width - 1, 0, .Width - 1, .Height)
                    CM.Dispose()
                    CF.Dispose()
            End Select
            ' The grip is drawn after the edge lines, so it sits on top of them.
            PaintGripRectangle(e.Graphics)

        End With
    End Sub


    Private Sub PaintGripRectangle(ByVal graphics As Graphics)
        Dim uRect As Rectangle
        Dim vRect As Rectangle
        Dim vIcon As Icon
        Dim tIcon As Icon
        Dim tBool As Boolean

        ' Direction is compared as an integer: 0 draws the horizontal grip, 1 draws the vertical
        ' grip, and any other value draws no grip.
        Select Case CType(Me.Direction, Integer)
            Case 0

                tIcon = Me.HorizontalIcon
                tBool = (tIcon Is Nothing)
                If Not tBool Then
                    ' Centers the icon. For example, Width 100, Height 6 and a 16x16 icon give x =
                    ' 50 - 8 = 42 and y = 3 - 8 = -5, so an icon taller than the bar is clipped.
                    vRect = New Rectangle(CInt((Me.Width / 2) - CInt(tIcon.Width / 2)), CInt(Me.Height / 2) - CInt(tIcon.Height / 2), tIcon.Width, tIcon.Height)
                    graphics.DrawIcon(tIcon, vRect)
                    ' The icon is disposed here because the property created it for this paint
                    ' only.
                    tIcon.Dispose()
                End If
            Case 1

                vIcon = Me.VerticalIcon
                tBool = (vIcon Is Nothing)
                If Not tBool Then
                    ' Uses the same centering as the horizontal case, shifted one pixel to the
                    ' right.
                    uRect = New Rectangle(CInt((Me.Width / 2) - CInt(vIcon.Width / 2)) + 1, CInt(Me.Height / 2) - CInt(vIcon.Height / 2), vIcon.Width, vIcon.Height)
                    graphics.DrawIcon(vIcon, uRect)
                    vIcon.Dispose()
                End If
        End Select
    End Sub

    Private Function GetGUID(Optional ByVal KeepParenthesis As Boolean = False, _
                                Optional ByVal AddUnderscorePrefix As Boolean = False) As String
        Dim sGuid As String
        Dim oGuid As System.Guid
        Dim bKeepParens As Boolean


        oGuid = System.Guid.NewGuid


        ' Format "B" wraps the hyphenated hex digits in braces, giving 38 characters. ToUpper then
        ' makes the hex letters uppercase.
        sGuid = oGuid.ToString("B").ToUpper()

        bKeepParens = KeepParenthesis

        ' Without KeepParenthesis, the first Mid drops the opening brace, leaving 37 characters,
        ' and the second drops the closing brace, leaving the 36-character form.
        If Not bKeepParens Then
            sGuid = Mid(sGuid, 2)
            sGuid = Mid(sGuid, 1, Len(sGuid) - 1)
        End If


        ' The underscore is added after the brace handling, so it can precede either form.
        If AddUnderscorePrefix Then sGuid = "_" & sGuid

        Return sGuid
    End Function


End Class
