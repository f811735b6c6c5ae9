' Builds a tree view that lists the PowerPanels repositories known to the calling panel's solution
' client, with a right-click menu and colours that follow the caller's colour schema. The
' constructor stores the caller, sets the look of the tree, then calls InitialiseControlState.
' That method takes the image list and the repository collection from the caller, so the caller
' must already be stored. AdjustColorSchema is separate and sets only the back and fore colours.
Option Strict On
Option Explicit On

Imports PowerPanels.Repositories

Imports C1.Win.C1Command
Imports Cydalio.Common.Constants

Partial Public Class RepositorySource
    Inherits TreeView

    ''' <summary>
    ''' The caller is stored first because InitialiseControlState and AdjustColorSchema reach
    ''' everything through the Caller property.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel)
        mvarCaller = MyCaller
        ShowNodeToolTips = True
        BorderStyle = BorderStyle.None
        Me.AllowDrop = False
        Font = New Font("Trebuchet MS", 8, FontStyle.Regular, GraphicsUnit.Point)
        ' Index into Caller.ImageList16, which InitialiseControlState assigns below, so it must
        ' stay valid for that list.
        ImageIndex = 18
        Me.LabelEdit = False
        ' Runs last, once mvarCaller is set and ImageIndex can resolve against the list assigned
        ' there.
        InitialiseControlState()
    End Sub

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    Private Sub InitialiseControlState()
        Me.ImageList = Caller.ImageList16
        ' Emptying the tree first means the nodes end up matching the current repository
        ' collection.
        Me.Nodes.Clear()

        PopupMenu = New ContextMenuStrip
        PopupMenu.Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)

        Me.MenuDelete = New ToolStripMenuItem
        Me.MenuRegister = New ToolStripMenuItem
        Me.MenuRepositorySettings = New ToolStripMenuItem

        ' The order of these adds sets the menu order: Delete, Register, Settings.
        PopupMenu.Items.Add(Me.MenuDelete)
        PopupMenu.Items.Add(Me.MenuRegister)
        PopupMenu.Items.Add(Me.MenuRepositorySettings)

        Me.MenuRefresh = New ToolStripMenuItem
        Me.MenuShareWith = New ToolStripMenuItem

        Me.MenuDisconnect = New ToolStripMenuItem
        Me.MenuConnect = New ToolStripMenuItem
        Me.MenuExecute = New ToolStripMenuItem

        Me.MenuNewReportGroup = New ToolStripMenuItem
        Me.MenuRename = New ToolStripMenuItem

        Me.MenuUnregister = New ToolStripMenuItem


        Me.MenuRegister.Text = "Register New PowerPanels Repository..."
        Me.MenuUnregister.Text = "UnRegister PowerPanels Repository"
        Me.MenuConnect.Text = "Connect"
        Me.MenuDisconnect.Text = "Disconnect"
        Me.MenuNewReportGroup.Text = "New report group..."
        Me.MenuRefresh.Text = "Refresh"
        Me.MenuExecute.Text = "Execute"
        Me.MenuRename.Text = "Rename"
        Me.MenuDelete.Text = "Delete"
        ' Images(7) needs at least eight images in Caller.ImageList16, or the indexer throws.
        Me.MenuDelete.Image = Caller.ImageList16.Images(7)
        Me.MenuRepositorySettings.Text = "Settings..."
        Me.MenuShareWith.Text = "Share with..."

        ' With no repositories, the method returns after the menus are built and leaves the tree
        ' empty.
        Dim hasRepositories As Boolean = Caller.SolutionClient.PowerPanelsRepositories.Count > 0
        If Not hasRepositories Then
            Return
        End If

        ' AddServer is called once per repository, in collection order.
        For Each repository As PowerPanelsRepository In Caller.SolutionClient.PowerPanelsRepositories
            AddServer(repository)
        Next
    End Sub

    Friend Sub AdjustColorSchema()
        ' A schema not listed here leaves the current colours unchanged. Silver and ClearView both
        ' use a mid-grey background of RGB 128,128,128.
        Select Case Caller.ColorSchema
            Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Blue
                Me.BackColor = ColorLib.ViewBlueBackColor
                Me.ForeColor = ColorLib.ViewBlueForeColor

            Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Black
                Me.ForeColor = ColorLib.ViewBlackForeColor
                Me.BackColor = ColorLib.ViewBlackBackColor

            Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Silver
                Me.BackColor = Color.FromArgb(128, 128, 128)
                Me.ForeColor = ColorLib.ViewSilverForeColor

            Case Cydalio.Common.Constants.ColorSchemaEnum.VS2008
                Me.ForeColor = ColorLib.ViewBlueForeColor
                Me.BackColor = ColorLib.ViewWhiteBackColor

            Case Cydalio.Common.Constants.ColorSchemaEnum.VS2010
                Me.ForeColor = ColorLib.ViewBlackForeColor
                Me.BackColor = ColorLib.ViewVS2010BackColor

            Case Cydalio.Common.Constants.ColorSchemaEnum.ClearView
                Me.BackColor = Color.FromArgb(128, 128, 128)
                Me.ForeColor = ColorLib.ViewSilverForeColor

        End Select
    End Sub

End Class
