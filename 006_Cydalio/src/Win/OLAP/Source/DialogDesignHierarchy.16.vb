' Builds context menus for a hierarchy or a level and handles the clicks that put members, levels
' or hierarchies into XtraMemberList. Each menu item carries its object in Tag, and each handler
' reads it back. A handler acts only when the sender is exactly a ToolStripMenuItem and the Tag is
' exactly the expected type. It then creates or updates a checked ListViewItem. Option Strict Off
' lets the handlers assign the Object sender and Tag straight to typed variables without explicit
' casts.
Option Strict Off
Option Explicit On

Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Application
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Layout
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP.Source

Partial Public Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema
    Implements ISuperToolTip


    ''' <summary>
    ''' Rebuilds the shared PopupMenu for a hierarchy with three entries. The first is a hierarchy
    ''' entry handled by OnMenuAddHierarchy, the second a drill-down entry and the third a custom
    ''' entry. Every entry's Tag is the hierarchy, so the handlers can recover it.
    ''' </summary>
    Private Sub PrepareSelectedMemberMenus(ByVal MyHierarchy As Hierarchy)
        Dim MyMenu As ToolStripMenuItem

        ' PopupMenu is reused between calls, so clearing it first keeps items from an earlier call
        ' from piling up.
        PopupMenu.Items.Clear()

        ' Image 58 is the same index OnMenuAddHierarchy gives the list item, so the menu entry and
        ' the list row share an icon.
        MyMenu = New ToolStripMenuItem(MyHierarchy.Name, Me.ImageList16.Images(58), AddressOf OnMenuAddHierarchy)
        MyMenu.Tag = MyHierarchy
        PopupMenu.Items.Add(MyMenu)
        PopupMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator)

        'DrillDown level
        '-----------------------------------------------
        MyMenu = New ToolStripMenuItem(My.Resources.STR_Drill_down_next_level & "...")
        MyMenu.Tag = MyHierarchy
        ' This item is created without an image or handler in its constructor, so the click
        ' handler is attached here instead.
        AddHandler MyMenu.Click, AddressOf OnMenuCreateInnerSetFunction
        PopupMenu.Items.Add(MyMenu)

        PopupMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator)

        'Custom
        '-----------------------------------------------
        MyMenu = New ToolStripMenuItem(My.Resources.STR_Custom & "...", Me.ImageList16.Images(8), AddressOf OnMenuSearchMembers)
        MyMenu.Tag = MyHierarchy
        PopupMenu.Items.Add(MyMenu)

    End Sub

    ''' <summary>
    ''' For a level, rebuilds the given menu's drop-down with three entries: add-level, drill-down
    ''' and custom. When no menu is passed, only the shared PopupMenu is rebuilt, and it gets just
    ''' the drill-down and custom entries. Exceptions in either branch are swallowed, so a failure
    ''' part-way leaves the menu partly filled.
    ''' </summary>
    Private Sub PrepareSelectedMemberMenus(ByRef MyLevel As Level, ByRef MyMenu As System.Windows.Forms.ToolStripMenuItem)
        Dim MyMenuItem As System.Windows.Forms.ToolStripMenuItem

        If Not MyMenu Is Nothing Then

            Try
                MyMenu.DropDownItems.Clear()

                'Replace the current member by another member
                '-----------------------------------------------
                MyMenuItem = New ToolStripMenuItem(MyLevel.Name, Me.ImageList16.Images(CInt(MyLevel.OlapType)), AddressOf OnMenuAddLevel)
                MyMenuItem.Tag = MyLevel
                MyMenu.DropDownItems.Add(MyMenuItem)

                MyMenu.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)

                MyMenuItem = New ToolStripMenuItem(My.Resources.STR_Drill_down_next_level & "...")
                MyMenuItem.Tag = MyLevel
                AddHandler MyMenuItem.Click, AddressOf OnMenuCreateInnerSetFunction
                MyMenu.DropDownItems.Add(MyMenuItem)

                MyMenu.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)

                'Custom
                '-----------------------------------------------
                MyMenuItem = New ToolStripMenuItem(My.Resources.STR_Custom & "...", Me.ImageList16.Images(8), AddressOf OnMenuSearchMembers)
                MyMenuItem.Tag = MyLevel
                MyMenu.DropDownItems.Add(MyMenuItem)
            Catch ex As System.Exception
            End Try
        Else
            Try
                PopupMenu.Items.Clear()

                MyMenuItem = New ToolStripMenuItem(My.Resources.STR_Drill_down_next_level & "...")
                MyMenuItem.Tag = MyLevel
                AddHandler MyMenuItem.Click, AddressOf OnMenuCreateInnerSetFunction
                PopupMenu.Items.Add(MyMenuItem)

                PopupMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator)

                'Custom
                '-----------------------------------------------
                MyMenuItem = New ToolStripMenuItem(My.Resources.STR_Custom & "...", Me.ImageList16.Images(8), AddressOf OnMenuSearchMembers)
                MyMenuItem.Tag = MyLevel
                PopupMenu.Items.Add(MyMenuItem)
            Catch ex As System.Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Appends a checked list item for the CVMember stored in the clicked item's Tag, labelled
    ''' through FieldSNC. A Tag of any other type does nothing.
    ''' </summary>
    Private Sub OnMenuAddMember(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim LvwItem As System.Windows.Forms.ListViewItem
        Dim MyMenu As System.Windows.Forms.ToolStripMenuItem
        Dim CVMember As CVMember


        If MySender Is Nothing Then Exit Sub
        ' The exact-type comparison rejects subclasses of ToolStripMenuItem as well as any other
        ' sender.
        If Not MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub

        MyMenu = MySender

        If MyMenu Is Nothing Then Exit Sub
        If MyMenu.Tag Is Nothing Then Exit Sub

        ' Like the sender check, this compares exact types, so a Tag whose type derives from
        ' CVMember is ignored.
        If True = (MyMenu.Tag.GetType Is GetType(CVMember)) Then
            CVMember = MyMenu.Tag

            LvwItem = New System.Windows.Forms.ListViewItem
            LvwItem.ImageIndex = 84
            LvwItem.Text = FieldSNC(CVMember)
            LvwItem.Tag = CVMember
            LvwItem.Checked = True
            Me.XtraMemberList.Items.Add(LvwItem)
        End If

    End Sub


    ''' <summary>
    ''' Shows the tagged member in the list, overwriting the currently selected list item when there
    ''' is one, otherwise appending a new item.
    ''' </summary>
    Private Sub OnMenuReplaceMember(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim LvwItem As System.Windows.Forms.ListViewItem
        Dim Mymenu As System.Windows.Forms.ToolStripMenuItem
        Dim CVMember As CVMember
        Dim CVLevel As Object

        If MySender Is Nothing Then Exit Sub
        If Not MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub

        Mymenu = MySender

        If Mymenu Is Nothing Then Exit Sub
        If Mymenu.Tag Is Nothing Then Exit Sub

        If True = (Mymenu.Tag.GetType Is GetType(CVMember)) Then
            CVMember = Mymenu.Tag

            CVLevel = Nothing
            ' When the member has a level, the member is passed to the level's AddMember. The
            ' level, not the member, then becomes the list item's Tag and the input to FieldSNC.
            ' Without a level, the member itself is used.
            If Not CVMember.Level Is Nothing Then
                CVMember.Level.AddMember(CVMember)
                CVLevel = CVMember.Level
            Else
                CVLevel = CVMember
            End If

            ' An item that is no longer in a ListView is left untouched, and a new item is
            ' appended instead of editing it.
            If Not mvarSelectedListMember Is Nothing AndAlso Not mvarSelectedListMember.ListView Is Nothing Then
                mvarSelectedListMember.ImageIndex = 84
                mvarSelectedListMember.Text = FieldSNC(CVLevel)
                mvarSelectedListMember.Tag = CVLevel
                mvarSelectedListMember.Checked = True
            Else
                LvwItem = New System.Windows.Forms.ListViewItem
                LvwItem.ImageIndex = 84
                LvwItem.Text = FieldSNC(CVLevel)
                LvwItem.Tag = CVLevel
                LvwItem.Checked = True
                Me.XtraMemberList.Items.Add(LvwItem)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Appends a checked list item for the tagged Level. It uses the level's name as text and its
    ''' OlapType as icon index, not FieldSNC.
    ''' </summary>
    Private Sub OnMenuAddLevel(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim LvwItem As System.Windows.Forms.ListViewItem
        Dim MyMenu As System.Windows.Forms.ToolStripMenuItem

        Dim CVLevel As Level

        If MySender Is Nothing Then Exit Sub
        If Not MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub

        MyMenu = MySender

        If MyMenu Is Nothing Then Exit Sub
        If MyMenu.Tag Is Nothing Then Exit Sub

        If True = (MyMenu.Tag.GetType Is GetType(Level)) Then
            CVLevel = MyMenu.Tag

            LvwItem = New System.Windows.Forms.ListViewItem
            LvwItem.ImageIndex = CInt(CVLevel.OlapType)
            LvwItem.Text = CVLevel.Name
            LvwItem.Tag = CVLevel
            LvwItem.Checked = True

            Me.XtraMemberList.Items.Add(LvwItem)
        End If

    End Sub

    ''' <summary>
    ''' Appends a list item for the tagged Hierarchy.
    ''' </summary>
    Private Sub OnMenuAddHierarchy(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyMenu As System.Windows.Forms.ToolStripMenuItem
        Dim LvwItem As System.Windows.Forms.ListViewItem

        Dim CVMember As CVMember
        Dim CVHierarchy As Hierarchy

        If MySender Is Nothing Then Exit Sub
        If Not MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub

        MyMenu = MySender

        If MyMenu Is Nothing Then Exit Sub
        If MyMenu.Tag Is Nothing Then Exit Sub

        If True = (MyMenu.Tag.GetType Is GetType(Hierarchy)) Then
            CVHierarchy = MyMenu.Tag
            LvwItem = New System.Windows.Forms.ListViewItem

            ' The hierarchy is wrapped in a new CVMember, so the row's Tag is a CVMember while its
            ' text is the hierarchy name.
            CVMember = New CVMember(CVHierarchy)
            LvwItem.ImageIndex = 58
            LvwItem.Text = CVHierarchy.Name
            LvwItem.Tag = CVMember
            LvwItem.Checked = True
            XtraMemberList.Items.Add(LvwItem)
        End If
    End Sub


End Class
End Namespace
