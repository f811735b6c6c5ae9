' A custom-painted WinForms base control for tab-style containers. It owns a page collection, a
' hosted panel and a set of font and color metrics. Nearly every property change runs the
' overridable Recalculate and then Invalidate, so derived controls do their layout in Recalculate.
' Page-collection notifications, selection, mouse and page hooks are empty overridables that
' derived controls fill in. Mouse input reaches the Friend Do* hooks before the base raises the
' public events. RecursiveMonitor wires child controls' focus and hover events into PageGotFocus,
' PageLostFocus and the page mouse hooks.
Imports System.ComponentModel

''' <summary>
''' DesignerAttribute is inherited, so the Windows Forms designer uses CPTabControlDesigner for this
''' control and for any derived control that doesn't declare its own designer.
''' </summary>
<Designer(GetType(CPTabControlDesigner))> _
Public Class CPTabBase
    Implements Cydalio.Common.IColorSchema

#Region "Events"

    ''' <summary>
    ''' SelectionChanging and SelectionChanged are raised only through the public
    ''' OnSelectionChanging and OnSelectionChanged methods. Nothing in this class calls those
    ''' methods, so derived controls decide when a selection change is announced.
    ''' </summary>
    Public Event SelectionChanging As EventHandler
    Public Event SelectionChanged As EventHandler
    ''' <summary>
    ''' PageGotFocus and PageLostFocus fire through OnPageEnter and OnPageLeave when a child control
    ''' wired by RecursiveMonitor gains or loses focus.
    ''' </summary>
    Public Event PageGotFocus As EventHandler
    Public Event PageLostFocus As EventHandler
    Public Event PopupMenuDisplay As CancelEventHandler
    ''' <summary>
    ''' The four drag events are raised only through OnPageDragStart, OnPageDragMove, OnPageDragEnd
    ''' and OnPageDragQuit, each passing the mouse arguments through unchanged.
    ''' </summary>
    Public Event PageDragStart As MouseEventHandler
    Public Event PageDragMove As MouseEventHandler
    Public Event PageDragEnd As MouseEventHandler
    Public Event PageDragQuit As MouseEventHandler

#End Region  ' Events

    ' Variables :'
    Protected mvarHostPanel As SuperHostPanel
    ''' <summary>
    ''' mvarDefaultFont and mvarDefaultColor record whether the control follows the system menu font
    ''' and the system control color. OnPreferenceChanged and OnSystemColorsChanged refresh only
    ''' when the matching flag is True.
    ''' </summary>
    Protected mvarDrawBorder, mvarDefaultColor, mvarDefaultFont, mvarRecordFocus As Boolean
    ''' <summary>
    ''' mvarTabAreaColor is derived from the back color by DefineBackgroundColorFromBaseColor, and
    ''' TabAreaColor can overwrite it until the next DefineBackColor call derives it again.
    ''' </summary>
    Protected mvarDrawBorderColor, mvarTextColor, mvarTextInactiveColor, mvarTabAreaColor, mvarHeaderStartColor, mvarHeaderEndColor, mvarHeaderForeColor As Color
    ''' <summary>
    ''' The offsets are plain integers with no range check.
    ''' </summary>
    Protected mvarControlTopOffset, mvarControlLeftOffset, mvarControlRightOffset, mvarControlBottomOffset As Integer
    ''' <summary>
    ''' mvarTextHeight is the current font's Height, set by DefineFont; the image size starts at 16
    ''' by 16 in the constructor.
    ''' </summary>
    Protected mvarTextHeight, mvarImageHeight, mvarImageWidth As Integer
    ''' <summary>
    ''' DefineFont assigns only the top and bottom extras, splitting the height difference between
    ''' text and image. The left and right extras are not assigned in this class and stay 0.
    ''' </summary>
    Protected mvarImageGapTopExtra, mvarImageGapBottomExtra, mvarImageGapLeftExtra, mvarImageGapRightExtra As Integer
    ''' <summary>
    ''' Both indexes start at -1, matching the DefaultValue(-1) declared on SelectedPageIndex.
    ''' </summary>
    Protected mvarSelectedPageIndex, mvarStartPageIndex As Integer
    Protected mvarImageList As ImageList
    ''' <summary>
    ''' Created in the constructor with Me as owner; the CPTabPages getter recreates it with the
    ''' same six handlers if it is ever Nothing.
    ''' </summary>
    Protected mvarTabPages As CPTabPages
    Protected mvarSuperHeaderType As SuperHeaderTypeEnum

