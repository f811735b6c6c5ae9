' Stand-in for the ComponentOne C1Command controls (C1.Win.C1Command: C1DockingTab, C1DockingTabPage, C1CommandDock, C1NavBar),
' built on TabControl, TabPage and Panel.
Imports System.ComponentModel

Namespace C1.Win.C1Command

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

    Public Enum DockingStyle
        [Default]
        VS2005
        VS2008
        VS2010
    End Enum

    ''' <summary>Where the tabs sit; the values are those of TabAlignment, so either can be given to Alignment.</summary>
    Public Enum TabAlignEnum
        BottomCenter = TabAlignment.Bottom
        MiddleLeft = TabAlignment.Left
    End Enum

    Public Enum TabSizeModeEnum
        [Default]
        Fit
        FillToEnd
    End Enum

    Public Enum TabStyleEnum
        [Default]
        Classic
        Office2007
        Office2010
        Sloping
        Rounded
    End Enum

    ''' <summary>A localization entry: the component whose texts it holds.</summary>
    Public Class Language
        Public Property Owner As Object
    End Class

    Public Class TabPageEventArgs
        Inherits EventArgs
        Public ReadOnly Property TabPage As C1DockingTabPage
        Public Sub New(page As C1DockingTabPage)
            TabPage = page
        End Sub
    End Class

    Public Class TabPageCancelEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Property TabPage As C1DockingTabPage
        Public Sub New(page As C1DockingTabPage)
            TabPage = page
        End Sub
    End Class

    Public Delegate Sub TabPageEventHandler(sender As Object, e As TabPageEventArgs)
    Public Delegate Sub TabPageCancelEventHandler(sender As Object, e As TabPageCancelEventArgs)

    Public Class SelectedIndexChangingEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Property NewIndex As Integer
        Public Sub New(newIndex As Integer)
            Me.NewIndex = newIndex
        End Sub
    End Class

    Public Delegate Sub SelectedIndexChangingEventHandler(sender As Object, e As SelectedIndexChangingEventArgs)

    ''' <summary>The pages of a docking tab (the TabPages of its TabControl, typed).</summary>
    Public Class C1DockingTabPages
        Implements IEnumerable
        Private ReadOnly mOwner As C1DockingTab
        Friend Sub New(owner As C1DockingTab)
            mOwner = owner
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As C1DockingTabPage
            Get
                Return DirectCast(mOwner.TabPages(index), C1DockingTabPage)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return mOwner.TabPages.Count
            End Get
        End Property
        Public Sub Add(page As C1DockingTabPage)
            mOwner.TabPages.Add(page)
        End Sub
        ''' <summary>Adds the pages that the tab doesn't hold yet.</summary>
        Public Sub AddRange(pages As C1DockingTabPage())
            For Each p In pages
                If Not mOwner.TabPages.Contains(p) Then mOwner.TabPages.Add(p)
            Next
        End Sub
        Public Sub Insert(index As Integer, page As C1DockingTabPage)
            mOwner.TabPages.Insert(index, page)
        End Sub
        Public Sub Remove(page As C1DockingTabPage)
            mOwner.TabPages.Remove(page)
        End Sub
        Public Sub RemoveAt(index As Integer)
            mOwner.TabPages.RemoveAt(index)
        End Sub
        Public Sub Clear()
            mOwner.TabPages.Clear()
        End Sub
        Public Function Contains(page As C1DockingTabPage) As Boolean
            Return mOwner.TabPages.Contains(page)
        End Function
        Public Function IndexOf(page As C1DockingTabPage) As Integer
            Return mOwner.TabPages.IndexOf(page)
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mOwner.TabPages.GetEnumerator()
        End Function
    End Class

    ''' <summary>A docking tab: a TabControl whose pages can be closed from a tab's context menu.</summary>
    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        Public Event TabPageClosing As TabPageCancelEventHandler
        Public Event TabPageClosed As TabPageEventHandler
        Public Event SelectedIndexChanging As SelectedIndexChangingEventHandler
        Public ReadOnly Property Pages As C1DockingTabPages
        Public ReadOnly Property Tabs As TabPageCollection
            Get
                Return TabPages
            End Get
        End Property
        Private mLastIndex As Integer = -1

        Public Sub New()
            Pages = New C1DockingTabPages(Me)
        End Sub

        Protected Overrides Sub OnSelecting(e As TabControlCancelEventArgs)
            Dim args As New SelectedIndexChangingEventArgs(e.TabPageIndex)
            RaiseEvent SelectedIndexChanging(Me, args)
            e.Cancel = args.Cancel
            MyBase.OnSelecting(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Middle AndAlso CanCloseTabs Then
                For i = 0 To TabCount - 1
                    If GetTabRect(i).Contains(e.Location) Then CloseTab(TryCast(TabPages(i), C1DockingTabPage))
                Next
            End If
        End Sub

        ''' <summary>Closes a page as the user's close button does: TabPageClosing may cancel it.</summary>
        Private Sub CloseTab(page As C1DockingTabPage)
            If page Is Nothing Then Return
            Dim args As New TabPageCancelEventArgs(page)
            RaiseEvent TabPageClosing(Me, args)
            If args.Cancel Then Return
            TabPages.Remove(page)
            RaiseEvent TabPageClosed(Me, New TabPageEventArgs(page))
            If Not KeepClosedPages Then page.Dispose()
        End Sub

        ''' <summary>True while pages are added in a batch: the tab lays itself out once when it is set back.</summary>
        Public Property LayoutSuspeded As Boolean
            Get
                Return mLayoutSuspended
            End Get
            Set(value As Boolean)
                If value = mLayoutSuspended Then Return
                mLayoutSuspended = value
                If value Then SuspendLayout() Else ResumeLayout(True)
            End Set
        End Property
        Private mLayoutSuspended As Boolean

        Public ReadOnly Property ActiveTab As C1DockingTabPage
            Get
                Return SelectedTab
            End Get
        End Property

        Public Function IsActiveTab(page As C1DockingTabPage) As Boolean
            Return page IsNot Nothing AndAlso page Is SelectedTab
        End Function

        ''' <summary>How the selected tab looks; its back color colors the selected page.</summary>
        Public ReadOnly Property ActiveTabStyle As New ActiveTabLook(Me)

        Public Class ActiveTabLook
            Private ReadOnly mTab As C1DockingTab
            Private mBackColor As Color = Color.Empty
            Friend Sub New(tab As C1DockingTab)
                mTab = tab
                AddHandler tab.SelectedIndexChanged, Sub(s, e) Apply()
            End Sub
            Public Property TabBackColor As Color
                Get
                    Return mBackColor
                End Get
                Set(value As Color)
                    mBackColor = value
                    Apply()
                End Set
            End Property
            Private Sub Apply()
                If Not mBackColor.IsEmpty AndAlso mTab.SelectedTab IsNot Nothing Then mTab.SelectedTab.BackColor = mBackColor
            End Sub
        End Class

        ''' <summary>
        ''' Removing the selected last page while a control on it has the focus moves the focus here before Mono's
        ''' TabControl moves its index off that page, and its OnEnter then reads the page that is gone (the removal
        ''' stopped there, the index stayed past the last page, and the window's Close left the tab unusable).
        ''' </summary>
        Protected Overrides Sub OnEnter(e As EventArgs)
            If SelectedIndex >= TabCount Then Return
            MyBase.OnEnter(e)
        End Sub

        ''' <summary>
        ''' The pages as controls. Mono's tab control keeps its index when the selected page is removed and a page follows it,
        ''' so the page that came into that place stayed hidden and no SelectedIndexChanged was raised (closing the first of two
        ''' documents left the other blank and the window on the closed one); that page now shows and the change is raised, as
        ''' when its tab is clicked.
        ''' </summary>
        Protected Overrides Function CreateControlsInstance() As Control.ControlCollection
            Return New PageControls(Me)
        End Function

        Private Class PageControls
            Inherits TabControl.ControlCollection
            Public Sub New(owner As C1DockingTab)
                MyBase.New(owner)
            End Sub
            Public Overrides Sub Remove(value As Control)
                Dim MyTab = DirectCast(Owner, C1DockingTab)
                Dim MyFollowed As Boolean = value Is CType(MyTab, TabControl).SelectedTab AndAlso MyTab.SelectedIndex < MyTab.TabCount - 1
                MyBase.Remove(value)
                If Not MyFollowed Then Return
                CType(MyTab, TabControl).SelectedTab.Show()
                MyTab.OnSelectedIndexChanged(EventArgs.Empty)
            End Sub
        End Class

        Public Shadows Property SelectedTab As C1DockingTabPage
            Get
                Return TryCast(MyBase.SelectedTab, C1DockingTabPage)
            End Get
            Set(value As C1DockingTabPage)
                MyBase.SelectedTab = value
            End Set
        End Property

        Public Property TabsSpacing As Integer
        Public Property TabAreaSpacing As Integer
        Public Property TabStyle As TabStyleEnum
        Public Property TabSizeMode As TabSizeModeEnum
        Public Property CanMoveTabs As Boolean
        Public Property CanAutoHide As Boolean
        Public Property CanCloseTabs As Boolean
        Public Property KeepClosedPages As Boolean = True
        Public Property SelectedTabBold As Boolean
        Public Property ShowCaption As Boolean
        Public Property ShowSingleTab As Boolean = True
        Public Property ShowTabList As Boolean
        Public Property ShowTabs As Boolean = True
        Public Property AutoHiding As Boolean
        Public Property BorderStyle As BorderStyle
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBase As VisualStyle
        Public Property Guid As String
        Public Property AllowResize As Boolean
        Public Property AllowClose As Boolean
        Public Property DockingStyle As DockingStyle
    End Class

    ''' <summary>A page of a docking tab.</summary>
    Public Class C1DockingTabPage
        Inherits TabPage
        ''' <summary>The control the page shows (its first child); setting it fills the page with that control.</summary>
        Public Property Control As Control
            Get
                Return If(Controls.Count > 0, Controls(0), Nothing)
            End Get
            Set(value As Control)
                Controls.Clear()
                If value IsNot Nothing Then
                    value.Dock = DockStyle.Fill
                    Controls.Add(value)
                End If
            End Set
        End Property
        Public Property CaptionText As String
        Public Property Antialiasing As Boolean
        Public Property Guid As String
        Public Property CaptionVisible As Boolean
        Public Property TabCaption As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property
        Public ReadOnly Property ParentForm As Form
            Get
                Return FindForm()
            End Get
        End Property
        Public Property TabBackColor As Color
        Public Property Image As Image

        ''' <summary>Shows or hides the page's tab (a hidden page leaves its tab control and keeps its place; it waits,
        ''' hidden, beside the tab control, so that it stays on the tab control's form as a hidden C1 page does).</summary>
        Private mOwner As TabControl
        Private mIndex As Integer
        Public Property TabVisible As Boolean
            Get
                Return TypeOf Parent Is TabControl
            End Get
            Set(value As Boolean)
                If value = TabVisible Then Return
                If value Then
                    If mOwner Is Nothing Then Return
                    If Parent IsNot Nothing Then Parent.Controls.Remove(Me)
                    MyBase.Visible = True
                    ' The page shown stays selected: Mono's tab control keeps the selected index, so a page put back
                    ' before it was taken as selected while the other page stayed on screen.
                    Dim MySelected As TabPage = mOwner.SelectedTab
                    mOwner.TabPages.Insert(Math.Min(mIndex, mOwner.TabPages.Count), Me)
                    If MySelected IsNot Nothing Then mOwner.SelectedTab = MySelected
                Else
                    mOwner = TryCast(Parent, TabControl)
                    If mOwner IsNot Nothing Then
                        mIndex = mOwner.TabPages.IndexOf(Me)
                        mOwner.TabPages.Remove(Me)
                        MyBase.Visible = False
                        If mOwner.Parent IsNot Nothing Then mOwner.Parent.Controls.Add(Me)
                    End If
                End If
            End Set
        End Property

        Public Shadows Property Visible As Boolean
            Get
                Return TabVisible
            End Get
            Set(value As Boolean)
                TabVisible = value
            End Set
        End Property

        Public ReadOnly Property IsVisible As Boolean
            Get
                Return TabVisible AndAlso MyBase.Visible
            End Get
        End Property

        Public Shadows Sub [Select]()
            Dim tc = TryCast(Parent, TabControl)
            If tc IsNot Nothing Then tc.SelectedTab = Me
        End Sub
    End Class

    ''' <summary>A docking area at a side of the form: a plain docked panel.</summary>
    Public Class C1CommandDock
        Inherits Panel
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        Public Property Id As Integer
        Public Property AllowFloat As Boolean
        Public Property DockingStyle As DockingStyle
    End Class

    ''' <summary>A navigation bar: its panels are stacked, a button for each selects the panel shown.</summary>
    Public Class C1NavBar
        Inherits Panel
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        Public Event SelectedPanelChanged As EventHandler
        Public Event CloseButtonClick As CancelEventHandler
        Public Event CollapseButtonClick As CancelEventHandler
        Private ReadOnly mButtons As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.TopDown, .WrapContents = False}
        Private mSelected As C1NavBarPanel
        Private ReadOnly mToolTip As New ToolTip()
        Public Sub New()
            Dim header As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .Height = 24, .FlowDirection = FlowDirection.RightToLeft}
            Dim closeButton As New Button() With {.Text = "x", .Width = 22, .Height = 20}
            Dim collapseButton As New Button() With {.Text = "<", .Width = 22, .Height = 20}
            AddHandler closeButton.Click, Sub(s, e) OnHeaderButton(True)
            AddHandler collapseButton.Click, Sub(s, e) OnHeaderButton(False)
            header.Controls.Add(closeButton)
            header.Controls.Add(collapseButton)
            Controls.Add(header)
            Controls.Add(mButtons)
        End Sub
        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim p = TryCast(e.Control, C1NavBarPanel)
            If p Is Nothing Then Return
            p.Dock = DockStyle.Fill
            Dim b As New Button() With {.Text = If(p.Text, p.Name), .Width = Width, .Tag = p, .TextImageRelation = TextImageRelation.ImageBeforeText}
            AddHandler b.Click, Sub(s, ev) SelectedPanel = p
            mButtons.Controls.Add(b)
            p.Button.Attach(b, mToolTip)
            If mSelected Is Nothing Then SelectedPanel = p Else p.Visible = False
        End Sub
        Public Property SelectedPanel As C1NavBarPanel
            Get
                Return mSelected
            End Get
            Set(value As C1NavBarPanel)
                mSelected = value
                For Each c In Controls.OfType(Of C1NavBarPanel)()
                    c.Visible = c Is value
                Next
                value?.BringToFront()
                RaiseEvent SelectedPanelChanged(Me, EventArgs.Empty)
            End Set
        End Property
        ''' <summary>The header's collapse and close buttons: their events may cancel what they do.</summary>
        Private Sub OnHeaderButton(close As Boolean)
            Dim e As New CancelEventArgs()
            If close Then RaiseEvent CloseButtonClick(Me, e) Else RaiseEvent CollapseButtonClick(Me, e)
            If e.Cancel Then Return
            If close Then Visible = False Else Collapsed = Not Collapsed
        End Sub
        Public Property AllowCollapse As Boolean
        Public Property CollapsedBarText As String
        Public ReadOnly Property SelectedElement As Object
            Get
                Return mSelected
            End Get
        End Property
        Public Property ButtonFont As Font
        Private mCollapsed As Boolean
        Private mExpandedWidth As Integer
        ''' <summary>A collapsed bar keeps only a narrow strip with its header.</summary>
        Public Property Collapsed As Boolean
            Get
                Return mCollapsed
            End Get
            Set(value As Boolean)
                If value = mCollapsed Then Return
                mCollapsed = value
                If value Then
                    mExpandedWidth = Width
                    Width = 28
                Else
                    Width = Math.Max(mExpandedWidth, 28)
                End If
            End Set
        End Property
        Public Property PanelHeaderFont As Font
        Public Property ShowOptionsMenu As Boolean
        Public Property ShowVerticalTextOnCollapse As Boolean
        Public ReadOnly Property UIStrings As New NavBarUIStrings
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBase As VisualStyle
    End Class

    ''' <summary>The bar's own texts by key; Content reads and writes them as "key:text" lines.</summary>
    Public Class NavBarUIStrings
        Inherits Dictionary(Of String, String)
        Public Property Content As String()
            Get
                Return Me.Select(Function(p) p.Key & ":" & p.Value).ToArray()
            End Get
            Set(value As String())
                For Each line As String In value
                    Dim i As Integer = line.IndexOf(":"c)
                    If i > 0 Then Me(line.Substring(0, i)) = line.Substring(i + 1)
                Next
            End Set
        End Property
    End Class

    ''' <summary>A panel's button in the bar: what is set here shows on the bar's button once the panel has joined it.</summary>
    Public Class C1NavBarButton
        Private mText As String
        Private mToolTipText As String
        Private mImage As Image
        Private mSmallImage As Image
        Private mVisible As Boolean = True
        Private mControl As Button
        Private mToolTip As ToolTip
        Friend Sub Attach(control As Button, toolTip As ToolTip)
            mControl = control
            mToolTip = toolTip
            Refresh()
        End Sub
        ''' <summary>The bar's button keeps the panel's text until a text is set; the small image fits its height best.</summary>
        Private Sub Refresh()
            If mControl Is Nothing Then Return
            If mText IsNot Nothing Then mControl.Text = mText
            mControl.Image = If(mSmallImage, mImage)
            mControl.Visible = mVisible
            mToolTip.SetToolTip(mControl, mToolTipText)
        End Sub
        Public Property Text As String
            Get
                Return mText
            End Get
            Set(value As String)
                mText = value
                Refresh()
            End Set
        End Property
        Public Property ToolTipText As String
            Get
                Return mToolTipText
            End Get
            Set(value As String)
                mToolTipText = value
                Refresh()
            End Set
        End Property
        Public Property Image As Image
            Get
                Return mImage
            End Get
            Set(value As Image)
                mImage = value
                Refresh()
            End Set
        End Property
        Public Property SmallImage As Image
            Get
                Return mSmallImage
            End Get
            Set(value As Image)
                mSmallImage = value
                Refresh()
            End Set
        End Property
        Public Property ImageTransparentColor As Color
        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                Refresh()
            End Set
        End Property
    End Class

    Public Class C1NavBarPanel
        Inherits Panel
        Public ReadOnly Property Button As New C1NavBarButton()
        Public Property ID As Integer
    End Class

    Public Class C1NavBarHorizontalRule
        Inherits Label
        Public Sub New()
            AutoSize = False
            Height = 2
            BorderStyle = BorderStyle.Fixed3D
        End Sub
    End Class

End Namespace
