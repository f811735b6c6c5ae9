Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Handlers
Imports Cydalio.Common.Strings
Imports C1.Win.C1SuperTooltip

<Designer(GetType(CPHeaderDesigner))> Partial Public Class CPHeaderControl
    Implements IColorSchema, ISuperToolTip, ILicense

    Public Delegate Sub SuperHeaderHandler(ByRef Sender As Object, ByVal e As CPHeaderClickEventArgs)

    Public Event HeaderClick As SuperHeaderHandler
    Public Event BusyClick As SuperHeaderHandler
    Public Event ErrorClick As SuperHeaderHandler
    Public Event SelectionChanging As EventHandler
    Public Event SelectionChanged As EventHandler

    'Private Variables To Hold Property Values
    'Layout information
    Protected mvarPanelRect As Rectangle
    Protected mvarPanelAreaRect As Rectangle
    Protected mvarPanelHeadersRect As Rectangle
    Protected mvarCPHeaders As CPHeaders
    Protected mvarDrawBorder As Boolean
    Protected mvarDefaultColor As Boolean
    Protected mvarDefaultFont As Boolean
    Protected mvarDrawBorderColor As Color

    Protected mvarControlTopOffset As Integer
    Protected mvarControlLeftOffset As Integer
    Protected mvarControlRightOffset As Integer
    Protected mvarControlBottomOffset As Integer

    Protected mvarID As String
    Protected mvarShowHeaders As Boolean
    Protected mvarIsActive As Boolean

    Protected mvarColorSchema As ColorSchemaEnum
    Protected mvarReportPanelID As String

    Private mvarOperationText As String

    Public Sub New()
        MyBase.New()

        'Let the os do the double buffering
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        'This call is required by the Windows.Forms Form Designer.
        InitializeComponent()

        mvarDrawBorderColor = ControlPaint.LightLight(DefaultForeColor)
        mvarDrawBorder = False
        mvarShowHeaders = True

        ' The field is still Nothing here, so this branch always runs in the constructor. The
        ' same six handlers are wired in the CPHeaders getter and unhooked in Dispose, so all
        ' three lists must be kept in step.
        If mvarCPHeaders Is Nothing Then
            mvarCPHeaders = New CPHeaders()

            AddHandler mvarCPHeaders.Clearing, AddressOf OnHeadersClearing
            AddHandler mvarCPHeaders.Cleared, AddressOf OnHeadersCleared
            AddHandler mvarCPHeaders.Inserting, AddressOf OnHeaderInserting
            AddHandler mvarCPHeaders.Inserted, AddressOf OnHeaderInserted
            AddHandler mvarCPHeaders.Removing, AddressOf OnHeaderRemoving
            AddHandler mvarCPHeaders.Removed, AddressOf OnHeaderRemoved
        End If

        DefineFont(SystemInformation.MenuFont)
        ' DefineBackColor writes the base property directly. This replaces the colour that
        ' InitializeComponent set through the overridden BackColor setter, but leaves
        ' mvarDefaultColor as that setter left it, which is False, because the designer colour
        ' is not SystemColors.Control.
        DefineBackColor(SystemColors.Control)

        ' Each instance gets its own generated ID at construction. The ID getter regenerates
        ' it if it is ever found empty.
        mvarID = GuidHelper.GetGUID(False, True)

        mvarIsActive = False

    End Sub

#Region "Paint"

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        DoPaint(e)
    End Sub

#End Region

#Region "Overridden Methods"

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        'NB only call recalcute here!!!

        Recalculate()
        Invalidate()

    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        ' A size change also raises Resize, so Recalculate and Invalidate can run twice for
        ' one resize.
        Recalculate()
        Invalidate()
        MyBase.OnSizeChanged(e)
    End Sub

    Protected Overrides Sub OnSystemColorsChanged(ByVal e As EventArgs)

        ' A back colour set by the user is kept. Only the default colour is refreshed.
        If mvarDefaultColor Then
            DefineBackColor(DefaultBackColor)
            Recalculate()
            Invalidate()
        End If

        MyBase.OnSystemColorsChanged(e)
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Return MyBase.CreateParams
        End Get
    End Property

    Protected Overrides ReadOnly Property DefaultImeMode() As ImeMode
        Get
            Return ImeMode.Inherit
        End Get
    End Property

    Protected Overrides ReadOnly Property DefaultSize() As System.Drawing.Size
        Get
            ' This is the size the control gets when it is created without an explicit size,
            ' for example when dropped from the toolbox.
            Dim MySize As New Size(200, 100)
            Return MySize
        End Get
    End Property

    <Category("Appearance")> Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Dim MyOldColor As Color
            Dim flag As Boolean

            MyOldColor = BackColor
            ' Color.Equals also compares the named-colour state, not just the ARGB value. An
            ' ARGB colour matching SystemColors.Control therefore counts as a change, and it
            ' does not mark the colour as default.
            flag = Not MyOldColor.Equals(Value)
            If flag Then
                'Default
                mvarDefaultColor = Value.Equals(SystemColors.Control)
                DefineBackColor(Value)
                Recalculate()
                Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance")> Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            Dim flag As Boolean
            ' Nothing is ignored. The comparison uses reference identity, so a different Font
            ' instance with identical settings still triggers a redefine and recalculation.
            If ((Value Is Nothing)) Then
                flag = False
            Else
                flag = Value IsNot MyBase.Font
            End If

            If flag Then
                mvarDefaultFont = Value.Equals(SystemInformation.MenuFont)
                DefineFont(Value)

                Recalculate()
                Invalidate()
            End If

        End Set
    End Property