#Region "Constructors"

    Public Sub New()
        ' UserPaint with AllPaintingInWmPaint and OptimizedDoubleBuffer makes WinForms paint the
        ' control in one pass into an off-screen buffer, avoiding flicker. Selectable lets the
        ' control receive focus, and SupportsTransparentBackColor allows a BackColor with alpha
        ' below 255.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True) ' Force redraw on resize'
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True) ' Faster
        Me.SetStyle(ControlStyles.Selectable, True)

        InitializeComponent()

        ' The default colors derive from Control.DefaultForeColor. The inactive text color is the
        ' text color at alpha 128; it is fixed here and not recomputed when TextColor or ForeColor
        ' later change.
        mvarDrawBorderColor = ControlPaint.LightLight(Control.DefaultForeColor)
        mvarTextColor = Control.DefaultForeColor
        mvarTextInactiveColor = Color.FromArgb(128, mvarTextColor)
        mvarHeaderStartColor = Color.FromArgb(59, 135, 255)  ' System Highlight color is Color.FromArgb(10, 36, 106)'
        mvarHeaderEndColor = Color.FromArgb(49, 106, 197)
        mvarHeaderForeColor = Color.White
        mvarSuperHeaderType = SuperHeaderTypeEnum.SHT_Dashboard
        mvarDrawBorder = False
        mvarImageHeight = 16
        mvarImageWidth = 16
        mvarSelectedPageIndex = -1
        mvarStartPageIndex = -1
        mvarRecordFocus = True

        ' The collection's six notifications are routed to the overridable page hooks, which are
        ' empty in this class, so derived controls react to page changes by overriding them.
        mvarTabPages = New CPTabPages(Me)
        AddHandler mvarTabPages.Clearing, AddressOf Me.OnPagesClearing
        AddHandler mvarTabPages.Cleared, AddressOf Me.OnPagesCleared
        AddHandler mvarTabPages.Inserting, AddressOf Me.OnPageInserting
        AddHandler mvarTabPages.Inserted, AddressOf Me.OnPageInserted
        AddHandler mvarTabPages.Removing, AddressOf Me.OnPageRemoving
        AddHandler mvarTabPages.Removed, AddressOf Me.OnPageRemoved

        ' The host panel is the one child this constructor adds to Controls. Its MouseEnter and
        ' MouseLeave go to the same hooks RecursiveMonitor wires for child controls. It starts at
        ' 0 by 0, so it takes no visible area until something resizes it.
        mvarHostPanel = New SuperHostPanel()
        mvarHostPanel.Location = New Point(-1, -1) ' resolve win98 'double' border problem
        mvarHostPanel.Size = New Size(0, 0)
        AddHandler mvarHostPanel.MouseEnter, New EventHandler(AddressOf Me.OnPageMouseEnter)
        AddHandler mvarHostPanel.MouseLeave, New EventHandler(AddressOf Me.OnPageMouseLeave)
        Me.Controls.AddRange(New Control() {mvarHostPanel})

        ' DefineFont and DefineBackColor are called directly, not through the Font and BackColor
        ' properties, so mvarDefaultFont and mvarDefaultColor keep their initial False here.
        ' DefineFont's assignment to MyBase.Font can still raise OnFontChanged, which runs the
        ' overridable Recalculate while construction is in progress.
        DefineFont(SystemInformation.MenuFont)
        DefineBackColor(SystemColors.Control)
        ' The schema is assigned directly, bypassing the ColorSchema setter and its Recalculate
        ' and Invalidate.
        mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Whidbey
    End Sub

#End Region  ' Constructors

