' Sets up a rich-text comment panel inside a Windows Forms user control. The constructor builds
' the designer components and attaches mouse handlers to the text box. PrepareMenus then colours
' the toolbar from the host's colour scheme, loads the formatting button icons from embedded
' resources, and builds the context menu with images from the host's image list. Caller must be
' assigned before PrepareMenus runs, because both the colour choice and the menu images are read
' from it.
Imports Cydalio.Common.Constants
Imports System.Reflection
Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Source
Imports System.IO

Partial Public Class CommentSource
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' These menu items stay Nothing until PrepareMenus creates them, so any Handles clauses on
    ''' them only take effect once they are assigned.
    ''' </summary>
    Private WithEvents MenuPaste As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuSelectAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuBackColor As System.Windows.Forms.ToolStripMenuItem

#Region " Ctor - Dtor "
    ''' <summary>
    ''' InitializeComponent must run first, because it creates rTBComments, which the AddHandler
    ''' calls below need.
    ''' </summary>
    Sub New()

        InitializeComponent()

        ' The comment file path starts as an empty string rather than Nothing.
        mvarCommentFile = ""

        AddHandler rTBComments.MouseDown, AddressOf OnRTBCommentsMouseDown
        AddHandler rTBComments.MouseUp, AddressOf OnRTBCommentsMouseUp

    End Sub

#End Region

#Region " Custom "

    ''' <summary>
    ''' This is a plain pass-through to mvarCaller with no checks. PrepareMenus reads ColorSchema
    ''' and ImageList16 from the value stored here.
    ''' </summary>
    Public Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
        Set(ByVal Value As IPowerPanel)
            mvarCaller = Value
        End Set
    End Property

    ''' <summary>
    ''' Caller must not be Nothing, since the Select Case on its colour schema sits outside the Try
    ''' and would throw uncaught. Each call appends another full set of items to PopupMenu, so the
    ''' method is meant to run once per instance.
    ''' </summary>
    Friend Sub PrepareMenus()

        Dim ResourceAssembly As Reflection.Assembly
        Dim MyIcon As Icon
        Dim img As System.IO.Stream

        ' Any schema value not listed here leaves the toolbar's BackColor as the designer set it.
        Select Case CType(Me.Caller.ColorSchema(), ColorSchemaEnum)
            Case ColorSchemaEnum.csNone
                Me.MainMenu.BackColor = SystemColors.Control
            Case ColorSchemaEnum.csBlue
                Me.MainMenu.BackColor = Color.LightSteelBlue
            Case ColorSchemaEnum.csSilver
                Me.MainMenu.BackColor = Color.Silver
            Case ColorSchemaEnum.csBlack
                Me.MainMenu.BackColor = Color.DimGray
            Case ColorSchemaEnum.csAzure
                Me.MainMenu.BackColor = Color.Azure
            Case ColorSchemaEnum.csOlive
                Me.MainMenu.BackColor = Color.DarkKhaki
        End Select

        ' Any failure in this block, such as a missing resource or image index, is swallowed.
        ' Every icon and menu item after the failing step is then left unset.
        Try

            ' Resources are looked up by their full manifest name in the assembly running this
            ' code. A name that is absent gives Nothing, building the Icon from it fails, and
            ' control jumps to the empty Catch.
            ResourceAssembly = Reflection.Assembly.GetExecutingAssembly()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Font.ico")
            ' The bitmap is taken from the icon before its resource stream is closed.
            MyIcon = New Icon(img)
            TSButtonFont.Image = MyIcon.ToBitmap()
            img.Close()

            ' Each icon follows the same pattern. It opens the stream, builds the icon, copies it
            ' to a bitmap for the button, and closes the stream before the variable is reused.
            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Color.ico")
            MyIcon = New Icon(img)
            TSButtonColor.Image = MyIcon.ToBitmap()
            img.Close()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.InsertImage.ico")
            MyIcon = New Icon(img)
            TSButtonInserImage.Image = MyIcon.ToBitmap()
            img.Close()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Bold.ico")
            MyIcon = New Icon(img)
            TSButtonBold.Image = MyIcon.ToBitmap()
            img.Close()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Italic.ico")
            MyIcon = New Icon(img)
            TSButtonItalic.Image = MyIcon.ToBitmap()
            img.Close()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Underline.ico")
            MyIcon = New Icon(img)
            TSButtonUnderline.Image = MyIcon.ToBitmap()
            img.Close()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Left.ico")
            MyIcon = New Icon(img)
            TSButtonLeft.Image = MyIcon.ToBitmap()
            img.Close()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Centre.ico")
            MyIcon = New Icon(img)
            TSButtonMiddle.Image = MyIcon.ToBitmap()
            img.Close()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Right.ico")
            MyIcon = New Icon(img)
            TSButtonRight.Image = MyIcon.ToBitmap()
            img.Close()

            ' These items are created here, not in the designer, so the context menu is empty if
            ' the block stops early.
            Me.MenuUndo = New System.Windows.Forms.ToolStripMenuItem("Undo")
            Me.MenuRedo = New System.Windows.Forms.ToolStripMenuItem("Redo")
            Me.MenuCut = New System.Windows.Forms.ToolStripMenuItem("Cut")
            Me.MenuCopy = New System.Windows.Forms.ToolStripMenuItem("Copy")
            Me.MenuPaste = New System.Windows.Forms.ToolStripMenuItem("Paste")
            Me.MenuSelectAll = New System.Windows.Forms.ToolStripMenuItem("Select all")
            Me.MenuBackColor = New System.Windows.Forms.ToolStripMenuItem("Back color...")

            ' The numbers are positions in the host's ImageList16. An index past the end of that
            ' list throws, which skips all the Items.Add calls. Select all and Back color never
            ' get an image.
            Me.MenuUndo.Image = Me.Caller.ImageList16.Images(28)
            Me.MenuRedo.Image = Me.Caller.ImageList16.Images(19)
            Me.MenuCut.Image = Me.Caller.ImageList16.Images(5)
            Me.MenuCopy.Image = Me.Caller.ImageList16.Images(4)
            Me.MenuPaste.Image = Me.Caller.ImageList16.Images(14)

            ' The order of these Add calls sets the menu layout: Undo and Redo, then Cut, Copy and
            ' Paste, then Select all, then Back color, with a separator between each group.
            Me.PopupMenu.Items.Add(Me.MenuUndo)
            Me.PopupMenu.Items.Add(Me.MenuRedo)
            Me.PopupMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator())
            Me.PopupMenu.Items.Add(Me.MenuCut)
            Me.PopupMenu.Items.Add(Me.MenuCopy)
            Me.PopupMenu.Items.Add(Me.MenuPaste)
            Me.PopupMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator())
            Me.PopupMenu.Items.Add(Me.MenuSelectAll)
            Me.PopupMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator())
            Me.PopupMenu.Items.Add(Me.MenuBackColor)

        Catch e As Exception
        End Try

    End Sub




#End Region

End Class
