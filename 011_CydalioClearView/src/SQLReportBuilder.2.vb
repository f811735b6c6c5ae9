' Left out (README): an older SQL editor (PowerSQLEditor is the built one): nothing that builds creates it.
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports System.ComponentModel
Imports PowerPanels.Common
Imports PowerPanels.Repositories

Partial Public Class SQLReportBuilder
    Inherits C1RibbonForm
    Implements Cydalio.Common.ISuperToolTip, Cydalio.Common.IColorSchema, Cydalio.Win.OLAP.ISQLTableEvents, Cydalio.Common.IImageList, IStatusBar

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SQLReportBuilder))
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon()
        Me.RAM = New C1.Win.C1Ribbon.RibbonApplicationMenu()
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar()
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat()
        Me.RTHome = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGGeneral = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBSave = New C1.Win.C1Ribbon.RibbonButton()
        Me.RBSaveAs = New C1.Win.C1Ribbon.RibbonButton()
        Me.RGDatabase = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBAccept = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.CVStatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.SBPanelStatus = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator5 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelServer = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator6 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBPanelDatabase = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator7 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.SBProgressBar = New C1.Win.C1Ribbon.RibbonProgressBar()
        Me.RSBSelectedDB = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator4 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBExecute = New C1.Win.C1Ribbon.RibbonButton()
        Me.C1CommandDock1 = New C1.Win.C1Command.C1CommandDock()
        Me.C1DockingTab1 = New C1.Win.C1Command.C1DockingTab()
        Me.PanelDimensions = New C1.Win.C1Command.C1DockingTabPage()
        Me.C1CommandDock2 = New C1.Win.C1Command.C1CommandDock()
        Me.TabResults = New C1.Win.C1Command.C1DockingTab()
        Me.TPSqlResults = New C1.Win.C1Command.C1DockingTabPage()
        Me.SPResults = New Cydalio.Win.Controls.SmartPanel()
        Me.CpHeader1 = New Cydalio.Win.Controls.CPHeader(Me.components)
        Me.SPEditor = New Cydalio.Win.Controls.SmartPanel()
        Me.MdxEditor = New Cydalio.Win.Controls.MdxEditor()
        Me.CpHeader2 = New Cydalio.Win.Controls.CPHeader(Me.components)
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CVStatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1CommandDock1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1CommandDock1.SuspendLayout()
        CType(Me.C1DockingTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1DockingTab1.SuspendLayout()
        CType(Me.C1CommandDock2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1CommandDock2.SuspendLayout()
        CType(Me.TabResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabResults.SuspendLayout()
        Me.TPSqlResults.SuspendLayout()
        Me.SPEditor.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1Ribbon1
        '
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RAM
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.C1Ribbon1.Name = "C1Ribbon1"
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        Me.C1Ribbon1.Size = New System.Drawing.Size(792, 152)
        Me.C1Ribbon1.Tabs.Add(Me.RTHome)
        '
        'RAM
        '
        Me.RAM.Name = "RAM"
        Me.RAM.Text = "Editor"
        Me.RAM.Enabled = False
        Me.RAM.Visible = True
        '
        'RibbonConfigToolBar1
        '
        Me.RibbonConfigToolBar1.Name = "RibbonConfigToolBar1"
        '
        'RibbonQat1
        '
        Me.RibbonQat1.Name = "RibbonQat1"
        Me.RibbonQat1.Visible = False
        '
        'RTHome
        '
        Me.RTHome.Groups.Add(Me.RGGeneral)
        Me.RTHome.Groups.Add(Me.RGDatabase)
        Me.RTHome.Name = "RTHome"
        Me.RTHome.Text = "Home"
        '
        'RGGeneral
        '
        Me.RGGeneral.Items.Add(Me.RBSave)
        Me.RGGeneral.Items.Add(Me.RBSaveAs)
        Me.RGGeneral.Name = "RGGeneral"
        Me.RGGeneral.Text = "Group"
        '
        'RBSave
        '
        Me.RBSave.LargeImage = CType(resources.GetObject("RBSave.LargeImage"), System.Drawing.Image)
        Me.RBSave.Name = "RBSave"
        Me.RBSave.Text = "Save"
        Me.RBSave.Visible = False
        '
        'RBSaveAs
        '
        Me.RBSaveAs.LargeImage = CType(resources.GetObject("RBSaveAs.LargeImage"), System.Drawing.Image)
        Me.RBSaveAs.Name = "RBSaveAs"
        Me.RBSaveAs.Text = "Save As"
        '
        'RGDatabase
        '
        Me.RGDatabase.Items.Add(Me.RSBSelectedDB)
        Me.RGDatabase.Items.Add(Me.RibbonSeparator4)
        Me.RGDatabase.Items.Add(Me.RBExecute)
        Me.RGDatabase.Name = "RGDatabase"
        Me.RGDatabase.Text = "Database"
        '
        'RSBSelectedDB
        '
        Me.RSBSelectedDB.LargeImage = CType(resources.GetObject("RSBSelectedDB.LargeImage"), System.Drawing.Image)
        Me.RSBSelectedDB.Name = "RSBSelectedDB"
        Me.RSBSelectedDB.SmallImage = CType(resources.GetObject("RSBSelectedDB.SmallImage"), System.Drawing.Image)
        Me.RSBSelectedDB.ToolTip = "(not selected)"
        '
        'RibbonSeparator4
        '
        Me.RibbonSeparator4.Name = "RibbonSeparator4"
        '
        'RBExecute
        '
        Me.RBExecute.LargeImage = CType(resources.GetObject("RBExecute.LargeImage"), System.Drawing.Image)
        Me.RBExecute.Name = "RBExecute"
        Me.RBExecute.SmallImage = CType(resources.GetObject("RBExecute.SmallImage"), System.Drawing.Image)
        Me.RBExecute.Text = "Execute"
        '
        'CVStatusBar
        '
        Me.CVStatusBar.LeftPaneItems.Add(Me.SBPanelStatus)
        Me.CVStatusBar.LeftPaneItems.Add(Me.RibbonSeparator5)
        Me.CVStatusBar.LeftPaneItems.Add(Me.SBPanelServer)
        Me.CVStatusBar.LeftPaneItems.Add(Me.RibbonSeparator6)
        Me.CVStatusBar.LeftPaneItems.Add(Me.SBPanelDatabase)
        Me.CVStatusBar.LeftPaneItems.Add(Me.RibbonSeparator7)
        Me.CVStatusBar.LeftPaneItems.Add(Me.SBProgressBar)
        Me.CVStatusBar.Location = New System.Drawing.Point(0, 671)
        Me.CVStatusBar.Name = "CVStatusBar"
        Me.CVStatusBar.RightPaneItems.Add(Me.RBAccept)
        Me.CVStatusBar.RightPaneItems.Add(Me.RibbonSeparator3)
        Me.CVStatusBar.RightPaneItems.Add(Me.RBCancel)
        Me.CVStatusBar.Size = New System.Drawing.Size(792, 23)
        '
        'SBPanelStatus
        '
        Me.SBPanelStatus.Name = "SBPanelStatus"
        Me.SBPanelStatus.Text = "Ready"
        '
        'RibbonSeparator5
        '
        Me.RibbonSeparator5.Name = "RibbonSeparator5"
        '
        'SBPanelServer
        '
        Me.SBPanelServer.Name = "SBPanelServer"
        Me.SBPanelServer.Text = "(server)"
        '
        'RibbonSeparator6
        '
        Me.RibbonSeparator6.Name = "RibbonSeparator6"
        '
        'SBPanelDatabase
        '
        Me.SBPanelDatabase.Name = "SBPanelDatabase"
        Me.SBPanelDatabase.Text = "(database)"
        '
        'RibbonSeparator7
        '
        Me.RibbonSeparator7.Name = "RibbonSeparator7"
        '
        'SBProgressBar
        '
        Me.SBProgressBar.Name = "SBProgressBar"
        '
        'RBAccept
        '
        Me.RBAccept.Name = "RBAccept"
        Me.RBAccept.Text = "Accept"
        '
        'RibbonSeparator3
        '
        Me.RibbonSeparator3.Name = "RibbonSeparator3"
        '
        'RBCancel
        '
        Me.RBCancel.Name = "RBCancel"
        Me.RBCancel.Text = "Cancel"
        '
        'C1CommandDock1
        '
        Me.C1CommandDock1.Controls.Add(Me.C1DockingTab1)
        Me.C1CommandDock1.Dock = System.Windows.Forms.DockStyle.Left
        Me.C1CommandDock1.Id = 1
        Me.C1CommandDock1.Location = New System.Drawing.Point(0, 152)
        Me.C1CommandDock1.Name = "C1CommandDock1"
        Me.C1CommandDock1.Size = New System.Drawing.Size(200, 519)
        '
        'C1DockingTab1
        '
        Me.C1DockingTab1.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.C1DockingTab1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.C1DockingTab1.CanAutoHide = True
        Me.C1DockingTab1.CanCloseTabs = True
        Me.C1DockingTab1.CanMoveTabs = True
        Me.C1DockingTab1.Controls.Add(Me.PanelDimensions)
        Me.C1DockingTab1.Location = New System.Drawing.Point(0, 0)
        Me.C1DockingTab1.Name = "C1DockingTab1"
        Me.C1DockingTab1.ShowCaption = True
        Me.C1DockingTab1.ShowSingleTab = False
        Me.C1DockingTab1.Size = New System.Drawing.Size(200, 519)
        Me.C1DockingTab1.TabIndex = 0
        Me.C1DockingTab1.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.Fit
        Me.C1DockingTab1.TabsSpacing = 5
        Me.C1DockingTab1.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
        Me.C1DockingTab1.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'PanelDimensions
        '
        Me.PanelDimensions.CaptionVisible = True
        Me.PanelDimensions.Location = New System.Drawing.Point(0, 0)
        Me.PanelDimensions.Name = "PanelDimensions"
        Me.PanelDimensions.Size = New System.Drawing.Size(197, 518)
        Me.PanelDimensions.TabIndex = 0
        Me.PanelDimensions.Text = "Objects"
        '
        'C1CommandDock2
        '
        Me.C1CommandDock2.Controls.Add(Me.TabResults)
        Me.C1CommandDock2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.C1CommandDock2.Id = 4
        Me.C1CommandDock2.Location = New System.Drawing.Point(200, 471)
        Me.C1CommandDock2.Name = "C1CommandDock2"
        Me.C1CommandDock2.Size = New System.Drawing.Size(592, 200)
        '
        'TabResults
        '
        Me.TabResults.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabResults.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TabResults.CanAutoHide = True
        Me.TabResults.CanCloseTabs = True
        Me.TabResults.CanMoveTabs = True
        Me.TabResults.Controls.Add(Me.TPSqlResults)
        Me.TabResults.Location = New System.Drawing.Point(0, 0)
        Me.TabResults.Name = "TabResults"
        Me.TabResults.ShowSingleTab = False
        Me.TabResults.Size = New System.Drawing.Size(592, 200)
        Me.TabResults.TabIndex = 0
        Me.TabResults.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.Fit
        Me.TabResults.TabsSpacing = 5
        Me.TabResults.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
        Me.TabResults.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'TPSqlResults
        '
        Me.TPSqlResults.Controls.Add(Me.SPResults)
        Me.TPSqlResults.Location = New System.Drawing.Point(0, 3)
        Me.TPSqlResults.Name = "TPSqlResults"
        Me.TPSqlResults.Size = New System.Drawing.Size(592, 196)
        Me.TPSqlResults.TabIndex = 1
        Me.TPSqlResults.Text = "Sql Results"
        '
        'SPResults
        '
        Me.SPResults.BorderColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPResults.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
        Me.SPResults.ContentMarginBottom = 0
        Me.SPResults.ContentMarginLeft = 0
        Me.SPResults.ContentMarginRight = 0
        Me.SPResults.CornerRadius = 0
        Me.SPResults.CPHeaders.Add(Me.CpHeader1)
        Me.SPResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPResults.DrawGradient = False
        Me.SPResults.FocusBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPResults.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.SPResults.HeaderVisible = True
        Me.SPResults.DockLine = 0
        Me.SPResults.Location = New System.Drawing.Point(0, 0)
        Me.SPResults.Name = "SPResults"
        Me.SPResults.HelpText = ""
        Me.SPResults.HelpAttribute = "_2BF02FA-AAA1-4469-AA63-CB8057AE6B3"
        Me.SPResults.Position = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPResults.ShowBorder = True
        Me.SPResults.ShowShadow = False
        Me.SPResults.Size = New System.Drawing.Size(592, 196)
        Me.SPResults.SuperToolTip = Nothing
        Me.SPResults.TabIndex = 0
        '
        'CpHeader1
        '
        Me.CpHeader1.BackColor = System.Drawing.Color.Transparent
        Me.CpHeader1.BorderColor = System.Drawing.Color.Transparent
        Me.CpHeader1.Bounds = New System.Drawing.Rectangle(0, 0, 592, 21)
        Me.CpHeader1.Description = ""
        Me.CpHeader1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CpHeader1.ForeColor = System.Drawing.Color.Black
        Me.CpHeader1.Image = Nothing
        Me.CpHeader1.ImageList = Nothing
        Me.CpHeader1.Gradient = True
        Me.CpHeader1.Indent = 0
        Me.CpHeader1.CanClose = False
        Me.CpHeader1.CanCollapse = False
        Me.CpHeader1.HeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Silver
        Me.CpHeader1.SuperToolTip = Nothing
        Me.CpHeader1.DisplayText = "Sql Results"
        Me.CpHeader1.SubText = ""
        '
        'SPEditor
        '
        Me.SPEditor.BorderColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.SPEditor.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
        Me.SPEditor.ContentMarginBottom = 0
        Me.SPEditor.ContentMarginLeft = 0
        Me.SPEditor.ContentMarginRight = 0
        Me.SPEditor.Controls.Add(Me.MdxEditor)
        Me.SPEditor.CornerRadius = 0
        Me.SPEditor.CPHeaders.Add(Me.CpHeader2)
        Me.SPEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPEditor.DrawGradient = False
        Me.SPEditor.FocusBorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.SPEditor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SPEditor.HeaderVisible = True
        Me.SPEditor.DockLine = 0
        Me.SPEditor.Location = New System.Drawing.Point(200, 152)
        Me.SPEditor.Name = "SPEditor"
        Me.SPEditor.HelpText = ""
        Me.SPEditor.HelpAttribute = "_B3E7DA9-CF68-4BBF-9137-F41DF43A23F"
        Me.SPEditor.Position = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SPEditor.ShowBorder = True
        Me.SPEditor.ShowShadow = False
        Me.SPEditor.Size = New System.Drawing.Size(592, 319)
        Me.SPEditor.SuperToolTip = Nothing
        Me.SPEditor.TabIndex = 4
        '
        'MdxEditor
        '
        Me.MdxEditor.AcceptsReturn = True
        Me.MdxEditor.AcceptsTab = True
        Me.MdxEditor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MdxEditor.Location = New System.Drawing.Point(0, 21)
        Me.MdxEditor.MdxQuery = ""
        Me.MdxEditor.Name = "MdxEditor"
        Me.MdxEditor.ParseEnabled = True
        Me.MdxEditor.ReadOnly = False
        Me.MdxEditor.ShowErrors = False
        Me.MdxEditor.ShowLineNumbers = True
        Me.MdxEditor.SourceEditor = True
        Me.MdxEditor.SyntaxHighlighting = True
        Me.MdxEditor.Size = New System.Drawing.Size(592, 298)
        Me.MdxEditor.TabIndex = 51
        Me.MdxEditor.UndoLimit = -1
        '
        'CpHeader2
        '
        Me.CpHeader2.BackColor = System.Drawing.Color.Transparent
        Me.CpHeader2.BorderColor = System.Drawing.Color.Transparent
        Me.CpHeader2.Bounds = New System.Drawing.Rectangle(0, 0, 592, 21)
        Me.CpHeader2.Description = ""
        Me.CpHeader2.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CpHeader2.ForeColor = System.Drawing.Color.Black
        Me.CpHeader2.Image = Nothing
        Me.CpHeader2.ImageList = Nothing
        Me.CpHeader2.Gradient = True
        Me.CpHeader2.Indent = 5
        Me.CpHeader2.CanClose = False
        Me.CpHeader2.CanCollapse = False
        Me.CpHeader2.HeaderType = Cydalio.Win.Controls.SuperHeaderTypeEnum.Silver
        Me.CpHeader2.SuperToolTip = Nothing
        Me.CpHeader2.DisplayText = "SQL Editor"
        Me.CpHeader2.SubText = ""
        '
        'SQLReportBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 694)
        Me.Controls.Add(Me.SPEditor)
        Me.Controls.Add(Me.C1CommandDock2)
        Me.Controls.Add(Me.C1CommandDock1)
        Me.Controls.Add(Me.CVStatusBar)
        Me.Controls.Add(Me.C1Ribbon1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "SQLReportBuilder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SQL Report Builder"
        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CVStatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1CommandDock1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1CommandDock1.ResumeLayout(False)
        CType(Me.C1DockingTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1DockingTab1.ResumeLayout(False)
        CType(Me.C1CommandDock2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1CommandDock2.ResumeLayout(False)
        CType(Me.TabResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabResults.ResumeLayout(False)
        Me.TPSqlResults.ResumeLayout(False)
        Me.SPEditor.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