#Region "Main Methods"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Recalculate
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub Recalculate()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Define Font
    ''' </summary>
    ''' <param name="MyNewFont"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub DefineFont(ByVal MyNewFont As Font)
        Dim MyImageHeightAdjust As Integer
        Dim MyLargerImage As Boolean
        ' Assigning MyBase.Font skips this class's Font override, so mvarDefaultFont is left
        ' unchanged; the Font setter sets that flag itself before calling here.
        MyBase.Font = MyNewFont
        mvarTextHeight = MyNewFont.Height
        MyLargerImage = mvarImageHeight >= mvarTextHeight
        ' When the image is at least as tall as the text, no extra gap is added. With the 16-pixel
        ' image, any text height of 16 or less lands in this branch.
        If MyLargerImage Then
            mvarImageGapTopExtra = 0
            mvarImageGapBottomExtra = 0
        Else
            MyImageHeightAdjust = mvarTextHeight - mvarImageHeight
            ' CInt rounds halves to even. Text height 21 gives a surplus of 5; 2.5 rounds to 2, so
            ' top is 2 and bottom is 3. Text height 23 gives a surplus of 7; 3.5 rounds to 4, so
            ' top is 4 and bottom is 3. Top plus bottom always equals the surplus.
            mvarImageGapTopExtra = CInt(MyImageHeightAdjust / 2)
            mvarImageGapBottomExtra = MyImageHeightAdjust - mvarImageGapTopExtra
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Defines the base color
    ''' </summary>
    ''' <param name="MyNewColor">Color</param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub DefineBackColor(ByVal MyNewColor As Color)
        ' Setting MyBase.BackColor directly keeps the BackColor override and its mvarDefaultColor
        ' update out of this path. The tab area color is then recomputed from the new base,
        ' replacing any value set through TabAreaColor.
        MyBase.BackColor = MyNewColor
        mvarTabAreaColor = DefineBackgroundColorFromBaseColor(MyNewColor)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Define Background Color From Base Color
    ''' </summary>
    ''' <param name="MyBaseBackColor"></param>
    ''' <returns></returns>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Function DefineBackgroundColorFromBaseColor(ByVal MyBaseBackColor As Color) As Color
        Dim MyNewR, MyNewG, MyNewB As Integer
        Dim MyDarker As Boolean
        ' Two exact RGB triples are checked first and mapped to fixed lighter colors. Only red,
        ' green and blue are compared, so alpha doesn't affect the match.
        MyDarker = (MyBaseBackColor.R = 212 AndAlso MyBaseBackColor.G = 208 AndAlso MyBaseBackColor.B = 200)
        If MyDarker Then
            Return Color.FromArgb(247, 243, 233)
        End If
        MyDarker = (MyBaseBackColor.R = 236 AndAlso MyBaseBackColor.G = 233 AndAlso MyBaseBackColor.B = 216)
        If MyDarker Then
            Return Color.FromArgb(255, 251, 233)
        End If
        ' Any other color moves each channel halfway toward 255, with CInt rounding halves to
        ' even. For example, (100, 150, 201) gives 255 - 77.5 = 177.5, which rounds to 178; 255 -
        ' 52.5 = 202.5, which rounds to 202; and 255 - 27 = 228. The result is (178, 202, 228).
        MyNewR = CInt(255 - ((255 - MyBaseBackColor.R) / 2))
        MyNewG = CInt(255 - ((255 - MyBaseBackColor.G) / 2))
        MyNewB = CInt(255 - ((255 - MyBaseBackColor.B) / 2))
        ' The three-argument FromArgb yields a fully opaque color, so any transparency in the base
        ' color is dropped from the tab area color.
        Return Color.FromArgb(MyNewR, MyNewG, MyNewB)
    End Function

#End Region  ' Main Methods

#Region "Helper Methods"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Recursive Monitor
    ''' </summary>
    ''' <param name="MyTopControl"></param>
    ''' <param name="MyMonitor"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub RecursiveMonitor(ByVal MyTopControl As Control, ByVal MyMonitor As Boolean)
        ' The loop visits only the immediate children of MyTopControl; their own children are not
        ' reached by this method. True wires the four focus and hover handlers, and False removes
        ' the same four. Two True calls on one control attach each handler twice, so calls should
        ' be paired.
        Dim MyControl As Control
        Dim MyHasNoChildren As Boolean
        ' A control with no children returns at once, and nothing is wired or unwired.
        MyHasNoChildren = MyTopControl.Controls.Count <= 0
        If MyHasNoChildren Then Exit Sub
        For Each MyControl In MyTopControl.Controls
            If MyMonitor Then
                ' GotFocus and LostFocus are used rather than Enter and Leave. PageGotFocus and
                ' PageLostFocus therefore fire for each wired child as focus moves between
                ' children of the same page.
                AddHandler MyControl.GotFocus, AddressOf Me.OnPageEnter
                AddHandler MyControl.LostFocus, AddressOf Me.OnPageLeave
                AddHandler MyControl.MouseEnter, AddressOf Me.OnPageMouseEnter
                AddHandler MyControl.MouseLeave, AddressOf Me.OnPageMouseLeave
            Else
                RemoveHandler MyControl.GotFocus, AddressOf Me.OnPageEnter
                RemoveHandler MyControl.LostFocus, AddressOf Me.OnPageLeave
                RemoveHandler MyControl.MouseEnter, AddressOf Me.OnPageMouseEnter
                RemoveHandler MyControl.MouseLeave, AddressOf Me.OnPageMouseLeave
            End If
        Next
    End Sub

#End Region  ' Helper Methods