#End Region

#Region "Properties"

    'Properties
    Public ReadOnly Property ID() As String
        Get
            ' An empty ID is replaced on first read, so ID never returns an empty string.
            If (String.IsNullOrEmpty(mvarID)) Then
                mvarID = GuidHelper.GetGUID(False, True)
            End If
            Return mvarID
        End Get
    End Property

    Public Property PanelID() As String
        Get
            ' Setting Nothing or an empty string makes the next read generate a new GUID. The
            ' value read back then differs from the value set.
            If (String.IsNullOrEmpty(mvarReportPanelID)) Then
                mvarReportPanelID = GuidHelper.GetGUID(False, True)
            End If

            Return mvarReportPanelID
        End Get
        Set(ByVal Value As String)
            mvarReportPanelID = Value
        End Set
    End Property

#End Region

#Region "Events"

    ''' <summary>
    ''' Clearing calls RemoveHeader on each header and detaches its PropertyChanged handler, as
    ''' OnHeaderRemoving does.
    ''' </summary>
    Protected Overridable Sub OnHeadersClearing()
        If mvarCPHeaders.Count <= 0 Then Exit Sub

        Dim tsp As CPHeader

        For Each tsp In mvarCPHeaders
            RemoveHandler tsp.PropertyChanged, AddressOf OnPagePropertyChanged
            RemoveHeader(tsp)
        Next
    End Sub

    Protected Overridable Sub OnHeadersCleared()
        Recalculate()
        Invalidate()
    End Sub

    Protected Overridable Sub OnHeaderInserting(ByVal MyIndex As Integer, ByVal MyHeader As CPHeader)
        If MyHeader Is Nothing Then Exit Sub

    End Sub

    Protected Overridable Sub OnHeaderInserted(ByVal MyIndex As Integer, ByVal MyHeader As CPHeader)

        Dim flag As Boolean
        flag = MyHeader Is Nothing

        If flag Then Exit Sub

        ' This pairs with the RemoveHandler in OnHeaderRemoving. Without it, property changes
        ' on the header would not trigger a repaint of the panel.
        AddHandler MyHeader.PropertyChanged, AddressOf OnPagePropertyChanged
        AddHeader(MyHeader)
        Recalculate()
        Invalidate()

    End Sub

    Protected Overridable Sub OnHeaderRemoving(ByVal MyIndex As Integer, ByVal MyHeader As CPHeader)
        If MyHeader Is Nothing Then Exit Sub

        ' Detaching here stops a removed header from triggering repaints of this control.
        RemoveHandler MyHeader.PropertyChanged, AddressOf OnPagePropertyChanged
        RemoveHeader(MyHeader)
    End Sub

    Protected Overridable Sub OnHeaderRemoved(ByVal myIndex As Integer, ByVal MyHeader As CPHeader)

        Recalculate()
        Invalidate()
    End Sub

#End Region

    Protected Overridable Sub DefineFont(ByVal MyNewFont As Font)
        MyBase.Font = MyNewFont
    End Sub

    Protected Overridable Sub DefineBackColor(ByVal MyNewColor As Color)
        MyBase.BackColor = MyNewColor
    End Sub

#Region "Management"

    Protected Overridable Sub RemoveHeader(ByVal MyHeader As CPHeader)

        Dim flag As Boolean
        flag = MyHeader Is Nothing

        If flag Then Exit Sub
        ' CleanupAll runs for each header, both when it is removed and when the collection is
        ' cleared.
        MyHeader.CleanupAll()
    End Sub

    Protected Overridable Sub AddHeader(ByVal MyHeader As CPHeader)
        If MyHeader Is Nothing Then Exit Sub

    End Sub

