<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
 Partial Class FormDrillThrough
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDrillThrough))
        Me.C1Ribbon1 = New C1.Win.C1Ribbon.C1Ribbon()
        Me.RibbonApplicationMenu1 = New C1.Win.C1Ribbon.RibbonApplicationMenu()
        Me.RibbonConfigToolBar1 = New C1.Win.C1Ribbon.RibbonConfigToolBar()
        Me.RibbonQat1 = New C1.Win.C1Ribbon.RibbonQat()
        Me.RibbonTab1 = New C1.Win.C1Ribbon.RibbonTab()
        Me.RGResult = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RNBMaxRows = New C1.Win.C1Ribbon.RibbonNumericBox()
        Me.RibbonGroup1 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBExecute = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonGroup2 = New C1.Win.C1Ribbon.RibbonGroup()
        Me.RBExportToExcel = New C1.Win.C1Ribbon.RibbonButton()
        Me.C1StatusBar1 = New C1.Win.C1Ribbon.C1StatusBar()
        Me.ImageList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList32 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList24 = New System.Windows.Forms.ImageList(Me.components)
        Me.PageDrillThroughSource = New C1.Win.C1Command.C1DockingTabPage()
        Me.TabMain = New C1.Win.C1Command.C1DockingTab()
        Me.C1SuperTooltip1 = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1Ribbon1
        '
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RibbonApplicationMenu1
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.C1Ribbon1.Name = "C1Ribbon1"
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        Me.C1Ribbon1.Size = New System.Drawing.Size(792, 152)
        Me.C1Ribbon1.Tabs.Add(Me.RibbonTab1)
        '
        'RibbonApplicationMenu1
        '
        Me.RibbonApplicationMenu1.Name = "RibbonApplicationMenu1"
        Me.RibbonApplicationMenu1.Visible = False
        Me.RibbonApplicationMenu1.Win7Look = True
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
        'RibbonTab1
        '
        Me.RibbonTab1.Groups.Add(Me.RGResult)
        Me.RibbonTab1.Groups.Add(Me.RibbonGroup1)
        Me.RibbonTab1.Groups.Add(Me.RibbonGroup2)
        Me.RibbonTab1.Name = "RibbonTab1"
        Me.RibbonTab1.Text = "Home"
        '
        'RGResult
        '
        Me.RGResult.Items.Add(Me.RNBMaxRows)
        Me.RGResult.Name = "RGResult"
        Me.RGResult.Text = "Max Rows"
        '
        'RNBMaxRows
        '
        Me.RNBMaxRows.DecimalPlaces = 0
        Me.RNBMaxRows.Format = "n"
        Me.RNBMaxRows.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.RNBMaxRows.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.RNBMaxRows.Name = "RNBMaxRows"
        Me.RNBMaxRows.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'RibbonGroup1
        '
        Me.RibbonGroup1.Items.Add(Me.RBExecute)
        Me.RibbonGroup1.Name = "RibbonGroup1"
        Me.RibbonGroup1.Text = "Execute"
        '
        'RBExecute
        '
        Me.RBExecute.LargeImage = CType(resources.GetObject("RBExecute.LargeImage"), System.Drawing.Image)
        Me.RBExecute.Name = "RBExecute"
        Me.RBExecute.Text = "Run"
        Me.RBExecute.TextImageRelation = C1.Win.C1Ribbon.TextImageRelation.ImageAboveText
        '
        'RibbonGroup2
        '
        Me.RibbonGroup2.Items.Add(Me.RBExportToExcel)
        Me.RibbonGroup2.Name = "RibbonGroup2"
        Me.RibbonGroup2.Text = "Export to"
        '
        'RBExportToExcel
        '
        Me.RBExportToExcel.Name = "RBExportToExcel"
        Me.RBExportToExcel.Text = "Excel"
        '
        'C1StatusBar1
        '
        Me.C1StatusBar1.Location = New System.Drawing.Point(0, 671)
        Me.C1StatusBar1.Name = "C1StatusBar1"
        Me.C1StatusBar1.Size = New System.Drawing.Size(792, 23)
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
        'ImageList24
        '
        Me.ImageList24.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ImageList24.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList24.TransparentColor = System.Drawing.Color.Transparent
        '
        'PageDrillThroughSource
        '
        Me.PageDrillThroughSource.Location = New System.Drawing.Point(1, 1)
        Me.PageDrillThroughSource.Name = "PageDrillThroughSource"
        Me.PageDrillThroughSource.Size = New System.Drawing.Size(790, 517)
        Me.PageDrillThroughSource.TabIndex = 0
        Me.PageDrillThroughSource.Text = "Page1"
        '
        'TabMain
        '
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.CanMoveTabs = True
        Me.TabMain.Controls.Add(Me.PageDrillThroughSource)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Location = New System.Drawing.Point(0, 152)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.ShowSingleTab = False
        Me.TabMain.ShowTabList = True
        Me.TabMain.Size = New System.Drawing.Size(792, 519)
        Me.TabMain.TabAreaSpacing = 1
        Me.TabMain.TabIndex = 4
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.TabStyle = CType(7, C1.Win.C1Command.TabStyleEnum)
        Me.TabMain.VisualStyleBase = CType(4, C1.Win.C1Command.VisualStyle)
        '
        'C1SuperTooltip1
        '
        Me.C1SuperTooltip1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        '
        'FormDrillThrough
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 694)
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.C1StatusBar1)
        Me.Controls.Add(Me.C1Ribbon1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "FormDrillThrough"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Drill Through"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Black
        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents C1Ribbon1 As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RibbonApplicationMenu1 As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RibbonTab1 As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGResult As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents C1StatusBar1 As C1.Win.C1Ribbon.C1StatusBar
    Public WithEvents ImageList16 As System.Windows.Forms.ImageList
    Public WithEvents ImageList32 As System.Windows.Forms.ImageList
    Public WithEvents ImageList24 As System.Windows.Forms.ImageList
    Friend WithEvents PageDrillThroughSource As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents TabMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents RNBMaxRows As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents RibbonGroup1 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBExecute As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents C1SuperTooltip1 As C1.Win.C1SuperTooltip.C1SuperTooltip
    Friend WithEvents RibbonGroup2 As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBExportToExcel As C1.Win.C1Ribbon.RibbonButton
End Class