#Region "Event Overrides"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Preference Changed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub OnPreferenceChanged(ByVal sender As Object, ByVal e As Microsoft.Win32.UserPreferenceChangedEventArgs)
        ' The control refreshes only while it follows the system menu font, so a font set
        ' explicitly to something else is kept across preference changes.
        If mvarDefaultFont Then
            DefineFont(SystemInformation.MenuFont)
            Recalculate()
            Invalidate()
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Image List Handle Recreated
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub OnImageListHandleRecreated(ByVal sender As Object, ByVal e As EventArgs)
        ' Runs when the attached ImageList recreates its handle. Recalculate picks up the changed
        ' images, and Invalidate repaints them.
        Recalculate()
        Invalidate()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Font Changed
    ''' </summary>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
        ' The base call runs first and raises FontChanged; then Recalculate and Invalidate refresh
        ' the control. DefineFont's MyBase.Font assignment also arrives here when the font
        ' actually changes.
        MyBase.OnFontChanged(e)
        Recalculate()
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        ' The base call comes first here, so Resize subscribers run before Recalculate.
        MyBase.OnResize(e)
        Recalculate()
        Invalidate()
    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        ' Recalculate runs before the base call here. In WinForms the base OnSizeChanged also
        ' calls OnResize, so one size change runs Recalculate and Invalidate twice.
        Recalculate()
        Invalidate()
        MyBase.OnSizeChanged(e)
    End Sub

    Protected Overrides Sub OnSystemColorsChanged(ByVal e As EventArgs)
        ' Control.DefaultBackColor is the system control color. A control that follows system
        ' colors picks up the new color and a freshly derived tab area color; any other back color
        ' is left alone.
        If mvarDefaultColor Then
            DefineBackColor(Control.DefaultBackColor)
            Recalculate()
            Invalidate()
        End If
        MyBase.OnSystemColorsChanged(e)
    End Sub

#End Region  ' Event Overrides

#Region "Find Focus"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' FindFocus
    ''' </summary>
    ''' <param name="MyRootControl"></param>
    ''' <returns></returns>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Function FindFocus(ByVal MyRootControl As Control) As Control
        Dim MyFocusedControl, MyControl As Control
        Dim MyHasFocus As Boolean
        ' Searches depth-first, checking each control before its children in Controls order, and
        ' returns the first control whose Focused is True. It returns Nothing when no control in
        ' the tree holds focus. Focused is True only on the focus owner itself, unlike
        ' ContainsFocus, which is also True on its ancestors.
        MyHasFocus = MyRootControl.Focused
        If MyHasFocus Then
            FindFocus = MyRootControl
            Exit Function
        End If
        For Each MyControl In MyRootControl.Controls
            MyFocusedControl = FindFocus(MyControl)
            MyHasFocus = Not (MyFocusedControl Is Nothing)
            If MyHasFocus Then
                FindFocus = MyFocusedControl
                Exit Function
            End If
        Next
        ' The result is Nothing only after every child subtree has been searched without finding
        ' focus.
        FindFocus = Nothing
    End Function

#End Region  ' Find Focus

#Region "Border and Offsets"

    <Category("CPTabBase")> _
    Public Property DrawBorder() As Boolean
        Get
            Return mvarDrawBorder
        End Get
        Set(ByVal value As Boolean)
            Dim MyDrawBorderHasChanged As Boolean
            ' Like the other setters below, this compares against the stored value first, so
            ' assigning the current value causes no Recalculate or repaint.
            MyDrawBorderHasChanged = mvarDrawBorder <> value
            If MyDrawBorderHasChanged Then
                mvarDrawBorder = value
                Recalculate()
                Invalidate()
            End If
        End Set
    End Property

    <Category("CPTabBase")> _
    Public Property DrawBorderColor() As Color
        Get
            Return mvarDrawBorderColor
        End Get
        Set(ByVal value As Color)
            Dim MyDrawBorderColorHasChanged As Boolean
            ' Color.Equals compares more than the ARGB value: it also checks whether the color is
            ' named or known. A named color and an unnamed color with the same channels therefore
            ' count as different and trigger a refresh.
            MyDrawBorderColorHasChanged = Not (mvarDrawBorderColor.Equals(value))
            If MyDrawBorderColorHasChanged Then
                mvarDrawBorderColor = value
                Recalculate()
                Invalidate()
            End If
        End Set
    End Property

    <Category("CPTabBase")> _
    Public Property ControlBottomOffset() As Integer
        Get
            Return mvarControlBottomOffset
        End Get
        Set(ByVal value As Integer)
            Dim MyOffsetHasChanged As Boolean
            MyOffsetHasChanged = mvarControlBottomOffset <> value
            If MyOffsetHasChanged Then
                mvarControlBottomOffset = value
                ' The offset setters store the value and call Recalculate, but not Invalidate, so
                ' any repaint after an offset change depends on what Recalculate does.
                Recalculate()
            End If
        End Set
    End Property

    <Category("CPTabBase")> _
    Public Property ControlLeftOffset() As Integer
        Get
            Return mvarControlLeftOffset
        End Get
        Set(ByVal value As Integer)
            Dim MyOffsetHasChanged As Boolean
            MyOffsetHasChanged = mvarControlLeftOffset <> value
            If MyOffsetHasChanged Then
                mvarControlLeftOffset = value
                Recalculate()
            End If
        End Set
    End Property

    <Category("CPTabBase")> _
    Public Property ControlRightOffset() As Integer
        Get
            Return mvarControlRightOffset
        End Get
        Set(ByVal value As Integer)
            Dim MyOffsetHasChanged As Boolean
            MyOffsetHasChanged = mvarControlRightOffset <> value
            If MyOffsetHasChanged Then
                mvarControlRightOffset = value
                Recalculate()
            End If
        End Set
    End Property

    <Category("CPTabBase")> _
    Public Property ControlTopOffset() As Integer
        Get
            Return mvarControlTopOffset
        End Get
        Set(ByVal value As Integer)
            Dim MyOffsetHasChanged As Boolean
            MyOffsetHasChanged = mvarControlTopOffset <> value
            If MyOffsetHasChanged Then
                mvarControlTopOffset = value
                Recalculate()
            End If
        End Set
    End Property

