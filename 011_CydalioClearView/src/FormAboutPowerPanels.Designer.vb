<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAboutPowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAboutPowerPanels))
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.btnActivate = New C1.Win.C1Ribbon.RibbonButton
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel
        Me.InputGroupHeader3 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel4 = New C1.Win.C1InputPanel.InputLabel
        Me.InputSeparator1 = New C1.Win.C1InputPanel.InputSeparator
        Me.InputHtmlLabel1 = New C1.Win.C1InputPanel.InputHtmlLabel
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel1 = New C1.Win.C1InputPanel.InputLabel
        Me.InputGroupHeader2 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.lblLicenceType = New C1.Win.C1InputPanel.InputLabel
        Me.lblLicenceTypeValue = New C1.Win.C1InputPanel.InputLabel
        Me.lblValidUntil = New C1.Win.C1InputPanel.InputLabel
        Me.lblValidUntilValue = New C1.Win.C1InputPanel.InputLabel
        Me.InputSeparator2 = New C1.Win.C1InputPanel.InputSeparator
        Me.lblLicenceTo = New C1.Win.C1InputPanel.InputLabel
        Me.lblLicensedToValue = New C1.Win.C1InputPanel.InputLabel
        Me.GHSupport = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel9 = New C1.Win.C1InputPanel.InputLabel
        Me.InputGroupHeader4 = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel2 = New C1.Win.C1InputPanel.InputLabel
        Me.InputLabel7 = New C1.Win.C1InputPanel.InputLabel
        Me.InputLabel3 = New C1.Win.C1InputPanel.InputLabel
        Me.InputLabel6 = New C1.Win.C1InputPanel.InputLabel
        Me.InputLabel8 = New C1.Win.C1InputPanel.InputLabel
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.btnActivate)
        Me.StatusBar.Location = New System.Drawing.Point(0, 419)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.StatusBar.Size = New System.Drawing.Size(364, 23)
        Me.StatusBar.Text = "StatusStrip1"
        '
        'btnActivate
        '
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.SmallImage = CType(resources.GetObject("btnActivate.SmallImage"), System.Drawing.Image)
        Me.btnActivate.Text = "Activate"
        '
        'ButtonOK
        '
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Text = "Accept"
        '
        'C1InputPanel1
        '
        Me.C1InputPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1InputPanel1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader3)
        Me.C1InputPanel1.Items.Add(Me.InputLabel4)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator1)
        Me.C1InputPanel1.Items.Add(Me.InputHtmlLabel1)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader1)
        Me.C1InputPanel1.Items.Add(Me.InputLabel1)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader2)
        Me.C1InputPanel1.Items.Add(Me.lblLicenceType)
        Me.C1InputPanel1.Items.Add(Me.lblLicenceTypeValue)
        Me.C1InputPanel1.Items.Add(Me.lblValidUntil)
        Me.C1InputPanel1.Items.Add(Me.lblValidUntilValue)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator2)
        Me.C1InputPanel1.Items.Add(Me.lblLicenceTo)
        Me.C1InputPanel1.Items.Add(Me.lblLicensedToValue)
        Me.C1InputPanel1.Items.Add(Me.GHSupport)
        Me.C1InputPanel1.Items.Add(Me.InputLabel9)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader4)
        Me.C1InputPanel1.Items.Add(Me.InputLabel2)
        Me.C1InputPanel1.Items.Add(Me.InputLabel7)
        Me.C1InputPanel1.Items.Add(Me.InputLabel3)
        Me.C1InputPanel1.Items.Add(Me.InputLabel6)
        Me.C1InputPanel1.Items.Add(Me.InputLabel8)
        Me.C1InputPanel1.Location = New System.Drawing.Point(0, 0)
        Me.C1InputPanel1.Name = "C1InputPanel1"
        Me.C1InputPanel1.Size = New System.Drawing.Size(364, 419)
        Me.C1InputPanel1.TabIndex = 1
        '
        'InputGroupHeader3
        '
        Me.InputGroupHeader3.Name = "InputGroupHeader3"
        Me.InputGroupHeader3.Text = "Product Name"
        '
        'InputLabel4
        '
        Me.InputLabel4.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel4.Font = New System.Drawing.Font("Trebuchet MS", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InputLabel4.Name = "InputLabel4"
        Me.InputLabel4.Text = "PowerPanels"
        '
        'InputSeparator1
        '
        Me.InputSeparator1.Name = "InputSeparator1"
        '
        'InputHtmlLabel1
        '
        Me.InputHtmlLabel1.Name = "InputHtmlLabel1"
        Me.InputHtmlLabel1.Text = "http://www.vendor.example"
        '
        'InputGroupHeader1
        '
        Me.InputGroupHeader1.Name = "InputGroupHeader1"
        Me.InputGroupHeader1.Text = "Version"
        '
        'InputLabel1
        '
        Me.InputLabel1.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InputLabel1.Name = "InputLabel1"
        Me.InputLabel1.Text = "2.12.2013"
        '
        'InputGroupHeader2
        '
        Me.InputGroupHeader2.Name = "InputGroupHeader2"
        Me.InputGroupHeader2.Text = "Licence Information"
        '
        'lblLicenceType
        '
        Me.lblLicenceType.Name = "lblLicenceType"
        Me.lblLicenceType.Text = "Type"
        Me.lblLicenceType.Width = 40
        '
        'lblLicenceTypeValue
        '
        Me.lblLicenceTypeValue.Break = C1.Win.C1InputPanel.BreakType.Column
        Me.lblLicenceTypeValue.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLicenceTypeValue.Name = "lblLicenceTypeValue"
        Me.lblLicenceTypeValue.Text = "Trial"
        Me.lblLicenceTypeValue.Width = 100
        '
        'lblValidUntil
        '
        Me.lblValidUntil.Name = "lblValidUntil"
        Me.lblValidUntil.Text = "Valid until "
        '
        'lblValidUntilValue
        '
        Me.lblValidUntilValue.Break = C1.Win.C1InputPanel.BreakType.Group
        Me.lblValidUntilValue.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblValidUntilValue.Name = "lblValidUntilValue"
        Me.lblValidUntilValue.Text = "24.04.2014"
        '
        'InputSeparator2
        '
        Me.InputSeparator2.Name = "InputSeparator2"
        '
        'lblLicenceTo
        '
        Me.lblLicenceTo.Name = "lblLicenceTo"
        Me.lblLicenceTo.Text = "Licensed to"
        '
        'lblLicensedToValue
        '
        Me.lblLicensedToValue.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLicensedToValue.Name = "lblLicensedToValue"
        Me.lblLicensedToValue.Text = "Alex Sample"
        '
        'GHSupport
        '
        Me.GHSupport.Name = "GHSupport"
        Me.GHSupport.Text = "Support"
        '
        'InputLabel9
        '
        Me.InputLabel9.Name = "InputLabel9"
        Me.InputLabel9.Text = "support@vendor.example"
        '
        'InputGroupHeader4
        '
        Me.InputGroupHeader4.Name = "InputGroupHeader4"
        Me.InputGroupHeader4.Text = "Acknowledgements"
        '
        'InputLabel2
        '
        Me.InputLabel2.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel2.Name = "InputLabel2"
        Me.InputLabel2.Text = "Marko Horvat (mhorvat@mail.example)"
        '
        'InputLabel7
        '
        Me.InputLabel7.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel7.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InputLabel7.Name = "InputLabel7"
        Me.InputLabel7.Text = "Jan Novak (jan.novak@mail.example)"
        '
        'InputLabel3
        '
        Me.InputLabel3.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel3.Name = "InputLabel3"
        Me.InputLabel3.Text = "Ivan Kovac (ivan@kovac.example)"
        '
        'InputLabel6
        '
        Me.InputLabel6.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel6.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InputLabel6.Name = "InputLabel6"
        Me.InputLabel6.Text = "CodeProject (http://www.codeproject.com)"
        '
        'InputLabel8
        '
        Me.InputLabel8.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InputLabel8.Name = "InputLabel8"
        Me.InputLabel8.Text = "CodePlex (http://www.CodePlex.com)"
        '
        'FormAboutPowerPanels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(364, 442)
        Me.ControlBox = False
        Me.Controls.Add(Me.C1InputPanel1)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FormAboutPowerPanels"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About PowerPanels"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents InputGroupHeader1 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputGroupHeader2 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblLicenceType As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents lblLicenceTypeValue As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputGroupHeader3 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel4 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputSeparator1 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents InputGroupHeader4 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel6 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputLabel7 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputLabel8 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents lblLicensedToValue As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents lblValidUntil As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents lblValidUntilValue As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputHtmlLabel1 As C1.Win.C1InputPanel.InputHtmlLabel
    Friend WithEvents InputSeparator2 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents lblLicenceTo As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents btnActivate As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents InputLabel2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputLabel3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents GHSupport As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel9 As C1.Win.C1InputPanel.InputLabel
End Class
