' Stand-in for the ComponentOne C1InputPanel (C1.Win.C1InputPanel): a FlowLayoutPanel of real Windows Forms
' controls (Label, TextBox, ComboBox, CheckBox, RadioButton, Button, NumericUpDown...), one per input item.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace C1.Win.C1InputPanel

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

    Public Enum BreakType
        None
        Row
        Column
        Group
    End Enum

    Public Enum InputComboBoxStyle
        DropDown
        DropDownList
    End Enum

    Public Enum InputContentAlignment
        Top
        Center
        Bottom
        Spread
    End Enum

    Public Enum Visibility
        Visible
        Hidden
        Collapsed
    End Enum

    ''' <summary>The items of an input panel or of an item list; changes are handed to the owner.</summary>
    Public Class InputComponentCollection
        Inherits Collection(Of InputComponent)
        Private ReadOnly mChanged As Action
        Public Sub New(changed As Action)
            mChanged = changed
        End Sub
        Public Shadows Function Add(item As InputComponent) As Integer
            MyBase.Add(item)
            Return Count - 1
        End Function
        Public Sub AddRange(items As InputComponent())
            For Each it In items
                MyBase.Add(it)
            Next
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As InputComponent)
            MyBase.InsertItem(index, item)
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
    End Class

    ''' <summary>Base of the input items: wraps the control that shows it.</summary>
    <DesignTimeVisible(False), ToolboxItem(False)>
    Public Class InputComponent
        Inherits Component
        Public ReadOnly Property Control As Control
        Private mBreak As BreakType
        Private mVisibility As Visibility = Visibility.Visible
        Friend OwnerPanel As C1InputPanel

        Public Event Click As EventHandler
        Public Event TextChanged As EventHandler
        Public Event KeyDown As KeyEventHandler
        Public Event GotFocus As EventHandler
        Public Event LostFocus As EventHandler

        Protected Sub New(c As Control)
            Control = c
            c.Tag = Me
            c.Margin = New Padding(3, 1, 3, 1)
            AddHandler c.Click, Sub(s, e) OnClick(e)
            AddHandler c.TextChanged, Sub(s, e) RaiseEvent TextChanged(Me, e)
            AddHandler c.KeyDown, Sub(s, e) RaiseEvent KeyDown(Me, e)
            AddHandler c.GotFocus, Sub(s, e) RaiseEvent GotFocus(Me, e)
            AddHandler c.LostFocus, Sub(s, e) RaiseEvent LostFocus(Me, e)
        End Sub

        Protected Overridable Sub OnClick(e As EventArgs)
            RaiseEvent Click(Me, e)
        End Sub

        Public Property Name As String
        Public Property Tag As Object
        ''' <summary>
        ''' In this stub the tooltip text is only stored and never shown, unlike C1InputPanel, where
        ''' an item shows it when hovered.
        ''' </summary>
        Public Property ToolTipText As String

        Public Overridable Property Text As String
            Get
                Return Control.Text
            End Get
            Set(value As String)
                Control.Text = value
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return Control.Enabled
            End Get
            Set(value As Boolean)
                Control.Enabled = value
            End Set
        End Property

        Public Property Visibility As Visibility
            Get
                Return mVisibility
            End Get
            Set(value As Visibility)
                mVisibility = value
                OwnerPanel?.ApplyVisibility()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return mVisibility = Visibility.Visible
            End Get
            Set(value As Boolean)
                Visibility = If(value, Visibility.Visible, Visibility.Collapsed)
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return Control.Width
            End Get
            Set(value As Integer)
                Control.Width = value
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return Control.Height
            End Get
            Set(value As Integer)
                Control.Height = value
            End Set
        End Property

        Public Property ElementWidth As Integer
            Get
                Return Width
            End Get
            Set(value As Integer)
                Width = value
            End Set
        End Property

        Public Property ElementHeight As Integer
            Get
                Return Height
            End Get
            Set(value As Integer)
                Height = value
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return Control.BackColor
            End Get
            Set(value As Color)
                Control.BackColor = value
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return Control.ForeColor
            End Get
            Set(value As Color)
                Control.ForeColor = value
            End Set
        End Property

        Public Property Font As Font
            Get
                Return Control.Font
            End Get
            Set(value As Font)
                Control.Font = value
            End Set
        End Property

        Public Property Padding As Padding
            Get
                Return Control.Padding
            End Get
            Set(value As Padding)
                Control.Padding = value
            End Set
        End Property

        ''' <summary>
        ''' In this stub the alignment is stored but never read, so items keep the flow panel's
        ''' default placement, unlike C1InputPanel, which uses it to place an item vertically within
        ''' its row.
        ''' </summary>
        Public Property VerticalAlign As InputContentAlignment

        ''' <summary>Where the panel starts a new row or column after this item.</summary>
        Public Property Break As BreakType
            Get
                Return mBreak
            End Get
            Set(value As BreakType)
                mBreak = value
                Dim flow = TryCast(Control.Parent, FlowLayoutPanel)
                If flow IsNot Nothing Then flow.SetFlowBreak(Control, BreaksRow)
            End Set
        End Property

        ''' <summary>A row or group break puts the next item on a new row; a column break puts it in the next column of the same row.</summary>
        Friend ReadOnly Property BreaksRow As Boolean
            Get
                Return mBreak = BreakType.Row OrElse mBreak = BreakType.Group
            End Get
        End Property

        Public Property BreakType As BreakType
            Get
                Return Break
            End Get
            Set(value As BreakType)
                Break = value
            End Set
        End Property

        Public Sub Focus()
            Control.Focus()
        End Sub
    End Class

    Public Class InputLabel
        Inherits InputComponent
        Public Sub New()
            MyBase.New(New Label() With {.AutoSize = True, .TextAlign = ContentAlignment.MiddleLeft, .ImageAlign = ContentAlignment.MiddleLeft})
        End Sub
        ''' <summary>Text shown after the label's text.</summary>
        Public Property Suffix As String
            Get
                Return mSuffix
            End Get
            Set(value As String)
                Control.Text = Control.Text.Substring(0, Control.Text.Length - If(mSuffix, "").Length) & value
                mSuffix = value
            End Set
        End Property
        Private mSuffix As String
        ''' <summary>An image shown left of the text.</summary>
        Public Property Image As Image
            Get
                Return DirectCast(Control, Label).Image
            End Get
            Set(value As Image)
                Dim l = DirectCast(Control, Label)
                l.Image = value
                l.Padding = New Padding(If(value Is Nothing, 0, value.Width + 2), 0, 0, 0)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' In this stub the text shows as is, markup included, unlike C1InputPanel, whose
    ''' InputHtmlLabel renders HTML.
    ''' </summary>
    Public Class InputHtmlLabel
        Inherits InputLabel
    End Class

    Public Class InputImage
        Inherits InputComponent
        Public Sub New()
            MyBase.New(New PictureBox() With {.SizeMode = PictureBoxSizeMode.AutoSize})
        End Sub
        Public Property Image As Image
            Get
                Return DirectCast(Control, PictureBox).Image
            End Get
            Set(value As Image)
                DirectCast(Control, PictureBox).Image = value
            End Set
        End Property
    End Class

    Public Class InputSeparator
        Inherits InputComponent
        Public Sub New()
            MyBase.New(New Label() With {.AutoSize = False, .Height = 2, .Width = 200, .BorderStyle = BorderStyle.Fixed3D})
        End Sub
    End Class

    ''' <summary>A caption over the items that follow it; collapsing it hides them down to the next header.</summary>
    Public Class InputGroupHeader
        Inherits InputComponent
        Private mCollapsed As Boolean
        Public Sub New()
            MyBase.New(New Label() With {.AutoSize = False, .Height = 20, .Width = 300, .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleLeft, .BorderStyle = BorderStyle.FixedSingle})
        End Sub
        Public Property Collapsible As Boolean
        Public Property Collapsed As Boolean
            Get
                Return mCollapsed
            End Get
            Set(value As Boolean)
                mCollapsed = value
                OwnerPanel?.ApplyVisibility()
            End Set
        End Property
        Protected Overrides Sub OnClick(e As EventArgs)
            If Collapsible Then Collapsed = Not Collapsed
            MyBase.OnClick(e)
        End Sub
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class InputTextBox
        Inherits InputComponent
        Public Sub New()
            MyBase.New(New TextBox())
        End Sub
        Protected Friend ReadOnly Property Box As TextBox
            Get
                Return DirectCast(Control, TextBox)
            End Get
        End Property
        Public Property [ReadOnly] As Boolean
            Get
                Return Box.ReadOnly
            End Get
            Set(value As Boolean)
                Box.ReadOnly = value
            End Set
        End Property
        Public Property MaxLength As Integer
            Get
                Return Box.MaxLength
            End Get
            Set(value As Integer)
                Box.MaxLength = value
            End Set
        End Property
        Public Property Multiline As Boolean
            Get
                Return Box.Multiline
            End Get
            Set(value As Boolean)
                Box.Multiline = value
                If value Then Box.ScrollBars = ScrollBars.Vertical
            End Set
        End Property
        Public Property PasswordChar As Char
            Get
                Return Box.PasswordChar
            End Get
            Set(value As Char)
                Box.PasswordChar = value
            End Set
        End Property
        Public Sub SelectAll()
            Box.SelectAll()
        End Sub
        ''' <summary>The text as a value (what is assigned shows as its text).</summary>
        Public Property Value As Object
            Get
                Return Box.Text
            End Get
            Set(value As Object)
                Box.Text = Convert.ToString(value)
            End Set
        End Property
        ''' <summary>Earlier entries offered as the user types.</summary>
        Public Property AutoCompleteCustomSource As AutoCompleteStringCollection
            Get
                Return Box.AutoCompleteCustomSource
            End Get
            Set(value As AutoCompleteStringCollection)
                Box.AutoCompleteCustomSource = value
                Box.AutoCompleteSource = AutoCompleteSource.CustomSource
                Box.AutoCompleteMode = AutoCompleteMode.SuggestAppend
            End Set
        End Property
    End Class

    ''' <summary>An entry of an input combo box or split button.</summary>
    Public Class InputOption
        Inherits InputComponent
        Public Event CheckedChanged As EventHandler
        ''' <summary>Raised when the option becomes the selected entry of its combo box.</summary>
        Public Event Selected As EventHandler
        Friend OwnerCombo As InputComboBox
        Public Property ImageIndex As Integer = -1
        Private mValue As Object
        ''' <summary>What the option stands for; an option given only a text stands for its text.</summary>
        Public Property Value As Object
            Get
                Return If(mValue, Text)
            End Get
            Set(value As Object)
                mValue = value
            End Set
        End Property
        Public Sub New()
            MyBase.New(New Label())
        End Sub
        Public Sub New(text As String)
            Me.New()
            Me.Text = text
        End Sub
        Friend Sub OnCheckedChanged()
            RaiseEvent CheckedChanged(Me, EventArgs.Empty)
        End Sub
        Friend Sub OnSelected()
            RaiseEvent Selected(Me, EventArgs.Empty)
        End Sub
        Friend Sub RaiseClick()
            OnClick(EventArgs.Empty)
        End Sub
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class InputComboBox
        Inherits InputComponent
        Public Event SelectedIndexChanged As EventHandler
        Public ReadOnly Property Items As InputComponentCollection
        Private mPrevious As InputOption
        Public Sub New()
            MyBase.New(New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDown})
            Items = New InputComponentCollection(AddressOf FillList)
            AddHandler Combo.SelectedIndexChanged, AddressOf OnSelectedIndexChanged
            ' A user's pick in the list clicks the option; an index set by code does not.
            AddHandler Combo.SelectionChangeCommitted, Sub(s, e) SelectedOption?.RaiseClick()
        End Sub
        Private ReadOnly Property Combo As ComboBox
            Get
                Return DirectCast(Control, ComboBox)
            End Get
        End Property
        Private Sub FillList()
            Combo.Items.Clear()
            For Each it In Items
                Dim o = TryCast(it, InputOption)
                If o IsNot Nothing Then o.OwnerCombo = Me
                Combo.Items.Add(it)
            Next
        End Sub
        Private Sub OnSelectedIndexChanged(sender As Object, e As EventArgs)
            Dim now = SelectedOption
            mPrevious?.OnCheckedChanged()
            If now IsNot Nothing Then
                now.OnCheckedChanged()
                now.OnSelected()
            End If
            mPrevious = now
            RaiseEvent SelectedIndexChanged(Me, e)
        End Sub
        Public Property SelectedOption As InputOption
            Get
                Return TryCast(Combo.SelectedItem, InputOption)
            End Get
            Set(value As InputOption)
                Combo.SelectedItem = value
            End Set
        End Property
        Public Property SelectedItem As InputComponent
            Get
                Return TryCast(Combo.SelectedItem, InputComponent)
            End Get
            Set(value As InputComponent)
                Combo.SelectedItem = value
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
        ''' <summary>Appends an option with the text.</summary>
        Public Sub AddItem(text As String)
            Items.Add(New InputOption(text))
        End Sub
        ''' <summary>The position of the selected option (-1 when none).</summary>
        Public ReadOnly Property SelectedValue_Get As Integer
            Get
                Return SelectedIndex
            End Get
        End Property
        Public Property DropDownStyle As InputComboBoxStyle
            Get
                Return If(Combo.DropDownStyle = ComboBoxStyle.DropDownList, InputComboBoxStyle.DropDownList, InputComboBoxStyle.DropDown)
            End Get
            Set(value As InputComboBoxStyle)
                Combo.DropDownStyle = If(value = InputComboBoxStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property
        Public Property ComboStyle As InputComboBoxStyle
            Get
                Return DropDownStyle
            End Get
            Set(value As InputComboBoxStyle)
                DropDownStyle = value
            End Set
        End Property
        Public Property [ReadOnly] As Boolean
            Get
                Return Not Combo.Enabled
            End Get
            Set(value As Boolean)
                Combo.Enabled = Not value
            End Set
        End Property
    End Class

    Public Class InputCheckBox
        Inherits InputComponent
        Public Event CheckedChanged As EventHandler
        Public Sub New()
            MyBase.New(New CheckBox() With {.AutoSize = True})
            AddHandler Box.CheckedChanged, Sub(s, e) RaiseEvent CheckedChanged(Me, e)
        End Sub
        Private ReadOnly Property Box As CheckBox
            Get
                Return DirectCast(Control, CheckBox)
            End Get
        End Property
        Public Property Checked As Boolean
            Get
                Return Box.Checked
            End Get
            Set(value As Boolean)
                Box.Checked = value
            End Set
        End Property
        Public Property CheckState As CheckState
            Get
                Return Box.CheckState
            End Get
            Set(value As CheckState)
                Box.CheckState = value
            End Set
        End Property
    End Class

    ''' <summary>The radio buttons of one panel share it, so they form one group.</summary>
    Public Class InputRadioButton
        Inherits InputComponent
        Public Event CheckedChanged As EventHandler
        Public Sub New()
            MyBase.New(New RadioButton() With {.AutoSize = True})
            AddHandler Box.CheckedChanged, Sub(s, e) RaiseEvent CheckedChanged(Me, e)
        End Sub
        Private ReadOnly Property Box As RadioButton
            Get
                Return DirectCast(Control, RadioButton)
            End Get
        End Property
        Public Property Checked As Boolean
            Get
                Return Box.Checked
            End Get
            Set(value As Boolean)
                Box.Checked = value
            End Set
        End Property
    End Class

    Public Class InputButton
        Inherits InputComponent
        Public Sub New()
            MyBase.New(New Button() With {.AutoSize = True, .UseVisualStyleBackColor = True})
        End Sub
        Public Property Image As Image
            Get
                Return DirectCast(Control, Button).Image
            End Get
            Set(value As Image)
                DirectCast(Control, Button).Image = value
            End Set
        End Property
        Public Sub PerformClick()
            If Enabled Then OnClick(EventArgs.Empty)
        End Sub
        ''' <summary>The colour a colour button shows: its face is painted in it.</summary>
        Public Property Color As Color
            Get
                Return Control.BackColor
            End Get
            Set(value As Color)
                Control.BackColor = value
            End Set
        End Property
    End Class

    ''' <summary>A button with a list of options dropped below it.</summary>
    Public Class InputSplitButton
        Inherits InputButton
        Public ReadOnly Property Items As InputComponentCollection
        Private ReadOnly mMenu As New ContextMenuStrip()
        Public Sub New()
            Items = New InputComponentCollection(AddressOf FillMenu)
            ' as wide as what it shows, so a row of them and their inputs fits its panel
            DirectCast(Control, Button).AutoSizeMode = AutoSizeMode.GrowAndShrink
        End Sub
        Private Sub FillMenu()
            mMenu.Items.Clear()
            For Each it In Items
                mMenu.Items.Add(it.Text, Nothing, Sub(s, e) If TypeOf it Is InputOption Then DirectCast(it, InputOption).RaiseClick())
            Next
        End Sub
        Protected Overrides Sub OnClick(e As EventArgs)
            If Items.Count > 0 Then
                FillMenu()
                mMenu.Show(Control, New Point(0, Control.Height))
            End If
            MyBase.OnClick(e)
        End Sub
    End Class

    Public Class InputNumericBox
        Inherits InputComponent
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        Public Event ValueChanged As EventHandler
        Public Sub New()
            MyBase.New(New NumericUpDown() With {.Maximum = Decimal.MaxValue, .Minimum = Decimal.MinValue, .Width = 80})
            AddHandler Box.ValueChanged, Sub(s, e) RaiseEvent ValueChanged(Me, e)
        End Sub
        Private ReadOnly Property Box As NumericUpDown
            Get
                Return DirectCast(Control, NumericUpDown)
            End Get
        End Property
        Public Property Value As Decimal
            Get
                Return Box.Value
            End Get
            Set(value As Decimal)
                Box.Value = Math.Max(Box.Minimum, Math.Min(Box.Maximum, value))
            End Set
        End Property
        Public Property Minimum As Decimal
            Get
                Return Box.Minimum
            End Get
            Set(value As Decimal)
                Box.Minimum = value
            End Set
        End Property
        Public Property Maximum As Decimal
            Get
                Return Box.Maximum
            End Get
            Set(value As Decimal)
                Box.Maximum = value
            End Set
        End Property
        Public Property DecimalPlaces As Integer
            Get
                Return Box.DecimalPlaces
            End Get
            Set(value As Integer)
                Box.DecimalPlaces = value
            End Set
        End Property
        Public Property Increment As Decimal
            Get
                Return Box.Increment
            End Get
            Set(value As Decimal)
                Box.Increment = value
            End Set
        End Property
        ''' <summary>True while the box shows no value (its text is empty).</summary>
        Public Property ValueIsNull As Boolean
            Get
                Return Box.Text.Trim() = ""
            End Get
            Set(value As Boolean)
                If value Then Box.Text = ""
            End Set
        End Property
        Public Property [ReadOnly] As Boolean
            Get
                Return Box.ReadOnly
            End Get
            Set(value As Boolean)
                Box.ReadOnly = value
            End Set
        End Property
    End Class

    ''' <summary>Hosts any Windows Forms control among the input items.</summary>
    Public Class InputControlHost
        Inherits InputComponent
        Public Sub New()
            MyBase.New(New Panel() With {.Size = New Size(100, 23)})
        End Sub
        Public Sub New(control As Control)
            Me.New()
            Me.Control = control
        End Sub
        Public Shadows Property Control As Control
            Get
                Dim host = DirectCast(MyBase.Control, Panel)
                Return If(host.Controls.Count > 0, host.Controls(0), Nothing)
            End Get
            Set(value As Control)
                Dim host = DirectCast(MyBase.Control, Panel)
                host.Controls.Clear()
                If value IsNot Nothing Then
                    host.Size = value.Size
                    value.Dock = DockStyle.Fill
                    host.Controls.Add(value)
                End If
            End Set
        End Property
        ' The text is the hosted control's (a hosted text box shows it); the host panel's without one.
        Public Overrides Property Text As String
            Get
                Return If(Control IsNot Nothing, Control.Text, MyBase.Text)
            End Get
            Set(value As String)
                If Control IsNot Nothing Then Control.Text = value Else MyBase.Text = value
            End Set
        End Property
        ' The hosted control's size: it fills the host, so this is the host's size.
        Public Property ControlWidth As Integer
            Get
                Return Width
            End Get
            Set(value As Integer)
                Width = value
            End Set
        End Property
        Public Property ControlHeight As Integer
            Get
                Return Height
            End Get
            Set(value As Integer)
                Height = value
            End Set
        End Property
    End Class

    ''' <summary>The input panel: lays its items out left to right, starting a new row after each break.</summary>
    Public Class C1InputPanel
        Inherits FlowLayoutPanel
        Implements ISupportInitialize
        Public ReadOnly Property Items As InputComponentCollection
        ''' <summary>
        ''' In this stub the style is only stored and is never applied to the panel or its items,
        ''' unlike C1InputPanel, where it themes them.
        ''' </summary>
        Public Property VisualStyle As VisualStyle
        Public Sub New()
            Items = New InputComponentCollection(AddressOf LayoutItems)
            AutoScroll = True
        End Sub
        Public ReadOnly Property InputItems As InputComponentCollection
            Get
                Return Items
            End Get
        End Property
        Private Sub LayoutItems()
            SuspendLayout()
            Controls.Clear()
            Dim previous As InputComponent = Nothing
            For Each it In Items
                it.OwnerPanel = Me
                Controls.Add(it.Control)
                ' a group header always starts on its own row
                If TypeOf it Is InputGroupHeader AndAlso previous IsNot Nothing Then SetFlowBreak(previous.Control, True)
                SetFlowBreak(it.Control, it.BreaksRow OrElse TypeOf it Is InputGroupHeader)
                previous = it
            Next
            ApplyVisibility()
            ResumeLayout()
        End Sub
        ''' <summary>Group headers span the panel's width.</summary>
        Protected Overrides Sub OnClientSizeChanged(e As EventArgs)
            MyBase.OnClientSizeChanged(e)
            For Each h In Items.OfType(Of InputGroupHeader)()
                h.Control.Width = Math.Max(100, ClientSize.Width - h.Control.Margin.Horizontal - 4)
            Next
        End Sub

        Friend Sub ApplyVisibility()
            Dim collapsed = False
            For Each it In Items
                If TypeOf it Is InputGroupHeader Then
                    ' a header that can't collapse keeps its items shown
                    collapsed = DirectCast(it, InputGroupHeader).Collapsed AndAlso DirectCast(it, InputGroupHeader).Collapsible
                    it.Control.Visible = it.Visibility = Visibility.Visible
                Else
                    it.Control.Visible = Not collapsed AndAlso it.Visibility = Visibility.Visible
                End If
            Next
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