#End Region  ' Border and Offsets

#Region "Overriden Properties"

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Return MyBase.CreateParams
        End Get
    End Property

    Protected Overrides ReadOnly Property DefaultImeMode() As ImeMode
        Get
            ' ImeMode.Inherit makes the control take its input-method mode from its parent unless
            ' ImeMode is set.
            Return ImeMode.Inherit
        End Get
    End Property

    Protected Overrides ReadOnly Property DefaultSize() As Size
        Get
            ' A new instance gets 200 by 100, including one dropped on a form in the designer.
            Return New Size(200, 100)
        End Get
    End Property

    <Category("Appearance")> _
    Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            Dim MyBackColorHasChanged As Boolean
            MyBackColorHasChanged = Not (Me.BackColor.Equals(value))
            If MyBackColorHasChanged Then
                ' The flag is True only when the new color equals SystemColors.Control. Because
                ' Color.Equals also compares names, an unnamed color with the same channels
                ' doesn't count, and the control then stops following system color changes.
                mvarDefaultColor = value.Equals(SystemColors.Control)
                ' DefineBackColor also recomputes mvarTabAreaColor, overwriting any value set
                ' earlier through TabAreaColor.
                DefineBackColor(value)
                Recalculate()
                Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance")> _
    Public Overrides Property Font() As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As Font)
            Dim MyFontHasChanged, MyIsNotNothing As Boolean
            MyIsNotNothing = (Not (Value Is Nothing))
            ' Assigning Nothing is ignored. This setter therefore never resets the font to the
            ' parent's, as the base Control.Font setter would for Nothing.
            If Not MyIsNotNothing Then Return
            ' The change test uses reference identity. A different Font object with the same
            ' family, size and style still counts as a change, while assigning the same object
            ' twice does not.
            MyFontHasChanged = (Not (Value Is MyBase.Font))
            If MyFontHasChanged Then
                ' The flag is True only when the value equals the current system menu font, which
                ' lets OnPreferenceChanged follow later menu-font changes.
                mvarDefaultFont = Value.Equals(SystemInformation.MenuFont)
                DefineFont(Value)
                Recalculate()
                Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance")> _
    Public Overrides Property ForeColor() As Color
        Get
            ' ForeColor reads and writes mvarTextColor, the same field as TextColor.
            ' MyBase.ForeColor is never assigned here, so the base ForeColor value and
            ' ForeColorChanged are not updated by this setter.
            Return mvarTextColor
        End Get
        Set(ByVal value As Color)
            Dim MyForeColorHasChanged As Boolean
            MyForeColorHasChanged = Not (mvarTextColor.Equals(value))
            If MyForeColorHasChanged Then
                mvarTextColor = value
                Recalculate()
                Invalidate()
            End If
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Controls() As System.Windows.Forms.Control.ControlCollection
        Get
            ' Shadowing Controls with Hidden serialization stops the designer from writing child
            ' controls, the host panel among them, into generated code. Pages are serialized
            ' through CPTabPages instead, which is marked Content.
            Return MyBase.Controls
        End Get
    End Property

#End Region  ' Overriden Properties