#End Region

#Region "Drawing"

    ''' <summary>
    ''' Lays the control out: the headers one under the other at the top, each as high as its font
    ''' needs (none while ShowHeaders is off), the panel area below them, and inside that area,
    ''' less the control offsets, the panel rectangle that the hosted controls fill.
    ''' </summary>
    Protected Friend Overridable Sub Recalculate()
        Dim MyBorder As Integer = If(mvarDrawBorder, 1, 0)
        Dim MyWidth As Integer = System.Math.Max(0, Me.Width - 2 * MyBorder)
        Dim MyTop As Integer = MyBorder

        If mvarCPHeaders IsNot Nothing Then
            For Each MyCPHeader As CPHeader In mvarCPHeaders
                If mvarShowHeaders Then
                    MyCPHeader.DrawBounds = New Rectangle(MyBorder, MyTop, MyWidth, MyCPHeader.Font.Height + 8)
                    MyTop += MyCPHeader.DrawBounds.Height
                Else
                    MyCPHeader.DrawBounds = Rectangle.Empty
                End If
            Next
        End If

        mvarPanelHeadersRect = New Rectangle(MyBorder, MyBorder, MyWidth, MyTop - MyBorder)
        mvarPanelAreaRect = New Rectangle(MyBorder, MyTop, MyWidth, System.Math.Max(0, Me.Height - MyTop - MyBorder))
        mvarPanelRect = New Rectangle(mvarPanelAreaRect.X + mvarControlLeftOffset, mvarPanelAreaRect.Y + mvarControlTopOffset, _
            System.Math.Max(0, mvarPanelAreaRect.Width - mvarControlLeftOffset - mvarControlRightOffset), _
            System.Math.Max(0, mvarPanelAreaRect.Height - mvarControlTopOffset - mvarControlBottomOffset))
    End Sub

    Protected Overridable Sub DoPaint(ByVal MyPaintEventArgs As PaintEventArgs)

        Dim MyBackBrush As SolidBrush

        MyBackBrush = New SolidBrush(BackColor)
        Try
            MyPaintEventArgs.Graphics.FillRectangle(MyBackBrush, mvarPanelAreaRect)
        Finally
            If MyBackBrush IsNot Nothing Then MyBackBrush.Dispose()
        End Try

        Dim flag As Boolean

        ' This counts child controls, not headers. A panel with headers but no child controls
        ' still shows the empty text.
        flag = Controls.Count = 0
        If flag Then
            DrawEmptyPanelText(MyPaintEventArgs.Graphics)
        ElseIf OperationText.Length > 0 Then
            DrawOperationText(MyPaintEventArgs.Graphics)
        End If

        flag = mvarDrawBorder
        If flag Then

            Dim MyBorderColorPen As Pen
            MyBorderColorPen = New Pen(mvarDrawBorderColor)

            Try
                ' Width - 1 and Height - 1 keep the one-pixel pen inside the client area. For
                ' example, a 200 by 100 control gets a border from (0,0) to (199,99).
                MyPaintEventArgs.Graphics.DrawRectangle(MyBorderColorPen, 0, 0, Me.Width - 1, Me.Height - 1)
            Finally
                If MyBorderColorPen IsNot Nothing Then MyBorderColorPen.Dispose()
            End Try

        End If

        'Check the items
        flag = mvarCPHeaders Is Nothing

        If flag Then
            Return
        Else
            flag = mvarCPHeaders.Count <= 0
        End If

        If flag Then Exit Sub

        Dim MyEnumerator As IEnumerator
        Dim MyHeader As CPHeader
        Dim MyClipRectangle As Rectangle

        MyEnumerator = mvarCPHeaders.GetEnumerator()

        Try
            While MyEnumerator.MoveNext()
                MyHeader = CType(MyEnumerator.Current, CPHeader)
                MyClipRectangle = MyHeader.DrawBounds
                'Set the clip region
                Using MyClipRegion As New Region(MyClipRectangle)
                    MyPaintEventArgs.Graphics.Clip = MyClipRegion
                    MyHeader.InvokePaint(MyPaintEventArgs)
                End Using
            End While
        Finally
            ' The enumerator is disposed only if it implements IDisposable. This mirrors what
            ' For Each does.
            If TypeOf MyEnumerator Is IDisposable Then CType(MyEnumerator, IDisposable).Dispose()
        End Try
    End Sub

    Protected Overridable Sub DrawEmptyPanelText(ByVal MyGraphics As Graphics)
        Dim MyBrush As SolidBrush
        Dim MyFont As Font = Nothing
        Dim TextLayout As RectangleF
        Dim MyDrawStringTextFormat As StringFormat = Nothing
        Dim MyTextSize As SizeF
        Dim NewOriginX As Integer
        Dim NewOriginY As Integer

        MyBrush = New SolidBrush(Color.Black)

        Try

            MyFont = New Font("Tahoma", 8, FontStyle.Bold, GraphicsUnit.Point)

            MyDrawStringTextFormat = New StringFormat()
            'Probably important to format with nowrap
            MyDrawStringTextFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
            ' NoWrap keeps the message on one line, and EllipsisCharacter trims it when the
            ' layout rectangle is narrower than the text.
            MyDrawStringTextFormat.Trimming = StringTrimming.EllipsisCharacter
            MyDrawStringTextFormat.Alignment = StringAlignment.Near
            MyDrawStringTextFormat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show

            MyTextSize = MyGraphics.MeasureString("Panel is Empty", MyFont)
            NewOriginX = mvarPanelAreaRect.X + CInt(mvarPanelAreaRect.Width / 2) - CInt(MyTextSize.Width / 2)
            NewOriginY = mvarPanelAreaRect.Y + CInt(mvarPanelAreaRect.Height / 2) - CInt(MyFont.Height / 2)
            TextLayout = New RectangleF(NewOriginX, NewOriginY, mvarPanelAreaRect.Width, mvarPanelAreaRect.Height)
            MyGraphics.DrawString("Panel is Empty", MyFont, MyBrush, TextLayout, MyDrawStringTextFormat)
        Finally
            If MyBrush IsNot Nothing Then MyBrush.Dispose()
            If MyFont IsNot Nothing Then MyFont.Dispose()
            If MyDrawStringTextFormat IsNot Nothing Then MyDrawStringTextFormat.Dispose()
        End Try

    End Sub

    Protected Overridable Sub DrawOperationText(ByVal MyGraphics As Graphics)
        Dim MyBrush As New SolidBrush(Color.Black)
        Dim MyFont As Font = Nothing
        Dim MyDrawStringTextFormat As StringFormat = Nothing
        Dim MyTextSize As SizeF
        Dim TextLayoutRectangle As RectangleF
        Dim BackgroundLayoutRectangle As RectangleF
        Dim NewOriginX As Integer
        Dim NewOriginY As Integer

        Try

            MyFont = New Font("Tahoma", 8, FontStyle.Bold, GraphicsUnit.Point)
            MyDrawStringTextFormat = New StringFormat()
            'Probably important to format with nowrap
            MyDrawStringTextFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
            MyDrawStringTextFormat.Trimming = StringTrimming.EllipsisCharacter
            MyDrawStringTextFormat.Alignment = StringAlignment.Near
            MyDrawStringTextFormat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show
            'Calculate its provisional size
            MyTextSize = MyGraphics.MeasureString(OperationText, MyFont)
            NewOriginX = mvarPanelAreaRect.X + CInt(mvarPanelAreaRect.Width / 2) - CInt(MyTextSize.Width / 2)
            NewOriginY = mvarPanelAreaRect.Y + CInt(mvarPanelAreaRect.Height / 2) - CInt(MyTextSize.Height / 2)

            ' The background is padded 5 pixels on each side and 10 overall. For example, text
            ' measuring 80 by 13 gives a 90 by 23 box starting 5 pixels left of the text, with
            ' the text drawn 5 pixels below the box top.
            BackgroundLayoutRectangle = New RectangleF(NewOriginX - 5, NewOriginY, CInt(MyTextSize.Width) + 10, CInt(MyTextSize.Height) + 10)
            TextLayoutRectangle = New RectangleF(NewOriginX, NewOriginY + 5, CInt(MyTextSize.Width), CInt(MyTextSize.Height))

            ' The background box is filled in the control's back colour so the text covers
            ' whatever was painted beneath it.
            Dim MyBackBrush As New SolidBrush(BackColor)

            Try
                MyGraphics.FillRectangle(MyBackBrush, BackgroundLayoutRectangle)
            Finally
                If MyBackBrush IsNot Nothing Then MyBackBrush.Dispose()
            End Try

            MyGraphics.DrawString(OperationText, MyFont, MyBrush, TextLayoutRectangle, MyDrawStringTextFormat)
        Finally
            If MyBrush IsNot Nothing Then MyBrush.Dispose()
            If MyFont IsNot Nothing Then MyFont.Dispose()
            If MyDrawStringTextFormat IsNot Nothing Then MyDrawStringTextFormat.Dispose()
        End Try

    End Sub

    Protected Overridable Sub OnPagePropertyChanged(ByVal MyHeader As CPHeader, ByVal MyProperty As Integer, ByVal MyOldValue As Object)

        If MyHeader Is Nothing Then Exit Sub

        ' Visual Basic cases do not fall through. Codes 0 to 13, 331 and any unlisted code
        ' skip Recalculate, and only 22, 21, 32, 31 and 441 call it. Every code still reaches
        ' Invalidate below.
        Select Case MyProperty

            Case 0
            Case 1
            Case 4
            Case 3
            Case 5
            Case 6
            Case 7
            Case 2
            Case 13
            Case 11
            Case 12
            Case 22
                Recalculate()
            Case 21
                Recalculate()
            Case 32
                Recalculate()
            Case 31
                Recalculate()
            Case 331
            Case 441
                Recalculate()

        End Select

        Invalidate()

    End Sub

    Public Property OperationText() As String
        Get
            ' Nothing is stored back as String.Empty, so the getter never returns Nothing.
            If String.IsNullOrEmpty(mvarOperationText) Then
                mvarOperationText = String.Empty
            End If
            Return mvarOperationText
        End Get
        Set(ByVal Value As String)
            Dim MyGraphics As Graphics = Nothing
            Dim MyControl As Control
            Dim flag As Boolean
            mvarOperationText = Value
            Try

            flag = Not String.IsNullOrEmpty(Value)
            If flag Then
                ' The operation or empty text is drawn straight onto the control, outside
                ' OnPaint. DoPaint draws the operation text again on each repaint while
                ' child controls are present.
                MyGraphics = CreateGraphics()
                If MyGraphics Is Nothing Then Exit Property

                ' With no child controls, the empty-panel text is drawn instead of the
                ' operation text.
                flag = Controls.Count <= 0
                If flag Then
                    DrawEmptyPanelText(MyGraphics)
                    Exit Property
                End If

                'Hide the controls while the operation text is shown
                For Each MyControl In Controls
                    MyControl.Visible = False
                Next

                DrawOperationText(MyGraphics)
            Else
                MyGraphics = CreateGraphics()
                If MyGraphics Is Nothing Then Exit Property

                flag = Controls.Count <= 0
                If flag Then
                    DrawEmptyPanelText(MyGraphics)
                    Exit Property
                End If

                ' Clearing the text makes every child visible again, whatever its visibility
                ' was before the text was set.
                For Each MyControl In Controls
                    MyControl.Visible = True
                Next
            End If
            Finally
                If MyGraphics IsNot Nothing Then MyGraphics.Dispose()
            End Try
        End Set
    End Property
#End Region

    <Category("HeaderControl")> Public Property DrawBorder() As Boolean
        Get
            Return mvarDrawBorder
        End Get
        Set(ByVal Value As Boolean)
            If mvarDrawBorder <> Value Then
                mvarDrawBorder = Value
                Recalculate()
                Invalidate()
            End If
        End Set
    End Property

    <Category("HeaderControl")> Public Property DrawBorderColor() As Color
        Get
            Return mvarDrawBorderColor
        End Get
        Set(ByVal Value As Color)
            Dim flag As Boolean
            flag = Not mvarDrawBorderColor.Equals(Value)
            If flag Then
                mvarDrawBorderColor = Value
                Recalculate()
                Invalidate()
            End If
        End Set
    End Property

    <Category("HeaderControl")> Public Property ControlBottomOffset() As Integer
        Get
            Return mvarControlBottomOffset
        End Get
        Set(ByVal Value As Integer)
            Dim flag As Boolean
            ' The offset setters and ShowHeaders only recalculate. They do not invalidate, so
            ' the change shows at the next paint.
            flag = mvarControlBottomOffset <> Value
            If flag Then
                mvarControlBottomOffset = Value
                Recalculate()
            End If
        End Set
    End Property

    <Category("HeaderControl")> Public Property ControlLeftOffset() As Integer
        Get
            Return mvarControlLeftOffset
        End Get
        Set(ByVal Value As Integer)
            Dim flag As Boolean
            flag = mvarControlLeftOffset <> Value
            If flag Then
                mvarControlLeftOffset = Value
                Recalculate()
            End If
        End Set
    End Property

    <Category("HeaderControl")> Public Property ControlRightOffset() As Integer
        Get
            Return mvarControlRightOffset
        End Get
        Set(ByVal Value As Integer)
            Dim flag As Boolean
            flag = mvarControlRightOffset <> Value
            If flag Then
                mvarControlRightOffset = Value
                Recalculate()
            End If
        End Set
    End Property

    <Category("HeaderControl")> Public Property ControlTopOffset() As Integer
        Get
            Return mvarControlTopOffset
        End Get
        Set(ByVal Value As Integer)
            Dim flag As Boolean
            flag = mvarControlTopOffset <> Value
            If flag Then
                mvarControlTopOffset = Value
                Recalculate()
            End If
        End Set
    End Property

    Public Overridable Sub OnSelectionChanging(ByVal e As EventArgs)
        RaiseEvent SelectionChanging(Me, e)
    End Sub

    Public Overridable Sub OnSelectionChanged(ByVal e As EventArgs)
        RaiseEvent SelectionChanged(Me, e)
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Category("HeaderControl")> _
    Public ReadOnly Property CPHeaders() As CPHeaders
        Get
            Dim flag As Boolean
            flag = mvarCPHeaders Is Nothing

            If flag Then
                mvarCPHeaders = New CPHeaders

                AddHandler mvarCPHeaders.Clearing, AddressOf OnHeadersClearing
                AddHandler mvarCPHeaders.Cleared, AddressOf OnHeadersCleared
                AddHandler mvarCPHeaders.Inserting, AddressOf OnHeaderInserting
                AddHandler mvarCPHeaders.Inserted, AddressOf OnHeaderInserted
                AddHandler mvarCPHeaders.Removing, AddressOf OnHeaderRemoving
                AddHandler mvarCPHeaders.Removed, AddressOf OnHeaderRemoved
            End If

            Return mvarCPHeaders

        End Get
    End Property

    Public Property ShowHeaders() As Boolean
        Get
            Return mvarShowHeaders
        End Get
        Set(ByVal Value As Boolean)
            Dim flag As Boolean
            flag = mvarShowHeaders <> Value
            If flag Then
                mvarShowHeaders = Value
                Recalculate()
            End If
        End Set
    End Property

    Public Overridable Property IsActive() As Boolean
        Get
            Return mvarIsActive
        End Get
        Set(ByVal Value As Boolean)
            Dim flag As Boolean
            flag = mvarIsActive <> Value
            If flag Then
                ' This stores the flag only. Header types and colours change only when
                ' PrepareHeaderSchema runs.
                mvarIsActive = Value
            End If
        End Set
    End Property

    Public Overridable Sub OnPanelChanged()

    End Sub

    'Handles MouseMovements
    Public Overridable Sub DoMouseMove(ByVal e As MouseEventArgs)
    End Sub

#Region "Mouse Clicks"

    Public Overridable Sub DoMouseDown(ByVal e As MouseEventArgs)
        Dim MyCPHeader As CPHeader
        Dim MyList As ArrayList
        Dim MySelectionService As ISelectionService
        Dim MyNewSizeGrip As Rectangle
        Dim MyHeaderArea As Rectangle
        Dim flag As Boolean

        flag = mvarCPHeaders.Count <= 0

        If flag Then Exit Sub

        flag = Not DesignMode

        ' Header selection on mouse down applies only in the designer. At run time, clicks are
        ' handled in OnMouseUp instead.
        If flag Then Exit Sub

        For Each MyCPHeader In mvarCPHeaders

            MyNewSizeGrip = MyCPHeader.DrawBounds
            If MyNewSizeGrip.IsEmpty Then Continue For

            MyHeaderArea = MyCPHeader.DrawBounds
            ' Only the first header containing the point is selected. Headers with empty
            ' bounds were skipped above.
            If MyHeaderArea.Contains(e.X, e.Y) Then
                flag = True
            Else
                flag = False
            End If

            If flag Then
                'Select it
                MySelectionService = CType(GetService(GetType(ISelectionService)), ISelectionService)

                MyList = New ArrayList()
                MyList.Add(MyCPHeader)
                MySelectionService.SetSelectedComponents(MyList)
                Exit For
            End If
        Next MyCPHeader

    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        DoMouseDown(e)
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        Dim MyCPHeader As CPHeader
        Dim MyHeaderArea As Rectangle
        Dim MyButtonArea As Rectangle
        Dim flag As Boolean
        Dim X As Integer
        Dim Y As Integer
        Dim MyPoint As Point
        Dim MyErrorButton As Rectangle
        Dim MyBusyButton As Rectangle

        flag = Not DesignMode

        ' Headers are hit-tested only at run time. In the designer, only OnPanelChanged and
        ' the base handler run.
        If flag Then

            flag = mvarCPHeaders.Count > 0

            If flag Then
                Dim MyEnumerator As IEnumerator

                MyEnumerator = mvarCPHeaders.GetEnumerator()
                Try
                    While MyEnumerator.MoveNext()
                        MyCPHeader = CType(MyEnumerator.Current, CPHeader)

                        MyHeaderArea = MyCPHeader.DrawBounds
                        If MyHeaderArea.IsEmpty Then
                            flag = False
                        Else
                            MyHeaderArea = MyCPHeader.DrawBounds
                            flag = MyHeaderArea.Contains(e.X, e.Y)
                        End If

                        If flag Then
                            'Check buttonbuttonhead
                            MyButtonArea = MyCPHeader.DrawBounds
                            ' The event point is the click shifted by the header origin. For
                            ' example, bounds at (10, 0) and a click at (30, 5) give (40, 5).
                            ' The popup below is shown at the click point itself, converted to
                            ' screen space.
                            X = MyButtonArea.X + e.X
                            Y = MyButtonArea.Y + e.Y

                            'The header itself
                            RaiseEvent HeaderClick(Me, New CPHeaderClickEventArgs(MyCPHeader, X, Y))

                            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                                'Check popup
                                flag = MyCPHeader.PopupMenu.Items.Count > 0

                                If flag Then
                                    'Calculate Point
                                    MyPoint = New Point(e.X, e.Y)
                                    MyCPHeader.PopupMenu.Show(PointToScreen(MyPoint))
                                End If
                            End If

                            ' A middle or right click ends here, before the busy and error
                            ' checks. Exit Sub also skips OnPanelChanged and MyBase.OnMouseUp,
                            ' so MouseUp subscribers are not told about a click that landed on
                            ' a header.
                            If e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub

                            'The busy button
                            If MyCPHeader.ShowBusy Then
                                MyBusyButton = MyCPHeader.Busybounds
                                flag = MyBusyButton.Contains(e.X, e.Y)
                            Else
                                flag = False
                            End If

                            ' Both the busy and error rectangles are tested with the raw
                            ' client point. If they overlap, one click raises both BusyClick
                            ' and ErrorClick.
                            If flag Then
                                RaiseEvent BusyClick(Me, New CPHeaderClickEventArgs(MyCPHeader, X, Y))
                            End If

                            'The error button
                            If MyCPHeader.ShowError Then
                                MyErrorButton = MyCPHeader.Errorbounds
                                flag = MyErrorButton.Contains(e.X, e.Y)
                            Else
                                flag = False
                            End If

                            If flag Then
                                RaiseEvent ErrorClick(Me, New CPHeaderClickEventArgs(MyCPHeader, X, Y))
                            End If

                            Exit Sub
                        End If
                    End While
                Finally
                    If TypeOf MyEnumerator Is IDisposable Then CType(MyEnumerator, IDisposable).Dispose()
                End Try
            End If

            ' This is reached only when no header contained the click, or when there are no
            ' headers.
            OnPanelChanged()
        End If

        MyBase.OnMouseUp(e)

    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
    End Sub

#End Region

#Region "Color schema"

    Public Overridable Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Return mvarColorSchema
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            Dim flag As Boolean
            flag = Not mvarColorSchema.Equals(MyValue)
            If flag Then
                ' This stores the schema only. Headers pick it up in PrepareHeaderSchema.
                mvarColorSchema = MyValue
            End If
        End Set
    End Property

    Protected Overridable Sub PrepareHeaderSchema()
        Dim MyHeader As CPHeader
        Dim MyEnumerator As IEnumerator

        Dim flag As Boolean

        flag = Me.CPHeaders.Count > 0
        If flag Then
            MyEnumerator = Me.CPHeaders.GetEnumerator
            Try
                While MyEnumerator.MoveNext
                    MyHeader = CType(MyEnumerator.Current, CPHeader)
                    ' Every header gets the same type and fore colour, chosen by IsActive.
                    If IsActive Then
                        MyHeader.SuperHeaderType = ActiveHeaderType
                        MyHeader.ForeColor = ActiveHeaderForeColor
                    Else
                        MyHeader.SuperHeaderType = InActiveHeaderType
                        MyHeader.ForeColor = InActiveHeaderForeColor
                    End If
                End While
            Finally
                If TypeOf MyEnumerator Is IDisposable Then CType(MyEnumerator, IDisposable).Dispose()
            End Try
        End If
    End Sub

    Public ReadOnly Property ActiveHeaderType() As SuperHeaderTypeEnum
        Get
            Dim MyReturn As SuperHeaderTypeEnum

            ' The schema is matched by its integer value. 2 and 5 map to black, 0 and 3 to
            ' blue, 1 and 4 to silver, and any other value falls back to blue.
            Select Case CInt(ColorSchema)

                Case 2, 5
                    MyReturn = SuperHeaderTypeEnum.SHT_Black_Active
                Case 0, 3
                    MyReturn = SuperHeaderTypeEnum.SHT_Blue_Active
                Case 1, 4
                    MyReturn = SuperHeaderTypeEnum.SHT_Silver_Active
                Case Else
                    MyReturn = SuperHeaderTypeEnum.SHT_Blue_Active
            End Select

            Return MyReturn
        End Get
    End Property

    Public ReadOnly Property InActiveHeaderType() As SuperHeaderTypeEnum
        Get
            Dim MyReturn As SuperHeaderTypeEnum
            ' This uses the same integer grouping as ActiveHeaderType, with the inactive
            ' variants.
            Select Case CInt(ColorSchema)
                Case 2, 5
                    MyReturn = SuperHeaderTypeEnum.SHT_Black_Inactive
                Case 1, 4
                    MyReturn = SuperHeaderTypeEnum.SHT_Silver_Inactive
                Case 0, 3
                    MyReturn = SuperHeaderTypeEnum.SHT_Blue_Inactive
                Case Else
                    MyReturn = SuperHeaderTypeEnum.SHT_Blue_Inactive
            End Select

            Return MyReturn
        End Get
    End Property

    Public ReadOnly Property ActiveHeaderForeColor() As Color
        Get
            Return Color.Black
        End Get
    End Property

    Public ReadOnly Property InActiveHeaderForeColor() As Color
        Get
            Dim MyReturn As Color
            ' Every branch returns black, so the schema does not change the inactive fore
            ' colour.
            Select Case CInt(ColorSchema)
                Case 0, 3
                    MyReturn = Color.Black
                Case 1, 4
                    MyReturn = Color.Black
                Case 2, 5
                    MyReturn = Color.Black
                Case Else
                    MyReturn = Color.Black
            End Select
            Return MyReturn
        End Get
    End Property

#End Region

#Region "ISuperToolTip"

    Public Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips
        Get
            Dim MyForm As Form
            Dim MyReturn As Boolean
            Dim InterfaceType As Type
            Dim Flag As Boolean

            ' FindForm returns Nothing until the control is placed on a form. In that case
            ' tooltips report False.
            MyForm = FindForm()

            Flag = MyForm IsNot Nothing

            If Flag Then
                ' The interface is looked up by its short name on the hosting form's type.
                ' Tooltip settings come from the form only when it implements ISuperToolTip.
                InterfaceType = MyForm.GetType.GetInterface(GetType(ISuperToolTip).Name)

                If InterfaceType IsNot Nothing Then
                    Flag = InterfaceType.IsInterface
                Else
                    Flag = False
                End If
            End If

            If Flag Then
                MyReturn = CType(MyForm, ISuperToolTip).ShowToolTips
            Else
                MyReturn = False
            End If

            Return MyReturn

        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' This returns Nothing when there is no hosting form or the form does not implement
    ''' ISuperToolTip.
    ''' </summary>
    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            Dim MyForm As Form

            Dim InterfaceType As Type
            Dim Flag As Boolean

            MyForm = FindForm()

            Flag = MyForm IsNot Nothing

            If Flag Then
                InterfaceType = MyForm.GetType.GetInterface(GetType(ISuperToolTip).Name)

                If InterfaceType IsNot Nothing Then
                    Flag = InterfaceType.IsInterface
                Else
                    Flag = False
                End If
            End If

            If Flag Then
                Return CType(MyForm, ISuperToolTip).C1SuperTooltip
            End If

            Return Nothing

        End Get
    End Property

#End Region

#Region "ILicense"

    ''' <summary>
    ''' The licence comes from the hosting form when it implements ILicense. Otherwise it falls
    ''' back to LicenseEnum.License_2006.
    ''' </summary>
    Public ReadOnly Property License() As LicenseEnum Implements ILicense.License
        Get
            Dim MyForm As Form

            Dim InterfaceType As Type

            Dim flag As Boolean

            MyForm = FindForm()

            flag = MyForm IsNot Nothing

            If flag Then
                InterfaceType = MyForm.GetType.GetInterface(GetType(ILicense).Name)

                If InterfaceType IsNot Nothing Then
                    flag = InterfaceType.IsInterface
                Else
                    flag = False
                End If

                If flag Then
                    Return CType(MyForm, ILicense).License
                End If
            End If

            Return CType(0, LicenseEnum)

        End Get
    End Property

#End Region

    Public Sub Clear()
        Dim flag As Boolean
        ' This removes child controls only. The header collection is left untouched.
        flag = Controls.Count > 0
        If flag Then
            Try
                ControlHelper.RemoveAll(Me)
            Catch e0 As Exception

            End Try
        End If
    End Sub

End Class
