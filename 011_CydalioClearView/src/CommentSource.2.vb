Imports Cydalio.Common.Constants
Imports System.Reflection
Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Source
Imports System.IO

Partial Public Class CommentSource
    Inherits System.Windows.Forms.UserControl

    Private WithEvents MenuPaste As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuSelectAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuBackColor As System.Windows.Forms.ToolStripMenuItem

#Region " Ctor - Dtor "
    Sub New()

        InitializeComponent()
        ' PrepareMenus reads Caller for the theme colour and the shared image list.
        Me.PrepareMenus()

        mvarCommentFile = ""

        AddHandler rTBComments.MouseDown, AddressOf OnRTBCommentsMouseDown
        AddHandler rTBComments.MouseUp, AddressOf OnRTBCommentsMouseUp

    End Sub

#End Region

#Region " Custom "

    Public Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
        Set(ByVal Value As IPowerPanel)
            mvarCaller = Value
        End Set
    End Property

    Friend Sub PrepareMenus()

        Dim ResourceAssembly As Reflection.Assembly
        Dim MyIcon As Icon
        Dim img As System.IO.Stream

        ' Any schema value not listed here leaves the toolbar's BackColor as the designer set it.
        Select Case CType(Me.Caller.ColorSchema(), ColorSchemaEnum)
            Case ColorSchemaEnum.csNone
                Me.tSComments.BackColor = SystemColors.Control
            Case ColorSchemaEnum.csBlue
                Me.tSComments.BackColor = Color.LightSteelBlue
            Case ColorSchemaEnum.csSilver
                Me.tSComments.BackColor = Color.Silver
            Case ColorSchemaEnum.csBlack
                Me.tSComments.BackColor = Color.DimGray
            Case ColorSchemaEnum.csAzure
                Me.tSComments.BackColor = Color.Azure
            Case ColorSchemaEnum.csOlive
                Me.tSComments.BackColor = Color.DarkKhaki
        End Select

        ' Any failure in this block, such as a missing resource or image index, is swallowed.
        ' Every icon and menu item after the failing step is then left unset.
        Try
            rBCut.Image = Me.Caller.ImageList16.Images(11)
            rBCopy.Image = Me.Caller.ImageList16.Images(12)
            rBPaste.Image = Me.Caller.ImageList16.Images(24)

            ResourceAssembly = Reflection.Assembly.GetExecutingAssembly()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Font.ico")
            ' The bitmap is taken from the icon before its resource stream is closed.
            MyIcon = New Icon(img)
            rBFont.Image = MyIcon.ToBitmap()
            img.Close()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Color.ico")
            MyIcon = New Icon(img)
            rBColor.Image = MyIcon.ToBitmap()
            img.Close()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.InsertImage.ico")
            MyIcon = New Icon(img)
            rBInsertImage.Image = MyIcon.ToBitmap()
            img.Close()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Bold.ico")
            MyIcon = New Icon(img)
            rBBold.Image = MyIcon.ToBitmap()
            img.Close()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Italic.ico")
            MyIcon = New Icon(img)
            rBItalic.Image = MyIcon.ToBitmap()
            img.Close()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Underline.ico")
            MyIcon = New Icon(img)
            rBUnderline.Image = MyIcon.ToBitmap()
            img.Close()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Left.ico")
            MyIcon = New Icon(img)
            rBLeft.Image = MyIcon.ToBitmap()
            img.Close()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Centre.ico")
            MyIcon = New Icon(img)
            rBCenter.Image = MyIcon.ToBitmap()
            img.Close()

            img = ResourceAssembly.GetManifestResourceStream("PowerPanels.Right.ico")
            MyIcon = New Icon(img)
            rBRight.Image = MyIcon.ToBitmap()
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

            Me.MenuUndo.Image = Me.Caller.ImageList16.Images(28)
            Me.MenuRedo.Image = Me.Caller.ImageList16.Images(19)
            Me.MenuCut.Image = Me.Caller.ImageList16.Images(5)
            Me.MenuCopy.Image = Me.Caller.ImageList16.Images(4)
            Me.MenuPaste.Image = Me.Caller.ImageList16.Images(14)

            Me.cMSComments.Items.Add(Me.MenuUndo)
            Me.cMSComments.Items.Add(Me.MenuRedo)
            Me.cMSComments.Items.Add(New System.Windows.Forms.ToolStripSeparator())
            Me.cMSComments.Items.Add(Me.MenuCut)
            Me.cMSComments.Items.Add(Me.MenuCopy)
            Me.cMSComments.Items.Add(Me.MenuPaste)
            Me.cMSComments.Items.Add(New System.Windows.Forms.ToolStripSeparator())
            Me.cMSComments.Items.Add(Me.MenuSelectAll)
            Me.cMSComments.Items.Add(New System.Windows.Forms.ToolStripSeparator())
            Me.cMSComments.Items.Add(Me.MenuBackColor)

        Catch e As Exception
        End Try

    End Sub

    Friend Sub ShowComments(ByVal MyItem As IBaseDocument)

        ' Clearing first means that if reading the document's comments throws, the box stays empty
        ' and keeps none of the previous document's text.
        Me.rtbComments.Text = ""
        Try
            Me.Comments = MyItem.Comments

        Catch e As Exception
            Me.rtbComments.Text = ""
        End Try

    End Sub


    ''' <summary>
    ''' This replaces the panel's visible content as a side effect. It returns the box's plain Text,
    ''' not the string passed in.
    ''' </summary>
    Friend Function GetComments(ByVal MyComments As String) As String
        Me.rtbComments.Text = ""
        Me.Comments = MyComments
        Return Me.rtbComments.Text
    End Function

    Public ReadOnly Property CommentFile() As String

        Get

            Dim di As DirectoryInfo

            Dim DirectoryPath As String

            ' The getter has side effects, but only on the first read. It picks a unique folder
            ' under the solution's user directory, for example
            ' <UserDirectory>\<unique>\CPComments.rtf. It recursively deletes any existing folder
            ' with that name, recreates it and clears the comments. The .rtf file itself is not
            ' written here.
            If mvarCommentFile = "" Then
                DirectoryPath = Me.Caller.Solution.UserDirectory & "\" & UniqueName(False, True)
                mvarCommentFile = DirectoryPath & "\CPComments.rtf"

                di = New System.IO.DirectoryInfo(DirectoryPath)
                If di.Exists Then
                    di.Delete(True)
                End If
                di.Create()
                Me.Comments = ""
            End If

            Return mvarCommentFile
        End Get

    End Property
#End Region

End Class