#Region "Properties"

    <Category("CPTabBase"), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property CPTabPages() As CPTabPages
        Get
            ' The constructor always creates the collection, so this branch runs only if
            ' mvarTabPages has been set to Nothing. It must attach the same six handlers as the
            ' constructor so page notifications keep reaching the hooks.
            If mvarTabPages Is Nothing Then
                mvarTabPages = New CPTabPages(Me)

                AddHandler mvarTabPages.Clearing, AddressOf Me.OnPagesClearing
                AddHandler mvarTabPages.Cleared, AddressOf Me.OnPagesCleared
                AddHandler mvarTabPages.Inserting, AddressOf Me.OnPageInserting
                AddHandler mvarTabPages.Inserted, AddressOf Me.OnPageInserted
                AddHandler mvarTabPages.Removing, AddressOf Me.OnPageRemoving
                AddHandler mvarTabPages.Removed, AddressOf Me.OnPageRemoved
            End If
            Return mvarTabPages
        End Get
    End Property

    <Category("CPTabBase"), _
    Description("The ImageList control used by the group bar for displaying images on the Pages.")> _
    Public Property ImageList() As ImageList
        Get
            Return mvarImageList
        End Get
        Set(ByVal value As ImageList)
            Dim MyImageListIsSet As Boolean
            ' MyImageListIsSet first holds whether value is Nothing. Assigning Nothing returns at
            ' once, so an attached ImageList can't be detached through this property.
            MyImageListIsSet = value Is Nothing
            If MyImageListIsSet Then Return
            MyImageListIsSet = mvarImageList IsNot Nothing
            ' The RecreateHandle handler is removed from the previous list before the swap, so an
            ' image list that is no longer attached can't trigger Recalculate on this control.
            If MyImageListIsSet Then RemoveHandler mvarImageList.RecreateHandle, AddressOf Me.OnImageListHandleRecreated
            mvarImageList = value
            MyImageListIsSet = mvarImageList IsNot Nothing
            If MyImageListIsSet Then AddHandler mvarImageList.RecreateHandle, AddressOf Me.OnImageListHandleRecreated
            ' There is no equality check here, so assigning the same ImageList again removes and
            ' re-adds the handler and still recalculates.
            Recalculate()
            Invalidate()
        End Set
    End Property

    <Category("CPTabBase"), _
    DefaultValue(True)> _
    Public Overridable Property RecordFocus() As Boolean
        Get
            Return mvarRecordFocus
        End Get
        Set(ByVal Value As Boolean)
            Dim MyRecordFocusHasChanged As Boolean
            ' RecordFocus only stores the flag and triggers no refresh. Nothing in this class
            ' reads mvarRecordFocus, so its effect depends on derived controls.
            MyRecordFocusHasChanged = mvarRecordFocus <> Value
            If MyRecordFocusHasChanged Then
                mvarRecordFocus = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' These accessors are empty, so the base getter returns the type's default, 0 here, and the
    ''' setter discards the value. The property is Overridable so derived controls can supply the
    ''' selection.
    ''' </summary>
    <DefaultValue(-1), _
    Browsable(False)> _
    Public Overridable Property SelectedPageIndex() As Integer
        Get
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property

    ''' <summary>
    ''' Like SelectedPageIndex, the empty getter returns Nothing and the setter discards the page
    ''' until a derived control overrides it.
    ''' </summary>
    <Browsable(False)> _
    Public Overridable Property SelectedTabPage() As CPTabPage
        Get
        End Get
        Set(ByVal value As CPTabPage)
        End Set
    End Property

    Public Property TabAreaColor() As Color
        Get
            ' A value set here lasts only until the next DefineBackColor call, through BackColor
            ' or a followed system color change, which derives the tab area color again.
            Return mvarTabAreaColor
        End Get
        Set(ByVal value As Color)
            Dim MyTabAreaColorHasChanged As Boolean
            MyTabAreaColorHasChanged = Not (mvarTabAreaColor.Equals(value))
            If MyTabAreaColorHasChanged Then
                mvarTabAreaColor = value
                Recalculate()
                Invalidate()
            End If
        End Set
    End Property

    Public Property TextColor() As Color
        Get
            ' TextColor shares mvarTextColor with ForeColor, and the two setters behave alike, so
            ' a change through either is visible through the other.
            Return mvarTextColor
        End Get
        Set(ByVal value As Color)
            Dim MyForeColorHasChanged As Boolean
            MyForeColorHasChanged = Not (mvarTextColor.Equals(value))
            If MyForeColorHasChanged Then
                mvarTextColor = value
                Recalculate()
                Invalidate()
            End If
        End Set
    End Property

    Public Property TextInactiveColor() As Color
        Get
            ' Changing TextColor doesn't touch this value; the alpha-128 default from the
            ' constructor stays until it is set here.
            Return mvarTextInactiveColor
        End Get
        Set(ByVal value As Color)
            Dim MyForeColorHasChanged As Boolean
            MyForeColorHasChanged = Not (mvarTextInactiveColor.Equals(value))
            If MyForeColorHasChanged Then
                mvarTextInactiveColor = value
                Recalculate()
                Invalidate()
            End If
        End Set
    End Property

#End Region  ' Properties

#Region "Page Events"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Pages Clearing
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub OnPagesClearing()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Pages Cleared
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub OnPagesCleared()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Page Inserting
    ''' </summary>
    ''' <param name="MyIndex"></param>
    ''' <param name="MyPage"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub OnPageInserting(ByVal MyIndex As Integer, ByVal MyPage As CPTabPage)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Page Inserted
    ''' </summary>
    ''' <param name="MyIndex"></param>
    ''' <param name="MyPage"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub OnPageInserted(ByVal MyIndex As Integer, ByVal MyPage As CPTabPage)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On PageRemoving
    ''' </summary>
    ''' <param name="MyIndex"></param>
    ''' <param name="MyPage"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub OnPageRemoving(ByVal MyIndex As Integer, ByVal MyPage As CPTabPage)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Page Removed
    ''' </summary>
    ''' <param name="MyIndex"></param>
    ''' <param name="MyPage"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub OnPageRemoved(ByVal MyIndex As Integer, ByVal MyPage As CPTabPage)
    End Sub

#End Region  ' Page Events

#Region "Raise Events"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Selection Changing
    ''' </summary>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Public Overridable Sub OnSelectionChanging(ByVal e As EventArgs)
        ' Public, so any caller can announce a selection change; the event args pass through
        ' unchanged.
        RaiseEvent SelectionChanging(Me, e)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Selection Changed
    ''' </summary>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Public Overridable Sub OnSelectionChanged(ByVal e As EventArgs)
        RaiseEvent SelectionChanged(Me, e)
    End Sub

#End Region  ' Raise Events

#Region "Mouse Events"

    ''' <summary>
    ''' The Do* hooks are empty in this class and have Friend scope. Other types in the same
    ''' assembly can call them, as can the mouse overrides below.
    ''' </summary>
    Friend Overridable Sub DoMouseUp(ByVal e As MouseEventArgs)
    End Sub

    Friend Overridable Sub DoMouseMove(ByVal e As MouseEventArgs)
    End Sub

    Friend Overridable Sub DoMouseDown(ByVal e As MouseEventArgs)
    End Sub

    Friend Overridable Sub DoMouseLeave(ByVal e As EventArgs)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Mouse Down
    ''' </summary>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' The Do* hook runs before the base call. A derived override of DoMouseDown therefore acts
        ' before handlers of the public MouseDown event, which the base raises.
        DoMouseDown(e)
        MyBase.OnMouseDown(e)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Mouse Up
    ''' </summary>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        DoMouseUp(e)
        MyBase.OnMouseUp(e)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Mouse Leave
    ''' </summary>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        ' Mouse leave follows the same order: the derived hook runs first, then the base raises
        ' MouseLeave.
        DoMouseLeave(e)
        MyBase.OnMouseLeave(e)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Mouse Move
    ''' </summary>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        DoMouseMove(e)
        MyBase.OnMouseMove(e)
    End Sub

#End Region  ' Mouse Events

#Region "Page events"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Page Enter
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub OnPageEnter(ByVal sender As Object, ByVal e As EventArgs)
        ' The sender is dropped, and PageGotFocus is raised with Me as sender, so subscribers
        ' can't tell which child control received focus.
        OnPageGotFocus(e)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Page Leave
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub OnPageLeave(ByVal sender As Object, ByVal e As EventArgs)
        ' As with OnPageEnter, the child control that lost focus is not passed on.
        OnPageLostFocus(e)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Page Got Focus
    ''' </summary>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Public Overridable Sub OnPageGotFocus(ByVal e As EventArgs)
        RaiseEvent PageGotFocus(Me, e)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Page Lost Focus
    ''' </summary>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Public Overridable Sub OnPageLostFocus(ByVal e As EventArgs)
        RaiseEvent PageLostFocus(Me, e)
    End Sub

#End Region  ' Page events

#Region "Page Drag Events"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Page DragStart
    ''' </summary>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Public Overridable Sub OnPageDragStart(ByVal e As MouseEventArgs)
        ' Raising is public, so drag tracking can live in derived controls while this class only
        ' exposes the events.
        RaiseEvent PageDragStart(Me, e)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Page DragMove
    ''' </summary>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Public Overridable Sub OnPageDragMove(ByVal e As MouseEventArgs)
        RaiseEvent PageDragMove(Me, e)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Page DragEnd
    ''' </summary>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Public Overridable Sub OnPageDragEnd(ByVal e As MouseEventArgs)
        RaiseEvent PageDragEnd(Me, e)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Page DragQuit
    ''' </summary>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Public Overridable Sub OnPageDragQuit(ByVal e As MouseEventArgs)
        RaiseEvent PageDragQuit(Me, e)
    End Sub

#End Region  ' Page Drag Events

#Region "Page Mouse"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Page Mouse Down
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub OnPageMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim MyControl As Control
        Dim MyControlHasFocus, MyControlException As Boolean
        ' CType throws InvalidCastException when sender is not a Control. A Nothing sender yields
        ' Nothing, and the method then does nothing.
        MyControl = CType(sender, Control)
        MyControlException = MyControl Is Nothing
        If Not MyControlException Then
            ' MyControlHasFocus holds True when the control does not contain focus. Focus moves to
            ' the clicked control only when neither it nor any descendant already holds it, so a
            ' click doesn't take focus away from a focused child.
            MyControlHasFocus = Not (MyControl.ContainsFocus)
            If MyControlHasFocus Then MyControl.Focus()
        End If
    End Sub

#End Region  ' Page Mouse

#Region "Page EventHandlers"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Page Mouse Enter
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub OnPageMouseEnter(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Page Mouse Leave
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub OnPageMouseLeave(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Selects Page
    ''' </summary>
    ''' <param name="MyPage"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub SelectPage(ByVal MyPage As CPTabPage)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Deselect Page
    ''' </summary>
    ''' <param name="MyPage"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub DeselectPage(ByVal MyPage As CPTabPage)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Add Tab Page
    ''' </summary>
    ''' <param name="MyPage"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub AddTabPage(ByVal MyPage As CPTabPage)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Removes Tab Page
    ''' </summary>
    ''' <param name="MyPage"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub RemoveTabPage(ByVal MyPage As CPTabPage)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Change Page
    ''' </summary>
    ''' <param name="MyPage"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub ChangePage(ByVal MyPage As CPTabPage)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Change Page Visible by Page Object
    ''' </summary>
    ''' <param name="MyPage"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub ChangePageVisible(ByVal MyPage As CPTabPage)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Change Page visible by Page Index
    ''' </summary>
    ''' <param name="MyIndex"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub ChangePageVisible(ByVal MyIndex As Integer)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Handle showing Tab Page
    ''' </summary>
    ''' <param name="MyPage"></param>
    ''' <param name="MyControl"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub HandleShowingTabPage(ByVal MyPage As CPTabPage, ByVal MyControl As System.Windows.Forms.Control)
    End Sub

