' Stand-in for the ComponentOne Ribbon controls (C1.Win.C1Ribbon: C1RibbonForm, C1Ribbon, C1StatusBar and the ribbon items).
' Built on Windows Forms: the ribbon is a TabControl of tool strips; each ribbon item owns a ToolStripItem whose Click it raises.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace C1.Win.C1Ribbon

    Public Enum VisualStyle
        Custom
        Office2007Blue
        Office2007Silver
        Office2007Black
        Office2010Blue
        Office2010Silver
        Office2010Black
        Windows7
        System
        Classic
        [Default]
        Office2003
        OfficeXP
    End Enum

    Public Enum TextImageRelation
        ImageBeforeText
        ImageAboveText
        TextAboveImage
    End Enum

    Public Enum RibbonComboBoxStyle
        [Default]
        DropDownList
    End Enum

    Public Enum RibbonEventType
        Click
        CheckedChanged
        SelectedIndexChanged
        TextChanged
    End Enum

    Public Enum ContextualTabColor
        None
        Blue
        Cyan
        Green
        Magenta
        Orange
        Red
        Yellow
    End Enum

    Public Enum ColoredButton
        None
        Blue
        Green
        Orange
        Purple
        Red
        Yellow
        Cyan
    End Enum

    Public Enum RibbonTabAppearance
        Normal
        ContextualTab
    End Enum

    Public Enum RibbonNumberFormat
        Number
        Currency
        Percent
    End Enum

    ''' <summary>A named image for the ribbon's tool tips.</summary>
    Public Class ImageEntry
        Public Property Name As String
        Public Property Image As Image
        Public Sub New(name As String, image As Image)
            Me.Name = name
            Me.Image = image
        End Sub
    End Class

    Public Class RibbonToolTipSettings
        Public ReadOnly Property Images As New List(Of ImageEntry)
    End Class

    Public Class RibbonEventArgs
        Inherits EventArgs
        Public ReadOnly Property EventType As RibbonEventType
        Public ReadOnly Property Item As RibbonItem
        Public Sub New(eventType As RibbonEventType, item As RibbonItem)
            Me.EventType = eventType
            Me.Item = item
        End Sub
    End Class

    Public Delegate Sub RibbonEventHandler(sender As Object, e As RibbonEventArgs)

    ''' <summary>Items of a ribbon element; every change is handed to the owner, which lays out its tool strip again.</summary>
    Public Class RibbonItemCollectionBase
        Inherits Collection(Of RibbonItem)
        Private ReadOnly mChanged As Action
        Friend Owner As RibbonItem
        Public Sub New(changed As Action)
            mChanged = changed
        End Sub
        Public Shadows Function Add(item As RibbonItem) As Integer
            MyBase.Add(item)
            Return Count - 1
        End Function
        ''' <summary>Adds a plain entry showing text (a combo box's list of values).</summary>
        Public Shadows Function Add(text As String) As Integer
            Return Add(New RibbonButton(text))
        End Function
        Public Sub AddRange(items As RibbonItem())
            For Each it In items
                MyBase.Add(it)
            Next
        End Sub
        Public Overloads Function IndexOf(name As String) As Integer
            For i = 0 To Count - 1
                If Me(i).Name = name Then Return i
            Next
            Return -1
        End Function
        Public Overloads Function Contains(name As String) As Boolean
            Return IndexOf(name) >= 0
        End Function
        Default Public Overloads ReadOnly Property Item(name As String) As RibbonItem
            Get
                Dim i = IndexOf(name)
                Return If(i < 0, Nothing, Me(i))
            End Get
        End Property
        Protected Overrides Sub InsertItem(index As Integer, item As RibbonItem)
            MyBase.InsertItem(index, item)
            If item IsNot Nothing AndAlso Owner IsNot Nothing Then item.mParent = Owner
            mChanged?.Invoke()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            mChanged?.Invoke()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            mChanged?.Invoke()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As RibbonItem)
            MyBase.SetItem(index, item)
            mChanged?.Invoke()
        End Sub
        ''' <summary>Puts the tool strip items of the collection into target.</summary>
        Friend Sub Fill(target As ToolStripItemCollection)
            ' one by one: under Mono Clear leaves a ToolStripControlHost its strip, so added again it shows no control
            For i = target.Count - 1 To 0 Step -1
                target.RemoveAt(i)
            Next
            For Each it In Me
                If it IsNot Nothing AndAlso it.StripItem IsNot Nothing Then target.Add(it.StripItem)
            Next
        End Sub
    End Class

    Public Class RibbonItemCollection
        Inherits RibbonItemCollectionBase
        Public Sub New(changed As Action)
            MyBase.New(changed)
        End Sub
    End Class

    ''' <summary>Base of every ribbon element: wraps the ToolStripItem that shows it.</summary>
    <DesignTimeVisible(False), ToolboxItem(False)>
    Public Class RibbonItem
        Inherits Component
        Friend ReadOnly StripItem As ToolStripItem
        Friend mParent As RibbonItem
        ''' <summary>Set on the application menu and the quick access bar: the ribbon that shows them above its tabs.</summary>
        Friend mParentRibbon As C1Ribbon
        Private mToolTip As String = ""
        Private mSmallImage As Image
        Private mLargeImage As Image
        Private mTextImageRelation As TextImageRelation = TextImageRelation.ImageBeforeText

        Public Event Click As EventHandler

        Protected Sub New(item As ToolStripItem)
            StripItem = item
            If item IsNot Nothing Then
                item.Tag = Me
                ' a split button reports its button part only; the arrow opens the list
                If TypeOf item Is ToolStripSplitButton Then
                    AddHandler DirectCast(item, ToolStripSplitButton).ButtonClick, Sub(s, e) OnClick(e)
                Else
                    AddHandler item.Click, Sub(s, e) OnClick(e)
                End If
                AddHandler item.MouseLeave, Sub(s, e) OnMouseLeave(e)
            End If
        End Sub

        Public Event MouseLeave As EventHandler

        ''' <summary>Called when the pointer leaves the item's strip item.</summary>
        Protected Overridable Sub OnMouseLeave(e As EventArgs)
            RaiseEvent MouseLeave(Me, e)
        End Sub

        Public Sub New()
            Me.New(New ToolStripButton())
        End Sub

        Protected Overridable Sub OnClick(e As EventArgs)
            ' a command of a list (the application menu too), in a submenu or tool bar of it too (a toggle group's own strip,
            ' which the list does not close after its click), closes the list and the lists it opened from first, as a menu does
            Dim top As RibbonItem = Nothing
            Dim p = mParent
            While p IsNot Nothing
                If TypeOf p Is RibbonDropDownBase Then top = p
                p = p.mParent
            End While
            If top IsNot Nothing AndAlso TypeOf StripItem IsNot ToolStripDropDownButton Then DirectCast(top.StripItem, ToolStripDropDownItem).HideDropDown()
            RaiseEvent Click(Me, e)
            Dim r = Ribbon
            If r IsNot Nothing Then r.OnRibbonEvent(New RibbonEventArgs(RibbonEventType.Click, Me))
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function

        ''' <summary>Raises Click as if the user had clicked the item; a disabled item does nothing.</summary>
        Public Sub PerformClick()
            If Enabled Then OnClick(EventArgs.Empty)
        End Sub

        Public Property Name As String
        Public Property Tag As Object
        Public Property ID As String
        Public Property CommandName As String
        Public Property CanBeAddedToQat As Boolean = True
        Public Property ToolTipTitle As String
        Public Property ShortcutKeys As Keys

        Public Overridable Property Text As String
            Get
                Return If(StripItem Is Nothing, "", StripItem.Text)
            End Get
            Set(value As String)
                If StripItem IsNot Nothing Then StripItem.Text = value
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return StripItem Is Nothing OrElse StripItem.Enabled
            End Get
            Set(value As Boolean)
                If StripItem IsNot Nothing Then StripItem.Enabled = value
            End Set
        End Property

        Private mVisible As Boolean = True
        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                If StripItem IsNot Nothing Then StripItem.Visible = value
                mParentRibbon?.LayoutTopStrip()
            End Set
        End Property

        Public Property ToolTip As String
            Get
                Return mToolTip
            End Get
            Set(value As String)
                mToolTip = value
                ' shown as a super tool tip shows it: the text of its markup
                If StripItem IsNot Nothing Then StripItem.ToolTipText = C1.Win.C1SuperTooltip.C1SuperTooltip.PlainText(value)
            End Set
        End Property

        Public Property SmallImage As Image
            Get
                Return mSmallImage
            End Get
            Set(value As Image)
                mSmallImage = value
                ShowImage()
            End Set
        End Property

        Public Property Image As Image
            Get
                Return SmallImage
            End Get
            Set(value As Image)
                SmallImage = value
            End Set
        End Property

        Public Property LargeImage As Image
            Get
                Return mLargeImage
            End Get
            Set(value As Image)
                mLargeImage = value
                ShowImage()
            End Set
        End Property

        Public Property TextImageRelation As TextImageRelation
            Get
                Return mTextImageRelation
            End Get
            Set(value As TextImageRelation)
                mTextImageRelation = value
                If StripItem Is Nothing Then Return
                Select Case value
                    Case TextImageRelation.ImageAboveText : StripItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
                    Case TextImageRelation.TextAboveImage : StripItem.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
                    Case Else : StripItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
                End Select
                ShowImage()
            End Set
        End Property

        Private Sub ShowImage()
            If StripItem Is Nothing Then Return
            Dim img = If(mTextImageRelation = TextImageRelation.ImageBeforeText, If(mSmallImage, mLargeImage), If(mLargeImage, mSmallImage))
            StripItem.Image = img
            StripItem.DisplayStyle = If(img Is Nothing, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.ImageAndText)
        End Sub

        ''' <summary>The element that holds this item (group, menu, tool bar...).</summary>
        Public ReadOnly Property Parent As RibbonItem
            Get
                Return mParent
            End Get
        End Property

        ''' <summary>The ribbon this item is shown on, if any.</summary>
        Public Overridable ReadOnly Property Ribbon As C1Ribbon
            Get
                Dim p = mParent
                While p IsNot Nothing
                    If TypeOf p Is RibbonTab Then Return DirectCast(p, RibbonTab).OwnerRibbon
                    p = p.mParent
                End While
                Return Nothing
            End Get
        End Property
    End Class

    Public Class RibbonButton
        Inherits RibbonItem
        Public Event PressedChanged As EventHandler
        Public Event CheckedChanged As EventHandler
        Public Sub New()
            Me.New(New ToolStripButton())
        End Sub
        Public Sub New(text As String)
            Me.New()
            Me.Text = text
        End Sub
        Public Sub New(text As String, smallImage As Image)
            Me.New(text)
            Me.SmallImage = smallImage
        End Sub
        Protected Sub New(item As ToolStripItem)
            MyBase.New(item)
            If Button IsNot Nothing Then
                AddHandler Button.CheckedChanged, Sub(s, e)
                                                       RaiseEvent PressedChanged(Me, e)
                                                       RaiseEvent CheckedChanged(Me, e)
                                                   End Sub
            End If
        End Sub
        Private ReadOnly Property Button As ToolStripButton
            Get
                Return TryCast(StripItem, ToolStripButton)
            End Get
        End Property
        Public Property Value As Object
        ''' <summary>Shows the button pressed in (a toggle button changes it on each click).</summary>
        Public Property Pressed As Boolean
            Get
                Return Button IsNot Nothing AndAlso Button.Checked
            End Get
            Set(value As Boolean)
                If Button IsNot Nothing Then Button.Checked = value
            End Set
        End Property
        Public Property Checked As Boolean
            Get
                Return Pressed
            End Get
            Set(value As Boolean)
                Pressed = value
            End Set
        End Property
    End Class

    Public Class RibbonToggleButton
        Inherits RibbonButton
        Public Sub New()
            MyBase.New(New ToolStripButton() With {.CheckOnClick = True})
        End Sub
        Public Sub New(text As String)
            Me.New()
            Me.Text = text
        End Sub
        Public Property CanDepress As Boolean = True
        Public Property Description As String
    End Class

    Public Class RibbonCheckBox
        Inherits RibbonToggleButton
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(text As String)
            MyBase.New(text)
        End Sub
    End Class

    Public Class RibbonLabel
        Inherits RibbonItem
        Public Sub New()
            MyBase.New(New ToolStripLabel())
        End Sub
        Public Sub New(text As String)
            Me.New()
            Me.Text = text
        End Sub
    End Class

    Public Class RibbonSeparator
        Inherits RibbonItem
        Public Sub New()
            MyBase.New(New ToolStripSeparator())
        End Sub
    End Class

    ''' <summary>A ribbon item that drops down its own items.</summary>
    Public Class RibbonDropDownBase
        Inherits RibbonItem
        Public ReadOnly Property Items As RibbonItemCollection
        Protected Sub New(item As ToolStripDropDownItem)
            MyBase.New(item)
            Items = New RibbonItemCollection(Sub() Items.Fill(item.DropDownItems)) With {.Owner = Me}
            AddHandler item.DropDownItemClicked, Sub(s, e) RaiseEvent DropDownItemClicked(Me, EventArgs.Empty)
            ' Mono closes neither the application menu nor a list that another list opened from on a click outside them, nor the
            ' application menu on Escape: while a list of the ribbon is open, a filter of the application's messages closes its chain
            Dim closer As New MenuCloser With {.Menu = item}
            AddHandler item.DropDown.Opened, Sub(s, e)
                                                 If TypeOf item.Owner IsNot ToolStripDropDown Then Application.AddMessageFilter(closer)
                                             End Sub
            AddHandler item.DropDown.Closed, Sub(s, e) Application.RemoveMessageFilter(closer)
            ' Mono moves a list that would run past the screen's right edge back onto it, over the list it opened from, with the
            ' width it had before it was shown (a list grows as its hosted strips take their size): once open, a list of a list
            ' that has no room on that list's right opens on its left, and every list lies on the screen
            AddHandler item.DropDown.Opened, Sub(s, e)
                                                 Dim area = Screen.FromControl(item.DropDown).Bounds
                                                 Dim x = If(TypeOf item.Owner Is ToolStripDropDown AndAlso item.Owner.Right + item.DropDown.Width > area.Right, item.Owner.Left - item.DropDown.Width, item.DropDown.Left)
                                                 item.DropDown.Left = Math.Max(area.Left, Math.Min(x, area.Right - item.DropDown.Width))
                                             End Sub
            ' a list open while its window is disposed raises no Closed
            AddHandler item.Disposed, Sub(s, e) Application.RemoveMessageFilter(closer)
        End Sub
        Private Class MenuCloser
            Implements IMessageFilter
            Friend Menu As ToolStripDropDownItem
            Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
                Dim c = Control.FromHandle(m.HWnd)
                If (m.Msg = &H201 OrElse m.Msg = &H204) AndAlso c IsNot Nothing Then
                    ' a mouse button pressed outside the menu's button, the menu and its open submenus
                    Dim p = c.PointToScreen(New Point((m.LParam.ToInt32() << 16) >> 16, m.LParam.ToInt32() >> 16))
                    If Not Menu.Owner.RectangleToScreen(Menu.Bounds).Contains(p) AndAlso Not OpenMenus(Menu).Any(Function(d) d.Bounds.Contains(p)) Then Menu.HideDropDown()
                ElseIf m.Msg = &H100 AndAlso CInt(m.WParam) = Keys.Escape AndAlso TypeOf Menu.Tag Is RibbonApplicationMenu Then
                    Menu.HideDropDown()
                    Return True
                End If
                Return False
            End Function
            Private Shared Function OpenMenus(item As ToolStripDropDownItem) As IEnumerable(Of ToolStripDropDown)
                If Not item.DropDown.Visible Then Return Enumerable.Empty(Of ToolStripDropDown)()
                Return {item.DropDown}.Concat(item.DropDownItems.OfType(Of ToolStripDropDownItem)().SelectMany(AddressOf OpenMenus))
            End Function
        End Class
        Public Event DropDownItemClicked As EventHandler
        ''' <summary>True while the drop-down list is open.</summary>
        Public ReadOnly Property Popup As Boolean
            Get
                Return DirectCast(StripItem, ToolStripDropDownItem).DropDown.Visible
            End Get
        End Property
        Public Property WideDropDown As Boolean
        Public Property DefaultButton As RibbonItem
        Public ReadOnly Property DropDownItems As RibbonItemCollection
            Get
                Return Items
            End Get
        End Property
    End Class

    Public Class RibbonMenu
        Inherits RibbonDropDownBase
        Public Sub New()
            MyBase.New(New ToolStripDropDownButton())
        End Sub
        Public Sub New(text As String)
            Me.New()
            Me.Text = text
        End Sub
        Protected Sub New(item As ToolStripDropDownItem)
            MyBase.New(item)
        End Sub
    End Class

    Public Class RibbonSplitButton
        Inherits RibbonMenu
        Public Sub New()
            MyBase.New(New ToolStripSplitButton())
        End Sub
        Protected Sub New(item As ToolStripSplitButton)
            MyBase.New(item)
        End Sub
        Public Property Value As Object
    End Class

    Public Class RibbonApplicationMenu
        Inherits RibbonMenu
        Public Property Win7Look As Boolean
        Public Property UseOffice2007Style As Boolean
        Public Property ColoredButton As ColoredButton
        Public Property VisibleInOffice2010Style As Boolean = True
        ' The stand-in keeps the application menu shown while the ribbon is minimized.
        Public Property VisibleWhenCollapsed As Boolean = True
        Public Property WordWrap As Boolean
        Public ReadOnly Property LeftPaneItems As RibbonItemCollection
            Get
                Return Items
            End Get
        End Property
        Public Property WideRightPane As Boolean
        Public ReadOnly Property RightPaneItems As New RibbonItemCollection(Nothing)
    End Class

    ''' <summary>A ribbon item that shows several items side by side (tool bar, toggle group, quick access bar).</summary>
    Public Class RibbonItemContainer
        Inherits RibbonItem
        Friend ReadOnly Strip As ToolStrip
        Public ReadOnly Property Items As RibbonItemCollection
        Public Sub New()
            Me.New(New ToolStrip() With {.GripStyle = ToolStripGripStyle.Hidden, .AutoSize = True, .Dock = DockStyle.None, .BackColor = Color.Transparent})
        End Sub
        Private Sub New(strip As ToolStrip)
            MyBase.New(New ToolStripControlHost(strip) With {.ControlAlign = ContentAlignment.TopLeft})
            Me.Strip = strip
            Items = New RibbonItemCollection(Sub() Items.Fill(strip.Items)) With {.Owner = Me}
            ' Mono gives a hosted strip no size of its own: it takes its items' width at each layout, so none overflows
            AddHandler strip.Layout, Sub(s, e) strip.Size = strip.PreferredSize
            AddHandler strip.SizeChanged, Sub(s, e) StripItem.Size = strip.PreferredSize
        End Sub
    End Class

    Public Class RibbonToolBar
        Inherits RibbonItemContainer
    End Class

    ''' <summary>Toggle buttons of which one at a time is pressed.</summary>
    Public Class RibbonToggleGroup
        Inherits RibbonItemContainer
        Public Sub New()
            ' before the button's own click: the others are released, a plain button pressed; a toggle button is left
            ' to its click, which presses it (or releases it when it was pressed)
            AddHandler Strip.ItemClicked, Sub(s, e)
                                              For Each b In Items.OfType(Of RibbonButton)()
                                                  b.Pressed = b.StripItem Is e.ClickedItem AndAlso (b.Pressed OrElse TypeOf b IsNot RibbonToggleButton)
                                              Next
                                          End Sub
            ' in a list its buttons stand one under the other, as the list's items do (a flow from top to bottom: Mono sizes an
            ' empty hosted strip of a vertical stack a pixel wider at each layout, without end); on a ribbon group side by side
            AddHandler StripItem.OwnerChanged, Sub(s, e)
                                                   Strip.LayoutStyle = If(TypeOf StripItem.Owner Is ToolStripDropDown, ToolStripLayoutStyle.Flow, ToolStripLayoutStyle.HorizontalStackWithOverflow)
                                                   If Strip.LayoutStyle = ToolStripLayoutStyle.Flow Then DirectCast(Strip.LayoutSettings, FlowLayoutSettings).FlowDirection = FlowDirection.TopDown
                                               End Sub
            ' a flow sizes each button to its content: one of neither caption nor image (its tool tip alone) stands as tall as
            ' on a ribbon group, a blank face to point at and press, not a 4 px sliver
            AddHandler Strip.Layout, Sub(s, e)
                                         For Each b As ToolStripItem In Strip.Items
                                             If Strip.LayoutStyle = ToolStripLayoutStyle.Flow AndAlso b.Text = "" AndAlso b.Image Is Nothing Then b.AutoSize = False : b.Size = New Size(23, 18)
                                         Next
                                     End Sub
        End Sub
        ''' <summary>The position of the pressed button among the group's buttons (-1 when none); setting it presses that button alone.</summary>
        Public Property SelectedItem As Integer
            Get
                Return Items.OfType(Of RibbonButton)().ToList().FindIndex(Function(b) b.Pressed)
            End Get
            Set(value As Integer)
                Dim i As Integer = 0
                For Each b In Items.OfType(Of RibbonButton)()
                    b.Pressed = (i = value)
                    i += 1
                Next
            End Set
        End Property
    End Class

    Public Class RibbonQat
        Inherits RibbonItemContainer
    End Class

    Public Class RibbonConfigToolBar
        Inherits RibbonItemContainer
    End Class

    Public Class RibbonComboBox
        Inherits RibbonItem
        Public Event SelectedIndexChanged As EventHandler
        Public Event ComboItemChanged As EventHandler
        Public Event TextChanged As EventHandler
        Public ReadOnly Property Items As RibbonItemCollection
        Private mStyle As RibbonComboBoxStyle
        Public Sub New()
            MyBase.New(New ToolStripComboBox())
            Items = New RibbonItemCollection(AddressOf FillList) With {.Owner = Me}
            AddHandler Combo.SelectedIndexChanged, Sub(s, e)
                                                       RaiseEvent SelectedIndexChanged(Me, e)
                                                       RaiseEvent ComboItemChanged(Me, e)
                                                   End Sub
            AddHandler Combo.TextChanged, Sub(s, e) RaiseEvent TextChanged(Me, e)
            ' An item the user picks from the list is clicked, as a menu item is.
            AddHandler Combo.ComboBox.SelectionChangeCommitted, Sub(s, e) SelectedItem?.PerformClick()
        End Sub
        Friend ReadOnly Property Combo As ToolStripComboBox
            Get
                Return DirectCast(StripItem, ToolStripComboBox)
            End Get
        End Property
        Private Sub FillList()
            Combo.Items.Clear()
            For Each it In Items
                Combo.Items.Add(it)
            Next
        End Sub
        Public Property ComboBoxStyle As RibbonComboBoxStyle
            Get
                Return mStyle
            End Get
            Set(value As RibbonComboBoxStyle)
                mStyle = value
                Combo.DropDownStyle = If(value = RibbonComboBoxStyle.DropDownList, System.Windows.Forms.ComboBoxStyle.DropDownList, System.Windows.Forms.ComboBoxStyle.DropDown)
            End Set
        End Property
        Public Property SelectedIndex As Integer
            Get
                Return Combo.SelectedIndex
            End Get
            Set(value As Integer)
                Combo.SelectedIndex = value
            End Set
        End Property
        Public Property SelectedItem As RibbonItem
            Get
                Return TryCast(Combo.SelectedItem, RibbonItem)
            End Get
            Set(value As RibbonItem)
                Combo.SelectedItem = value
            End Set
        End Property
        Public Overrides Property Text As String
            Get
                Return Combo.Text
            End Get
            Set(value As String)
                Combo.Text = value
            End Set
        End Property
        Public Property [ReadOnly] As Boolean
        ''' <summary>The width of the combo box's text: the box is that and its arrow.</summary>
        Public Property TextAreaWidth As Integer
            Get
                Return Combo.Width - SystemInformation.VerticalScrollBarWidth
            End Get
            Set(value As Integer)
                Combo.Width = value + SystemInformation.VerticalScrollBarWidth
            End Set
        End Property
        Public Property ListWidth As Integer
            Get
                Return Combo.DropDownWidth
            End Get
            Set(value As Integer)
                Combo.DropDownWidth = Math.Max(1, value)
            End Set
        End Property
        Public Property TextAlign As StringAlignment
        Public Property TextSpacing As Integer
        Public Property ThemeName As String
        Public Property DropDownStyle As RibbonComboBoxStyle
            Get
                Return ComboBoxStyle
            End Get
            Set(value As RibbonComboBoxStyle)
                ComboBoxStyle = value
            End Set
        End Property
        Public Property MaxDropDownItems As Integer
            Get
                Return Combo.MaxDropDownItems
            End Get
            Set(value As Integer)
                Combo.MaxDropDownItems = Math.Max(1, value)
            End Set
        End Property
        ''' <summary>The caption, shown as the combo box's tool tip (a tool strip combo has no label of its own).</summary>
        Public Property Label As String
            Get
                Return ToolTip
            End Get
            Set(value As String)
                ToolTip = value
            End Set
        End Property
    End Class

    Public Class RibbonFontComboBox
        Inherits RibbonComboBox
        ''' <summary>The installed font families, listed when the list first opens.</summary>
        Public Sub New()
            AddHandler Combo.DropDown, Sub(s, e)
                                           If Items.Count > 0 Then Return
                                           For Each f In FontFamily.Families
                                               Items.Add(New RibbonButton(f.Name))
                                           Next
                                       End Sub
        End Sub
    End Class

    Public Class RibbonGalleryItem
        Inherits RibbonButton
    End Class

    ''' <summary>A list of picture items: the list drops down at the item size, VisibleItems rows high before it scrolls.</summary>
    Public Class RibbonGallery
        Inherits RibbonMenu
        Private mItemSize As Size = Size.Empty
        Private mVisibleItems As Integer
        Public Sub New()
            AddHandler DropDown.Opening, Sub(s, e) ApplySizes()
        End Sub
        Private ReadOnly Property DropDown As ToolStripDropDown
            Get
                Return DirectCast(StripItem, ToolStripDropDownItem).DropDown
            End Get
        End Property
        Public Property ItemSize As Size
            Get
                Return mItemSize
            End Get
            Set(value As Size)
                mItemSize = value
                ApplySizes()
            End Set
        End Property
        Public Property VisibleItems As Integer
            Get
                Return mVisibleItems
            End Get
            Set(value As Integer)
                mVisibleItems = value
                ApplySizes()
            End Set
        End Property
        ''' <summary>The size of the gallery on its ribbon group.</summary>
        Public Property Size As Size
            Get
                Return StripItem.Size
            End Get
            Set(value As Size)
                StripItem.AutoSize = False
                StripItem.Size = value
            End Set
        End Property
        Private Sub ApplySizes()
            If Not mItemSize.IsEmpty Then
                For Each it In Items
                    If it?.StripItem Is Nothing Then Continue For
                    it.StripItem.AutoSize = False
                    it.StripItem.Size = mItemSize
                Next
            End If
            Dim rowHeight = If(mItemSize.IsEmpty, 22, mItemSize.Height)
            DropDown.MaximumSize = If(mVisibleItems > 0, New Size(0, mVisibleItems * rowHeight + 4), Size.Empty)
        End Sub
    End Class

    ''' <summary>Holds one item inside a list (combo box or pane).</summary>
    Public Class RibbonListItem
        Inherits RibbonItem
        Public ReadOnly Property Items As RibbonItemCollection
        Public Sub New()
            MyBase.New(New ToolStripLabel())
            Items = New RibbonItemCollection(Sub() Text = String.Join(" ", Items.Select(Function(i) i.Text))) With {.Owner = Me}
        End Sub
        Public Sub New(ParamArray items As RibbonItem())
            Me.New()
            Me.Items.AddRange(items)
        End Sub
        Public Property AllowSelection As Boolean = True
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class RibbonTextBox
        Inherits RibbonItem
        Public Event TextChanged As EventHandler
        Public Event KeyDown As KeyEventHandler
        Public Sub New()
            MyBase.New(New ToolStripTextBox())
            AddHandler StripItem.TextChanged, Sub(s, e) RaiseEvent TextChanged(Me, e)
            AddHandler DirectCast(StripItem, ToolStripTextBox).KeyDown, Sub(s, e) RaiseEvent KeyDown(Me, e)
        End Sub
        Public Property TextBoxWidth As Integer
            Get
                Return StripItem.Width
            End Get
            Set(value As Integer)
                StripItem.Width = value
                ' Mono lays a tool strip text box out at its text's width unless its box has a minimum
                DirectCast(StripItem, ToolStripTextBox).Control.MinimumSize = New Size(value, 0)
            End Set
        End Property
        Public Property TextAreaWidth As Integer
            Get
                Return TextBoxWidth
            End Get
            Set(value As Integer)
                TextBoxWidth = value
            End Set
        End Property
        Public Property Label As String
            Get
                Return ToolTip
            End Get
            Set(value As String)
                ToolTip = value
            End Set
        End Property
        Public Property [ReadOnly] As Boolean
            Get
                Return DirectCast(StripItem, ToolStripTextBox).ReadOnly
            End Get
            Set(value As Boolean)
                DirectCast(StripItem, ToolStripTextBox).ReadOnly = value
            End Set
        End Property
    End Class

    ''' <summary>A ribbon item that hosts a Windows Forms control.</summary>
    Public Class RibbonControlHostItem(Of T As {Control, New})
        Inherits RibbonItem
        Public Event ValueChanged As EventHandler
        Protected ReadOnly Editor As T
        Private ReadOnly mLabel As Label
        Public Sub New()
            Me.New(New T(), New FlowLayoutPanel() With {.AutoSize = True, .WrapContents = False, .Margin = Padding.Empty})
        End Sub
        Private Sub New(c As T, box As FlowLayoutPanel)
            MyBase.New(New ToolStripControlHost(box))
            Editor = c
            mLabel = New Label() With {.AutoSize = True, .Visible = False, .Anchor = AnchorStyles.Left}
            box.Controls.Add(mLabel)
            box.Controls.Add(c)
            ' a new preferred size only: the strip may lay the host out lower, and sizing it again each time never ends
            Dim last As Size
            AddHandler box.SizeChanged, Sub(s, e)
                                            If box.PreferredSize <> last Then last = box.PreferredSize : StripItem.Size = last
                                        End Sub
        End Sub
        ''' <summary>The caption shown before the editor.</summary>
        Public Property Label As String
            Get
                Return mLabel.Text
            End Get
            Set(value As String)
                mLabel.Text = value
                mLabel.Visible = Not String.IsNullOrEmpty(value)
            End Set
        End Property
        ''' <summary>The width of the editor's text: the box is that and what stands right of it (a numeric box's spin buttons).</summary>
        Public Property TextAreaWidth As Integer
            Get
                Return Editor.Width - ButtonsWidth
            End Get
            Set(value As Integer)
                Editor.Width = value + ButtonsWidth
            End Set
        End Property
        Private ReadOnly Property ButtonsWidth As Integer
            Get
                Return Editor.Width - Editor.Controls.Cast(Of Control)().Where(Function(c) TypeOf c IsNot TextBox).Select(Function(c) c.Left).DefaultIfEmpty(Editor.Width).Min()
            End Get
        End Property
        Protected Sub OnValueChanged(e As EventArgs)
            RaiseEvent ValueChanged(Me, e)
        End Sub
        Public Property TextBoxWidth As Integer
            Get
                Return Editor.Width
            End Get
            Set(value As Integer)
                Editor.Width = value
            End Set
        End Property
    End Class

    Public Class RibbonNumericBox
        Inherits RibbonControlHostItem(Of NumericUpDown)
        Public Sub New()
            AddHandler Editor.ValueChanged, Sub(s, e) OnValueChanged(e)
        End Sub
        Public Property Value As Decimal
            Get
                Return Editor.Value
            End Get
            Set(value As Decimal)
                Editor.Value = Math.Max(Editor.Minimum, Math.Min(Editor.Maximum, value))
            End Set
        End Property
        Public Property Minimum As Decimal
            Get
                Return Editor.Minimum
            End Get
            Set(value As Decimal)
                Editor.Minimum = value
            End Set
        End Property
        Public Property Maximum As Decimal
            Get
                Return Editor.Maximum
            End Get
            Set(value As Decimal)
                Editor.Maximum = value
            End Set
        End Property
        Public Property DecimalPlaces As Integer
            Get
                Return Editor.DecimalPlaces
            End Get
            Set(value As Integer)
                Editor.DecimalPlaces = value
            End Set
        End Property
        Public Property Increment As Decimal
            Get
                Return Editor.Increment
            End Get
            Set(value As Decimal)
                Editor.Increment = value
            End Set
        End Property
        Private mFormat As Object
        ''' <summary>The number format: a format string ("n", "N2"...) or a RibbonNumberFormat; number formats
        ''' show the thousands separator.</summary>
        Public Property Format As Object
            Get
                Return mFormat
            End Get
            Set(value As Object)
                mFormat = value
                Dim text = If(TypeOf value Is RibbonNumberFormat, DirectCast(value, RibbonNumberFormat).ToString(), Convert.ToString(value))
                Editor.ThousandsSeparator = text.StartsWith("n", StringComparison.OrdinalIgnoreCase) OrElse text.StartsWith("c", StringComparison.OrdinalIgnoreCase)
            End Set
        End Property
        Public Property TextAlign As HorizontalAlignment
            Get
                Return Editor.TextAlign
            End Get
            Set(value As HorizontalAlignment)
                Editor.TextAlign = value
            End Set
        End Property
    End Class

    Public Class RibbonDatePicker
        Inherits RibbonControlHostItem(Of DateTimePicker)
        Public Sub New()
            AddHandler Editor.ValueChanged, Sub(s, e) OnValueChanged(e)
        End Sub
        Public Overridable Property Value As Date
            Get
                Return Editor.Value
            End Get
            Set(value As Date)
                Editor.Value = value
            End Set
        End Property
    End Class

    Public Class RibbonTimePicker
        Inherits RibbonDatePicker
        Public Sub New()
            Editor.Format = DateTimePickerFormat.Time
            Editor.ShowUpDown = True
        End Sub
    End Class

    Public Class RibbonTrackBar
        Inherits RibbonControlHostItem(Of TrackBar)
        Public Sub New()
            AddHandler Editor.ValueChanged, Sub(s, e) OnValueChanged(e)
        End Sub
        Public Property Value As Integer
            Get
                Return Editor.Value
            End Get
            Set(value As Integer)
                Editor.Value = value
            End Set
        End Property
        Public Property Minimum As Integer
            Get
                Return Editor.Minimum
            End Get
            Set(value As Integer)
                Editor.Minimum = value
            End Set
        End Property
        Public Property Maximum As Integer
            Get
                Return Editor.Maximum
            End Get
            Set(value As Integer)
                Editor.Maximum = value
            End Set
        End Property
        Public Property SmallChange As Integer
            Get
                Return Editor.SmallChange
            End Get
            Set(value As Integer)
                Editor.SmallChange = value
            End Set
        End Property
    End Class

    Public Class RibbonProgressBar
        Inherits RibbonItem
        Public Sub New()
            MyBase.New(New ToolStripProgressBar())
        End Sub
        Private ReadOnly Property Bar As ToolStripProgressBar
            Get
                Return DirectCast(StripItem, ToolStripProgressBar)
            End Get
        End Property
        Public Property Value As Integer
            Get
                Return Bar.Value
            End Get
            Set(value As Integer)
                Bar.Value = Math.Max(Bar.Minimum, Math.Min(Bar.Maximum, value))
            End Set
        End Property
        Public Property Minimum As Integer
            Get
                Return Bar.Minimum
            End Get
            Set(value As Integer)
                Bar.Minimum = value
            End Set
        End Property
        Public Property Maximum As Integer
            Get
                Return Bar.Maximum
            End Get
            Set(value As Integer)
                Bar.Maximum = value
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return Bar.Width
            End Get
            Set(value As Integer)
                Bar.Width = value
            End Set
        End Property
    End Class

    ''' <summary>A button that picks a color through the ColorDialog.</summary>
    Public Class RibbonColorPicker
        Inherits RibbonSplitButton
        Public Event SelectedColorChanged As EventHandler
        Private mColor As Color = Color.Empty
        Public Sub New()
            MyBase.New(New ColorButton())
        End Sub
        ''' <summary>The picker's button: the chosen colour shows as a bar along its bottom, below its caption.</summary>
        Private Class ColorButton
            Inherits ToolStripSplitButton
            Protected Overrides Sub OnPaint(e As PaintEventArgs)
                MyBase.OnPaint(e)
                Dim c = DirectCast(Tag, RibbonColorPicker).SelectedColor
                If c.IsEmpty Then Return
                Using b As New SolidBrush(c)
                    e.Graphics.FillRectangle(b, 3, Height - 5, ButtonBounds.Width - 6, 4)
                End Using
            End Sub
        End Class
        Protected Overrides Sub OnClick(e As EventArgs)
            Using dlg As New ColorDialog() With {.Color = If(mColor.IsEmpty, DefaultColor, mColor)}
                If dlg.ShowDialog() = DialogResult.OK Then SelectedColor = dlg.Color
            End Using
            MyBase.OnClick(e)
        End Sub
        Public Property SelectedColor As Color
            Get
                Return mColor
            End Get
            Set(value As Color)
                mColor = value
                StripItem.Invalidate()
                RaiseEvent SelectedColorChanged(Me, EventArgs.Empty)
            End Set
        End Property
        ''' <summary>The colour the picker offers while no colour has been chosen.</summary>
        Public Property DefaultColor As Color = Color.Empty
        Public Property Color As Color
            Get
                Return SelectedColor
            End Get
            Set(value As Color)
                SelectedColor = value
            End Set
        End Property
    End Class

    ''' <summary>A group of items on a tab: a tool strip with the group's caption beneath.</summary>
    Public Class RibbonGroup
        Inherits RibbonItem
        Friend ReadOnly Panel As New Panel() With {.Margin = New Padding(2), .BorderStyle = BorderStyle.FixedSingle}
        Friend ReadOnly Strip As New ToolStrip() With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.None, .AutoSize = True, .CanOverflow = False, .Location = Point.Empty}
        Private ReadOnly Caption As New Label() With {.Dock = DockStyle.Bottom, .TextAlign = ContentAlignment.MiddleCenter, .AutoSize = False, .Height = 16}
        Public ReadOnly Property Items As RibbonItemCollection
        Public Event DialogLauncherClick As EventHandler
        Public Sub New()
            MyBase.New(DirectCast(Nothing, ToolStripItem))
            Items = New RibbonItemCollection(AddressOf LayoutItems) With {.Owner = Me}
            Panel.Controls.Add(Strip)
            Panel.Controls.Add(Caption)
            AddHandler Caption.DoubleClick, Sub(s, e) RaiseEvent DialogLauncherClick(Me, e)
            ' items get their text and images after they are added: follow the strip's size
            AddHandler Strip.SizeChanged, Sub(s, e) SizeToStrip()
            LayoutItems()
        End Sub
        ''' <summary>Shows the items on the strip and sizes the group to the strip and its caption.</summary>
        Private Sub LayoutItems()
            Items.Fill(Strip.Items)
            SizeToStrip()
        End Sub
        Private Sub SizeToStrip()
            Dim size = Strip.PreferredSize
            Panel.Size = New Size(Math.Max(size.Width, TextRenderer.MeasureText(Caption.Text, Caption.Font).Width + 8) + 4, size.Height + Caption.Height + 6)
        End Sub
        Private mText As String = ""
        Public Overrides Property Text As String
            Get
                Return mText
            End Get
            Set(value As String)
                mText = value
                Caption.Text = value
                LayoutItems()
            End Set
        End Property
        ''' <summary>
        ''' Only stored: this stub shows no launcher button and raises DialogLauncherClick when the
        ''' group's caption is double-clicked, while the library draws a launcher button on the
        ''' group's caption that raises that event when clicked.
        ''' </summary>
        Public Property HasLauncherButton As Boolean
        Public Property HasLauncher As Boolean
            Get
                Return HasLauncherButton
            End Get
            Set(value As Boolean)
                HasLauncherButton = value
            End Set
        End Property
        Public Property LauncherToolTip As String
        Public Property Image As Image
    End Class

    Public Class RibbonGroupCollection
        Inherits Collection(Of RibbonGroup)
        Private ReadOnly mOwner As RibbonTab
        Friend Sub New(owner As RibbonTab)
            mOwner = owner
        End Sub
        Public Shadows Function Add(group As RibbonGroup) As Integer
            MyBase.Add(group)
            Return Count - 1
        End Function
        Public Sub AddRange(groups As RibbonGroup())
            For Each g In groups
                MyBase.Add(g)
            Next
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As RibbonGroup)
            MyBase.InsertItem(index, item)
            item.mParent = mOwner
            mOwner.LayoutGroups()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            mOwner.LayoutGroups()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            mOwner.LayoutGroups()
        End Sub
    End Class

    ''' <summary>A ribbon tab: one TabPage holding its groups from left to right.</summary>
    Public Class RibbonTab
        Inherits RibbonItem
        Friend ReadOnly Page As New TabPage()
        Private ReadOnly Flow As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True}
        Friend OwnerRibbon As C1Ribbon
        Public ReadOnly Property Groups As RibbonGroupCollection
        Public Sub New()
            MyBase.New(DirectCast(Nothing, ToolStripItem))
            Groups = New RibbonGroupCollection(Me)
            Page.Controls.Add(Flow)
            Page.Tag = Me
        End Sub
        Friend Sub LayoutGroups()
            Flow.Controls.Clear()
            For Each g In Groups
                Flow.Controls.Add(g.Panel)
            Next
        End Sub
        Public Overrides Property Text As String
            Get
                Return Page.Text
            End Get
            Set(value As String)
                Page.Text = value
            End Set
        End Property
        Private mVisible As Boolean = True
        Public Shadows Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                OwnerRibbon?.LayoutTabs()
            End Set
        End Property
        Public Property Selected As Boolean
            Get
                Return OwnerRibbon IsNot Nothing AndAlso OwnerRibbon.SelectedTab Is Me
            End Get
            Set(value As Boolean)
                If value AndAlso OwnerRibbon IsNot Nothing Then OwnerRibbon.SelectedTab = Me
            End Set
        End Property
        Public Overrides ReadOnly Property Ribbon As C1Ribbon
            Get
                Return OwnerRibbon
            End Get
        End Property
        Public Property Font As Font
            Get
                Return Page.Font
            End Get
            Set(value As Font)
                Page.Font = value
            End Set
        End Property
        Public Property Appearance As RibbonTabAppearance
        Public Property ContextualTabGroup As RibbonContextualTabGroup
    End Class

    Public Class RibbonTabCollection
        Inherits Collection(Of RibbonTab)
        Private ReadOnly mOwner As C1Ribbon
        Friend Sub New(owner As C1Ribbon)
            mOwner = owner
        End Sub
        Public Shadows Function Add(tab As RibbonTab) As Integer
            MyBase.Add(tab)
            Return Count - 1
        End Function
        Protected Overrides Sub InsertItem(index As Integer, item As RibbonTab)
            MyBase.InsertItem(index, item)
            If mOwner IsNot Nothing Then item.OwnerRibbon = mOwner
            mOwner?.LayoutTabs()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            mOwner?.LayoutTabs()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            mOwner?.LayoutTabs()
        End Sub
    End Class

    ''' <summary>Tabs shown only in a context (for instance while a table is selected).</summary>
    Public Class RibbonContextualTabGroup
        Inherits RibbonItem
        Public ReadOnly Property Tabs As New RibbonTabCollection(Nothing)
        Public Sub New()
            MyBase.New(DirectCast(Nothing, ToolStripItem))
        End Sub
        ''' <summary>
        ''' Only stored: this stub shows a contextual group's tabs like any other tab, with no
        ''' coloured band, while the library tints the group's tabs with this colour.
        ''' </summary>
        Public Property Color As ContextualTabColor
        Private mText As String = ""
        Public Overrides Property Text As String
            Get
                Return mText
            End Get
            Set(value As String)
                mText = value
            End Set
        End Property
        Friend OwnerRibbon As C1Ribbon
        Private mVisible As Boolean = True
        Public Shadows Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                For Each t In Tabs
                    t.Visible = value
                Next
            End Set
        End Property
    End Class

    Public Class RibbonContextualTabGroupCollection
        Inherits Collection(Of RibbonContextualTabGroup)
        Private ReadOnly mOwner As C1Ribbon
        Friend Sub New(owner As C1Ribbon)
            mOwner = owner
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As RibbonContextualTabGroup)
            MyBase.InsertItem(index, item)
            item.OwnerRibbon = mOwner
        End Sub
    End Class

    ''' <summary>The ribbon: docked at the top of its form, a TabControl with one page a visible tab.</summary>
    Public Class C1Ribbon
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly mTabControl As New TabControl() With {.Dock = DockStyle.Fill}
        ''' <summary>Above the tabs: the application menu and the quick access tool bar.</summary>
        Private ReadOnly mTopStrip As New ToolStrip() With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden, .Visible = False}
        Public ReadOnly Property Tabs As RibbonTabCollection
        Public ReadOnly Property ContextualTabGroups As RibbonContextualTabGroupCollection
        Public ReadOnly Property ToolTipSettings As New RibbonToolTipSettings()
        Public Event RibbonEvent As RibbonEventHandler
        Public Event SelectedTabChanged As EventHandler

        Public Sub New()
            Tabs = New RibbonTabCollection(Me)
            ContextualTabGroups = New RibbonContextualTabGroupCollection(Me)
            Dock = DockStyle.Top
            Height = 120
            Controls.Add(mTabControl)
            Controls.Add(mTopStrip)
            AddHandler mTabControl.SelectedIndexChanged, Sub(s, e) RaiseEvent SelectedTabChanged(Me, e)
        End Sub

        Friend Sub OnRibbonEvent(e As RibbonEventArgs)
            RaiseEvent RibbonEvent(Me, e)
        End Sub

        Friend Sub LayoutTabs()
            Dim sel = SelectedTab
            mTabControl.TabPages.Clear()
            For Each t In Tabs
                If t.Visible Then mTabControl.TabPages.Add(t.Page)
            Next
            If sel IsNot Nothing AndAlso sel.Visible Then SelectedTab = sel
        End Sub

        Public Property SelectedTab As RibbonTab
            Get
                Return TryCast(mTabControl.SelectedTab?.Tag, RibbonTab)
            End Get
            Set(value As RibbonTab)
                If value IsNot Nothing AndAlso mTabControl.TabPages.Contains(value.Page) Then mTabControl.SelectedTab = value.Page
            End Set
        End Property

        Private mMinimized As Boolean
        Public Property Minimized As Boolean
            Get
                Return mMinimized
            End Get
            Set(value As Boolean)
                mMinimized = value
                Height = If(value, mTabControl.ItemSize.Height + 6, 120)
            End Set
        End Property

        Private mAppMenu As RibbonApplicationMenu
        Private mQat As RibbonQat
        ''' <summary>The application menu that ApplicationMenuHolder holds.</summary>
        Public ReadOnly Property ApplicationMenu As RibbonApplicationMenu
            Get
                Return ApplicationMenuHolder
            End Get
        End Property
        Public Property ApplicationMenuHolder As RibbonApplicationMenu
            Get
                Return mAppMenu
            End Get
            Set(value As RibbonApplicationMenu)
                mAppMenu = value
                If value IsNot Nothing Then value.mParentRibbon = Me
                LayoutTopStrip()
            End Set
        End Property
        Public Property QatHolder As RibbonQat
            Get
                Return mQat
            End Get
            Set(value As RibbonQat)
                mQat = value
                If value IsNot Nothing Then value.mParentRibbon = Me
                LayoutTopStrip()
            End Set
        End Property
        Public Property ConfigToolBarHolder As RibbonConfigToolBar

        Friend Sub LayoutTopStrip()
            mTopStrip.Items.Clear()
            For Each it As RibbonItem In {mAppMenu, mQat}
                If it IsNot Nothing AndAlso it.Visible Then mTopStrip.Items.Add(it.StripItem)
            Next
            mTopStrip.Visible = mTopStrip.Items.Count > 0
        End Sub
        ''' <summary>
        ''' Only stored: this stub draws the ribbon as a plain TabControl and tool strips whatever
        ''' the style, while the library's ribbon paints itself in the chosen visual style.
        ''' </summary>
        Public Property VisualStyle As VisualStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>The status bar: a StatusStrip with the left pane items, a spring, then the right pane items.</summary>
    Public Class C1StatusBar
        Inherits StatusStrip
        Implements ISupportInitialize
        Public ReadOnly Property LeftPaneItems As RibbonItemCollection
        Public ReadOnly Property RightPaneItems As RibbonItemCollection
        Private ReadOnly mSpring As New ToolStripStatusLabel() With {.Spring = True}
        Public Sub New()
            LeftPaneItems = New RibbonItemCollection(AddressOf LayoutPanes)
            RightPaneItems = New RibbonItemCollection(AddressOf LayoutPanes)
        End Sub
        Private Sub LayoutPanes()
            SuspendLayout()
            Items.Clear()
            For Each it In LeftPaneItems
                If it?.StripItem IsNot Nothing Then Items.Add(it.StripItem)
            Next
            Items.Add(mSpring)
            For Each it In RightPaneItems
                If it?.StripItem IsNot Nothing Then Items.Add(it.StripItem)
            Next
            ResumeLayout()
        End Sub
        ''' <summary>
        ''' Only stored: the status bar keeps the StatusStrip look whatever the style, while the
        ''' library's status bar paints itself in the chosen visual style.
        ''' </summary>
        Public Property VisualStyle As VisualStyle
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>The items of both panes, by name or position.</summary>
        Public ReadOnly Property Panels As PaneList
            Get
                Return New PaneList(LeftPaneItems.Concat(RightPaneItems))
            End Get
        End Property

        Public Class PaneList
            Inherits List(Of RibbonItem)
            Public Sub New(items As IEnumerable(Of RibbonItem))
                MyBase.New(items)
            End Sub
            Default Public Overloads ReadOnly Property Item(name As String) As RibbonItem
                Get
                    Return Find(Function(i) i IsNot Nothing AndAlso i.Name = name)
                End Get
            End Property
        End Class
    End Class

    ''' <summary>The form of the ribbon: a plain Form with the visual style the program sets.</summary>
    Public Class C1RibbonForm
        Inherits Form
        Public Property VisualStyleHolder As VisualStyle
        Public Property VisualStyle As VisualStyle
        Public Property BackgroundColor As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property
        ''' <summary>
        ''' A dialog that hides itself (its Accept or Cancel handler calls Hide) ends as a closed one: under Mono only
        ''' a closed modal form gives its owner back its input, so a hidden one left the main window disabled.
        ''' </summary>
        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Visible AndAlso Modal Then Close()
        End Sub
    End Class

End Namespace
