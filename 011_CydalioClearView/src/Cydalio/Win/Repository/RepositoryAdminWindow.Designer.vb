Imports Cydalio.ClearView
Namespace Global.Cydalio.Win.Repository
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RepositoryAdminWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RepositoryAdminWindow))
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon
        Me.RAM = New C1.Win.C1Ribbon.RibbonApplicationMenu
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat
        Me.RTHome = New C1.Win.C1Ribbon.RibbonTab
        Me.RibbonGroup1 = New C1.Win.C1Ribbon.RibbonGroup
        Me.RBNewUsergroup = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.RBNewUser = New C1.Win.C1Ribbon.RibbonButton
        Me.C1StatusBar1 = New C1.Win.C1Ribbon.C1StatusBar
        Me.ObjectExplorer = New C1.Win.C1Command.C1NavBar
        Me.C1PanelUsers = New C1.Win.C1Command.C1NavBarPanel
        Me.C1PanelServers = New C1.Win.C1Command.C1NavBarPanel
        Me.C1PanelObjects = New C1.Win.C1Command.C1NavBarPanel
        Me.SplitterMain = New System.Windows.Forms.Splitter
        Me.ImageList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList32 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListRepository = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ObjectExplorer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ObjectExplorer.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1Ribbon1
        '
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RAM
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.C1Ribbon1.Name = "C1Ribbon1"
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        Me.C1Ribbon1.Size = New System.Drawing.Size(892, 153)
        Me.C1Ribbon1.Tabs.Add(Me.RTHome)
        '
        'RAM
        '
        Me.RAM.Name = "RAM"
        Me.RAM.Text = "File"
        Me.RAM.Win7Look = True
        '
        'RibbonConfigToolBar1
        '
        Me.RibbonConfigToolBar1.Name = "RibbonConfigToolBar1"
        '
        'RibbonQat1
        '
        Me.RibbonQat1.Name = "RibbonQat1"
        '
        'RTHome
        '
        Me.RTHome.Groups.Add(Me.RibbonGroup1)
        Me.RTHome.Name = "RTHome"
        Me.RTHome.Text = "Home"
        '
        'RibbonGroup1
        '
        Me.RibbonGroup1.HasLauncherButton = True
        Me.RibbonGroup1.Items.Add(Me.RBNewUsergroup)
        Me.RibbonGroup1.Items.Add(Me.RibbonSeparator1)
        Me.RibbonGroup1.Items.Add(Me.RBNewUser)
        Me.RibbonGroup1.Name = "RibbonGroup1"
        Me.RibbonGroup1.Text = "Users"
        '
        'RBNewUsergroup
        '
        Me.RBNewUsergroup.LargeImage = CType(resources.GetObject("RBNewUsergroup.LargeImage"), System.Drawing.Image)
        Me.RBNewUsergroup.Name = "RBNewUsergroup"
        Me.RBNewUsergroup.SmallImage = CType(resources.GetObject("RBNewUsergroup.SmallImage"), System.Drawing.Image)
        Me.RBNewUsergroup.Text = "New User group"
        '
        'RibbonSeparator1
        '
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        '
        'RBNewUser
        '
        Me.RBNewUser.LargeImage = CType(resources.GetObject("RBNewUser.LargeImage"), System.Drawing.Image)
        Me.RBNewUser.Name = "RBNewUser"
        Me.RBNewUser.SmallImage = CType(resources.GetObject("RBNewUser.SmallImage"), System.Drawing.Image)
        Me.RBNewUser.Text = "New User"
        '
        'C1StatusBar1
        '
        Me.C1StatusBar1.Location = New System.Drawing.Point(0, 671)
        Me.C1StatusBar1.Name = "C1StatusBar1"
        Me.C1StatusBar1.Size = New System.Drawing.Size(892, 23)
        '
        'ObjectExplorer
        '
        Me.ObjectExplorer.AllowCollapse = True
        Me.ObjectExplorer.ButtonFont = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ObjectExplorer.Collapsed = False
        Me.ObjectExplorer.Controls.Add(Me.C1PanelUsers)
        Me.ObjectExplorer.Controls.Add(Me.C1PanelServers)
        Me.ObjectExplorer.Controls.Add(Me.C1PanelObjects)
        Me.ObjectExplorer.Dock = System.Windows.Forms.DockStyle.Left
        Me.ObjectExplorer.Location = New System.Drawing.Point(0, 153)
        Me.ObjectExplorer.Name = "ObjectExplorer"
        Me.ObjectExplorer.PanelHeaderFont = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ObjectExplorer.ShowOptionsMenu = False
        Me.ObjectExplorer.ShowVerticalTextOnCollapse = True
        Me.ObjectExplorer.Size = New System.Drawing.Size(200, 518)
        Me.ObjectExplorer.UIStrings.Content = New String() {"NavBarCollapsedBarText:Users"}
        Me.ObjectExplorer.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
        Me.ObjectExplorer.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Silver
        '
        'C1PanelUsers
        '
        Me.C1PanelUsers.Button.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.C1PanelUsers.Button.Text = "Users"
        Me.C1PanelUsers.ID = 1
        Me.C1PanelUsers.Name = "C1PanelUsers"
        Me.C1PanelUsers.Size = New System.Drawing.Size(198, 356)
        '
        'C1PanelServers
        '
        Me.C1PanelServers.Button.Text = "Servers"
        Me.C1PanelServers.ID = 4
        Me.C1PanelServers.Name = "C1PanelServers"
        Me.C1PanelServers.Size = New System.Drawing.Size(198, 356)
        '
        'C1PanelObjects
        '
        Me.C1PanelObjects.Button.Text = "Objects"
        Me.C1PanelObjects.ID = 3
        Me.C1PanelObjects.Name = "C1PanelObjects"
        Me.C1PanelObjects.Size = New System.Drawing.Size(198, 356)
        '
        'SplitterMain
        '
        Me.SplitterMain.Location = New System.Drawing.Point(200, 153)
        Me.SplitterMain.Name = "SplitterMain"
        Me.SplitterMain.Size = New System.Drawing.Size(4, 518)
        Me.SplitterMain.TabIndex = 6
        Me.SplitterMain.TabStop = False
        '
        'ImageList16
        '
        Me.ImageList16.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList16.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList16.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageList32
        '
        Me.ImageList32.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList32.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageList32.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageListRepository
        '
        Me.ImageListRepository.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListRepository.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListRepository.TransparentColor = System.Drawing.Color.Transparent
        '
        'RepositoryAdminWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(892, 694)
        Me.Controls.Add(Me.SplitterMain)
        Me.Controls.Add(Me.ObjectExplorer)
        Me.Controls.Add(Me.C1StatusBar1)
        Me.Controls.Add(Me.C1Ribbon1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "RepositoryAdminWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Repository Administrator"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Black
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ObjectExplorer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ObjectExplorer.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected Friend WithEvents C1Ribbon1 As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RAM As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RTHome As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents C1StatusBar1 As C1.Win.C1Ribbon.C1StatusBar
    Protected Friend WithEvents ObjectExplorer As C1.Win.C1Command.C1NavBar
    Friend WithEvents C1PanelUsers As C1.Win.C1Command.C1NavBarPanel
    Friend WithEvents C1PanelObjects As C1.Win.C1Command.C1NavBarPanel
    Friend WithEvents SplitterMain As System.Windows.Forms.Splitter
    Friend WithEvents RibbonGroup1 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents ImageList16 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList32 As System.Windows.Forms.ImageList
    Friend WithEvents C1PanelServers As C1.Win.C1Command.C1NavBarPanel
    Friend WithEvents RBNewUsergroup As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBNewUser As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ImageListRepository As System.Windows.Forms.ImageList

End Class
End Namespace