#End Region  '  Page EventHandlers

#Region "On Page Property Changed"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Page Property Changed
    ''' </summary>
    ''' <param name="MyPage"></param>
    ''' <param name="MyProperty"></param>
    ''' <param name="oldValue"></param>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub OnPagePropertyChanged(ByVal MyPage As CPTabPage, ByVal MyProperty As Integer, ByVal oldValue As Object)
    End Sub

#End Region  ' On Page Property Changed

#Region "PropertyStore Handler"

    ''' <summary>
    ''' mvarColorSchema is a public auto-implemented property, not a field; its backing store holds
    ''' the schema that ColorSchema reads and writes.
    ''' </summary>
    Public Property mvarColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum

    <Browsable(False), _
    EditorBrowsable(EditorBrowsableState.Never)> _
    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Return mvarColorSchema
        End Get
        Set(ByVal value As Cydalio.Common.Constants.ColorSchemaEnum)
            Dim MyColorSchemaHasChanged As Boolean
            MyColorSchemaHasChanged = mvarColorSchema <> value
            If MyColorSchemaHasChanged Then
                mvarColorSchema = value
                Recalculate()
                Invalidate()
            End If
        End Set
    End Property

#End Region  ' PropertyStore Handler

#Region "Inner classes .."

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' SuperHost Panel
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Class SuperHostPanel : Inherits Panel

#Region "New()"

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' New
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Public Sub New()
            ' The host panel double-buffers its own painting with the older DoubleBuffer style,
            ' combined with UserPaint and AllPaintingInWmPaint.
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            Me.SetStyle(ControlStyles.UserPaint, True)
            Me.SetStyle(ControlStyles.DoubleBuffer, True)
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' On Resize
        ''' </summary>
        ''' <param name="eventargs"></param>
        ''' -----------------------------------------------------------------------------
        Protected Overrides Sub OnResize(ByVal eventargs As EventArgs)
            Dim MyControl As Control
            ' Each child of the panel is resized to the panel's full size on every resize, so a
            ' single hosted control fills it. Only Size is set, so a child keeps its Location.
            For Each MyControl In Me.Controls
                MyControl.Size = Me.Size
            Next
            ' The base call comes after the children are sized, so Resize subscribers of the panel
            ' see them already at the new size.
            MyBase.OnResize(eventargs)
        End Sub

#End Region  ' New()

    End Class

#End Region  ' Inner Classes ..

End Class
