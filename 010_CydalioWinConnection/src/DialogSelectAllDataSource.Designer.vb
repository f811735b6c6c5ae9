<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogSelectAllDataSource
    Inherits C1.Win.C1Ribbon.C1RibbonForm


    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBNewDatasource = New C1.Win.C1Ribbon.RibbonSplitButton()
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.ImageList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.tvDataSources = New System.Windows.Forms.TreeView()
        Me.RBNewOlapDataSource = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator3 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBNewSqlDataSource = New C1.Win.C1Ribbon.RibbonButton()
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        '
        '
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.LeftPaneItems.Add(Me.RibbonSeparator2)
        Me.StatusBar.LeftPaneItems.Add(Me.RBNewDatasource)
        Me.StatusBar.Location = New System.Drawing.Point(0, 346)
        Me.StatusBar.Name = "StatusBar"
        '
        '
        '
        Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.StatusBar.Size = New System.Drawing.Size(522, 23)
        Me.StatusBar.Text = "StatusStrip1"
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Text = "Help"
        '
        'RibbonSeparator2
        '
        Me.RibbonSeparator2.Name = "RibbonSeparator2"
        '
        'RBNewDatasource
        '
        Me.RBNewDatasource.Enabled = False
        Me.RBNewDatasource.Items.Add(Me.RBNewOlapDataSource)
        Me.RBNewDatasource.Items.Add(Me.RibbonSeparator3)
        Me.RBNewDatasource.Items.Add(Me.RBNewSqlDataSource)
        Me.RBNewDatasource.Name = "RBNewDatasource"
        Me.RBNewDatasource.Text = "New"
        '
        'ButtonOK
        '
        Me.ButtonOK.Enabled = False
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Text = "Accept"
        '
        'RibbonSeparator1
        '
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Text = "Cancel"
        '
        'ImageList16
        '
        Me.ImageList16.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList16.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList16.TransparentColor = System.Drawing.Color.Transparent
        '
        'tvDataSources
        '
        Me.tvDataSources.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvDataSources.Location = New System.Drawing.Point(0, 0)
        Me.tvDataSources.Name = "tvDataSources"
        Me.tvDataSources.ShowLines = False
        Me.tvDataSources.Size = New System.Drawing.Size(522, 346)
        Me.tvDataSources.TabIndex = 21
        '
        'RBNewOlapDataSource
        '
        Me.RBNewOlapDataSource.Name = "RBNewOlapDataSource"
        Me.RBNewOlapDataSource.Text = "Olap DataSource"
        '
        'RibbonSeparator3
        '
        Me.RibbonSeparator3.Name = "RibbonSeparator3"
        '
        'RBNewSqlDataSource
        '
        Me.RBNewSqlDataSource.Name = "RBNewSqlDataSource"
        Me.RBNewSqlDataSource.Text = "SQL DataSource"
        '
        'DialogSelectAllDataSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(522, 369)
        Me.ControlBox = False
        Me.Controls.Add(Me.tvDataSources)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogSelectAllDataSource"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select DataSource"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents ImageList16 As System.Windows.Forms.ImageList
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBNewDatasource As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents tvDataSources As System.Windows.Forms.TreeView
    Friend WithEvents RBNewOlapDataSource As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator3 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBNewSqlDataSource As C1.Win.C1Ribbon.RibbonButton
End Class
