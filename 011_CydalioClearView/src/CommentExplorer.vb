' Builds a rich-text comment panel hosted as a docking tab page. The constructor stores the
' calling panel, runs the setup steps in a fixed order, and then subscribes to the comment box's
' mouse down and mouse up events. PrepareMenus reads icons from embedded manifest resources and
' gives each icon to both a toolbar button and a matching popup-menu item, adding keyboard
' shortcuts for the formatting and alignment commands. Popup items are reached by numeric
' position, so the order of the Add calls decides which index each command lands on. Any failure
' during menu setup goes to PublishError, and the items after it are not added.
Imports System.IO
Imports System.Reflection
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Document
Imports Cydalio.OlapServer.OlapEngine
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection.UI
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CElement
Imports Cydalio.Win.Controls.CRichTextBox
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP.Source

Partial Public Class CommentExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage

    Private WithEvents MenuPaste As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuSelectAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuBackColor As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' MyCaller is declared ByRef, but the constructor only copies the reference into mvarCaller
    ''' and never assigns back to the parameter.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel)

        Me.InitializeComponent()
        Me.mvarCaller = MyCaller
        Me.PreparePowerMenus()
        Me.PrepareMenus()
        Me.PrepareCellNotes()
        Me.mvarCommentFile = ""
        ' The mouse handlers are attached only after the menus, cell notes and comment file field
        ' have been set up.
        AddHandler Me.rtbComments.MouseDown, AddressOf Me.OnRTBCommentsMouseDown
        AddHandler Me.rtbComments.MouseUp, AddressOf Me.OnRTBCommentsMouseUp
    End Sub


    Private Sub PrepareMenus()

        ' A single Try covers all the menu setup. If a resource name is not found,
        ' GetManifestResourceStream returns Nothing and New Icon throws, which skips every later
        ' item and reports the error through PublishError.
        Try
            Dim MyAssembly As Assembly

            MyAssembly = Assembly.GetExecutingAssembly
            Dim MyS As Stream
            Dim MyIcon As Icon

            '... Prepare Bold Menu

            MyS = MyAssembly.GetManifestResourceStream("PowerPanels.Bold.ico")
            ' The same Icon instance serves both the toolbar button and the popup item. The stream
            ' is closed only after both have been given the icon.
            MyIcon = New Icon(MyS)
            PrepareToolButton(Me.TSButtonBold, MyIcon)
            MyS.Close()

            ' Bold is added at index 0 and a separator at index 1. The literal indexes used below
            ' (0, 2, 4, 6, 8, 9, 10) depend on this exact sequence of Add calls, so inserting an
            ' item earlier would move every later one.
            Me.PopupMenu.Items.Add(New ToolStripMenuItem(My.Resources.MenuBoldString))
            Me.PopupMenu.Items.Add(New ToolStripSeparator())

            CType(Me.PopupMenu.Items(0), ToolStripMenuItem).ShortcutKeys = CType((Keys.Control Or Keys.B), Keys)
            PrepareMenuItem(CType(Me.PopupMenu.Items(0), ToolStripMenuItem), MyIcon)

            ' ... Prepare Italic Menu

            MyS = MyAssembly.GetManifestResourceStream("PowerPanels.Italic.ico")
            MyIcon = New Icon(MyS)
            PrepareToolButton(Me.TSButtonItalic, MyIcon)
            MyS.Close()
            Me.PopupMenu.Items.Add(New ToolStripMenuItem(My.Resources.MenuItalicString))
            Me.PopupMenu.Items.Add(New ToolStripSeparator())
            CType(Me.PopupMenu.Items(2), ToolStripMenuItem).ShortcutKeys = CType((Keys.Control Or Keys.I), Keys)
            PrepareMenuItem(CType(Me.PopupMenu.Items(2), ToolStripMenuItem), MyIcon)

            '... Prepare Underline Menu

            MyS = MyAssembly.GetManifestResourceStream("PowerPanels.Underline.ico")
            MyIcon = New Icon(MyS)
            PrepareToolButton(Me.TSButtonUnderline, MyIcon)
            MyS.Close()
            Me.PopupMenu.Items.Add(New ToolStripMenuItem(My.Resources.MenuUnderlineString))
            ' Underline sits at index 4. Its separator (index 5) is added after the shortcut is
            ' set, unlike bold and italic, where the separator is added before.
            CType(Me.PopupMenu.Items(4), ToolStripMenuItem).ShortcutKeys = CType((Keys.Control Or Keys.U), Keys)
            PrepareMenuItem(CType(Me.PopupMenu.Items(4), ToolStripMenuItem), MyIcon)

            Me.PopupMenu.Items.Add(New ToolStripSeparator)
            '... Prepare Font Menu

            MyS = MyAssembly.GetManifestResourceStream("PowerPanels.Font.ico")
            MyIcon = New Icon(MyS)
            PrepareToolButton(Me.TSButtonFont, MyIcon)
            MyS.Close()
            ' Font lands at index 6 and gets no shortcut key. Its text is the resource string
            ' followed by an ellipsis.
            Me.PopupMenu.Items.Add(New ToolStripMenuItem(My.Resources.FontString & "..."))
            PrepareMenuItem(CType(Me.PopupMenu.Items(6), ToolStripMenuItem), MyIcon)

            Me.PopupMenu.Items.Add(New ToolStripSeparator)
            '... Prepare Left Menu

            MyS = MyAssembly.GetManifestResourceStream("PowerPanels.Left.ico")
            MyIcon = New Icon(MyS)
            PrepareToolButton(Me.TSButtonLeft, MyIcon)
            MyS.Close()
            ' Left, Centre and Right take indexes 8, 9 and 10 with no separators between them, so
            ' they form one group. Centre uses Ctrl+E and Right uses Ctrl+R.
            Me.PopupMenu.Items.Add(New ToolStripMenuItem(My.Resources.MenuLeftString))
            CType(Me.PopupMenu.Items(8), ToolStripMenuItem).ShortcutKeys = CType((Keys.Control Or Keys.L), Keys)
            PrepareMenuItem(CType(Me.PopupMenu.Items(8), ToolStripMenuItem), MyIcon)

            '... Prepare Centre Menu

            MyS = MyAssembly.GetManifestResourceStream("PowerPanels.Centre.ico")
            MyIcon = New Icon(MyS)
            PrepareToolButton(Me.TSButtonMiddle, MyIcon)
            MyS.Close()
            Me.PopupMenu.Items.Add(New ToolStripMenuItem(My.Resources.MenuCentreString))
            CType(Me.PopupMenu.Items(9), ToolStripMenuItem).ShortcutKeys = CType((Keys.Control Or Keys.E), Keys)
            PrepareMenuItem(CType(Me.PopupMenu.Items(9), ToolStripMenuItem), MyIcon)

            '... Prepare Right Menu

            MyS = MyAssembly.GetManifestResourceStream("PowerPanels.Right.ico")
            MyIcon = New Icon(MyS)
            PrepareToolButton(Me.TSButtonRight, MyIcon)
            MyS.Close()
            Me.PopupMenu.Items.Add(New ToolStripMenuItem(My.Resources.MenuRightString))
            CType(Me.PopupMenu.Items(10), ToolStripMenuItem).ShortcutKeys = CType((Keys.Control Or Keys.R), Keys)
            PrepareMenuItem(CType(Me.PopupMenu.Items(10), ToolStripMenuItem), MyIcon)

            Me.PopupMenu.Items.Add(New ToolStripSeparator)

            ' Back colour, Paste and Select All are kept in WithEvents fields rather than looked
            ' up by index. They end up at positions 12, 13 and 14, after the separator at 11.
            Me.MenuBackColor = New System.Windows.Forms.ToolStripMenuItem(My.Resources.MenuBackColorString)
            MyS = MyAssembly.GetManifestResourceStream("PowerPanels.BackColor.ico")
            MyIcon = New Icon(MyS)
            MyS.Close()
            PrepareMenuItem(Me.MenuBackColor, MyIcon)
            MyIcon.Dispose()
            Me.PopupMenu.Items.Add(MenuBackColor)

            Me.MenuPaste = New ToolStripMenuItem(My.Resources.MenuPasteString)
            MyS = MyAssembly.GetManifestResourceStream("PowerPanels.Paste.ico")
            MyIcon = New Icon(MyS)
            MyS.Close()

            ' The Paste icon is loaded from its resource, but only the item's text and the field
            ' reference reach the menu here.
            Me.PopupMenu.Items.Add(Me.MenuPaste)

            Me.MenuSelectAll = New ToolStripMenuItem(My.Resources.MenuSelectAllString)
            MyS = MyAssembly.GetManifestResourceStream("PowerPanels.Select.ico")
            MyIcon = New Icon(MyS)
            MyS.Close()

            Me.PopupMenu.Items.Add(Me.MenuSelectAll)

            MyIcon.Dispose()
        Catch ex As Exception

            PublishError(ex)
        End Try
    End Sub

End Class
