Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogPivotTableStyle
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogPivotTableStyle))
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.RBSave = New C1.Win.C1Ribbon.RibbonButton()
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeViewControl = New System.Windows.Forms.TreeView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboSelectTextAlign = New System.Windows.Forms.ComboBox()
        Me.LabelTextAlign = New System.Windows.Forms.Label()
        Me.ButtonSelectBorderColor = New C1.Win.C1Input.C1Button()
        Me.ButtonSelectForeColor = New C1.Win.C1Input.C1Button()
        Me.ButtonSelectBackColor2 = New C1.Win.C1Input.C1Button()
        Me.ButtonSelectBackColor1 = New C1.Win.C1Input.C1Button()
        Me.ButtonSelectFont = New C1.Win.C1Input.C1Button()
        Me.cboGradient = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxBackColor2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxBorderColor = New System.Windows.Forms.TextBox()
        Me.LabelMinBorderColor = New System.Windows.Forms.Label()
        Me.TextBoxForeColor = New System.Windows.Forms.TextBox()
        Me.TextBoxBackColor1 = New System.Windows.Forms.TextBox()
        Me.TextBoxFont = New System.Windows.Forms.TextBox()
        Me.LabelMinForeColor = New System.Windows.Forms.Label()
        Me.LabelMinBackColor = New System.Windows.Forms.Label()
        Me.LabelMinFont = New System.Windows.Forms.Label()
        Me.DialogSelectFont = New System.Windows.Forms.FontDialog()
        Me.DialogSelectColor = New System.Windows.Forms.ColorDialog()
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.LeftPaneItems.Add(Me.RibbonSeparator2)
        Me.StatusBar.LeftPaneItems.Add(Me.RBSave)
        Me.StatusBar.Location = New System.Drawing.Point(0, 323)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.StatusBar.Size = New System.Drawing.Size(540, 23)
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
        'RBSave
        '
        Me.RBSave.Name = "RBSave"
        Me.RBSave.SmallImage = CType(resources.GetObject("RBSave.SmallImage"), System.Drawing.Image)
        Me.RBSave.Text = "Save"
        '
        'ButtonOK
        '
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
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeViewControl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboSelectTextAlign)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LabelTextAlign)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButtonSelectBorderColor)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButtonSelectForeColor)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButtonSelectBackColor2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButtonSelectBackColor1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButtonSelectFont)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboGradient)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TextBoxBackColor2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TextBoxBorderColor)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LabelMinBorderColor)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TextBoxForeColor)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TextBoxBackColor1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TextBoxFont)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LabelMinForeColor)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LabelMinBackColor)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LabelMinFont)
        Me.SplitContainer1.Size = New System.Drawing.Size(540, 323)
        Me.SplitContainer1.SplitterDistance = 180
        Me.SplitContainer1.TabIndex = 1
        '
        'TreeViewControl
        '
        Me.TreeViewControl.BackColor = System.Drawing.SystemColors.Window
        Me.TreeViewControl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeViewControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeViewControl.Location = New System.Drawing.Point(0, 20)
        Me.TreeViewControl.Name = "TreeViewControl"
        Me.TreeViewControl.Size = New System.Drawing.Size(180, 303)
        Me.TreeViewControl.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(180, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Available Styles"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(356, 20)
        Me.Label4.TabIndex = 156
        Me.Label4.Text = "Style"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboSelectTextAlign
        '
        Me.cboSelectTextAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSelectTextAlign.Location = New System.Drawing.Point(78, 198)
        Me.cboSelectTextAlign.Name = "cboSelectTextAlign"
        Me.cboSelectTextAlign.Size = New System.Drawing.Size(181, 21)
        Me.cboSelectTextAlign.TabIndex = 155
        '
        'LabelTextAlign
        '
        Me.LabelTextAlign.BackColor = System.Drawing.Color.Transparent
        Me.LabelTextAlign.Location = New System.Drawing.Point(8, 201)
        Me.LabelTextAlign.Name = "LabelTextAlign"
        Me.LabelTextAlign.Size = New System.Drawing.Size(64, 16)
        Me.LabelTextAlign.TabIndex = 154
        Me.LabelTextAlign.Text = "TextAlign"
        '
        'ButtonSelectBorderColor
        '
        Me.ButtonSelectBorderColor.Location = New System.Drawing.Point(267, 140)
        Me.ButtonSelectBorderColor.Name = "ButtonSelectBorderColor"
        Me.ButtonSelectBorderColor.Size = New System.Drawing.Size(75, 22)
        Me.ButtonSelectBorderColor.TabIndex = 153
        Me.ButtonSelectBorderColor.Text = "Select..."
        Me.ButtonSelectBorderColor.UseVisualStyleBackColor = True
        Me.ButtonSelectBorderColor.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.ButtonSelectBorderColor.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'ButtonSelectForeColor
        '
        Me.ButtonSelectForeColor.Location = New System.Drawing.Point(267, 113)
        Me.ButtonSelectForeColor.Name = "ButtonSelectForeColor"
        Me.ButtonSelectForeColor.Size = New System.Drawing.Size(75, 22)
        Me.ButtonSelectForeColor.TabIndex = 152
        Me.ButtonSelectForeColor.Text = "Select..."
        Me.ButtonSelectForeColor.UseVisualStyleBackColor = True
        Me.ButtonSelectForeColor.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.ButtonSelectForeColor.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'ButtonSelectBackColor2
        '
        Me.ButtonSelectBackColor2.Location = New System.Drawing.Point(267, 86)
        Me.ButtonSelectBackColor2.Name = "ButtonSelectBackColor2"
        Me.ButtonSelectBackColor2.Size = New System.Drawing.Size(75, 22)
        Me.ButtonSelectBackColor2.TabIndex = 151
        Me.ButtonSelectBackColor2.Text = "Select..."
        Me.ButtonSelectBackColor2.UseVisualStyleBackColor = True
        Me.ButtonSelectBackColor2.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.ButtonSelectBackColor2.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'ButtonSelectBackColor1
        '
        Me.ButtonSelectBackColor1.Location = New System.Drawing.Point(267, 59)
        Me.ButtonSelectBackColor1.Name = "ButtonSelectBackColor1"
        Me.ButtonSelectBackColor1.Size = New System.Drawing.Size(75, 22)
        Me.ButtonSelectBackColor1.TabIndex = 150
        Me.ButtonSelectBackColor1.Text = "Select..."
        Me.ButtonSelectBackColor1.UseVisualStyleBackColor = True
        Me.ButtonSelectBackColor1.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.ButtonSelectBackColor1.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'ButtonSelectFont
        '
        Me.ButtonSelectFont.Location = New System.Drawing.Point(267, 32)
        Me.ButtonSelectFont.Name = "ButtonSelectFont"
        Me.ButtonSelectFont.Size = New System.Drawing.Size(75, 22)
        Me.ButtonSelectFont.TabIndex = 149
        Me.ButtonSelectFont.Text = "Select..."
        Me.ButtonSelectFont.UseVisualStyleBackColor = True
        Me.ButtonSelectFont.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.ButtonSelectFont.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cboGradient
        '
        Me.cboGradient.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGradient.FormattingEnabled = True
        Me.cboGradient.Location = New System.Drawing.Point(78, 168)
        Me.cboGradient.Name = "cboGradient"
        Me.cboGradient.Size = New System.Drawing.Size(181, 21)
        Me.cboGradient.TabIndex = 148
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 171)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 147
        Me.Label2.Text = "Gradient"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxBackColor2
        '
        Me.TextBoxBackColor2.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.TextBoxBackColor2.Location = New System.Drawing.Point(78, 86)
        Me.TextBoxBackColor2.Name = "TextBoxBackColor2"
        Me.TextBoxBackColor2.ReadOnly = True
        Me.TextBoxBackColor2.Size = New System.Drawing.Size(181, 21)
        Me.TextBoxBackColor2.TabIndex = 146
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 145
        Me.Label3.Text = "BackColor2"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxBorderColor
        '
        Me.TextBoxBorderColor.BackColor = System.Drawing.SystemColors.ControlDark
        Me.TextBoxBorderColor.Location = New System.Drawing.Point(78, 140)
        Me.TextBoxBorderColor.Name = "TextBoxBorderColor"
        Me.TextBoxBorderColor.ReadOnly = True
        Me.TextBoxBorderColor.Size = New System.Drawing.Size(181, 21)
        Me.TextBoxBorderColor.TabIndex = 144
        '
        'LabelMinBorderColor
        '
        Me.LabelMinBorderColor.Location = New System.Drawing.Point(8, 144)
        Me.LabelMinBorderColor.Name = "LabelMinBorderColor"
        Me.LabelMinBorderColor.Size = New System.Drawing.Size(64, 16)
        Me.LabelMinBorderColor.TabIndex = 143
        Me.LabelMinBorderColor.Text = "BorderColor"
        Me.LabelMinBorderColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxForeColor
        '
        Me.TextBoxForeColor.BackColor = System.Drawing.SystemColors.ControlText
        Me.TextBoxForeColor.Location = New System.Drawing.Point(78, 113)
        Me.TextBoxForeColor.Name = "TextBoxForeColor"
        Me.TextBoxForeColor.ReadOnly = True
        Me.TextBoxForeColor.Size = New System.Drawing.Size(181, 21)
        Me.TextBoxForeColor.TabIndex = 142
        '
        'TextBoxBackColor1
        '
        Me.TextBoxBackColor1.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.TextBoxBackColor1.Location = New System.Drawing.Point(78, 59)
        Me.TextBoxBackColor1.Name = "TextBoxBackColor1"
        Me.TextBoxBackColor1.ReadOnly = True
        Me.TextBoxBackColor1.Size = New System.Drawing.Size(181, 21)
        Me.TextBoxBackColor1.TabIndex = 141
        '
        'TextBoxFont
        '
        Me.TextBoxFont.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TextBoxFont.Location = New System.Drawing.Point(78, 32)
        Me.TextBoxFont.Name = "TextBoxFont"
        Me.TextBoxFont.ReadOnly = True
        Me.TextBoxFont.Size = New System.Drawing.Size(181, 21)
        Me.TextBoxFont.TabIndex = 140
        Me.TextBoxFont.Text = "ABCDEF"
        '
        'LabelMinForeColor
        '
        Me.LabelMinForeColor.Location = New System.Drawing.Point(8, 117)
        Me.LabelMinForeColor.Name = "LabelMinForeColor"
        Me.LabelMinForeColor.Size = New System.Drawing.Size(64, 16)
        Me.LabelMinForeColor.TabIndex = 139
        Me.LabelMinForeColor.Text = "ForeColor"
        Me.LabelMinForeColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelMinBackColor
        '
        Me.LabelMinBackColor.Location = New System.Drawing.Point(8, 63)
        Me.LabelMinBackColor.Name = "LabelMinBackColor"
        Me.LabelMinBackColor.Size = New System.Drawing.Size(64, 16)
        Me.LabelMinBackColor.TabIndex = 138
        Me.LabelMinBackColor.Text = "BackColor1"
        Me.LabelMinBackColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelMinFont
        '
        Me.LabelMinFont.Location = New System.Drawing.Point(8, 36)
        Me.LabelMinFont.Name = "LabelMinFont"
        Me.LabelMinFont.Size = New System.Drawing.Size(64, 16)
        Me.LabelMinFont.TabIndex = 137
        Me.LabelMinFont.Text = "Font"
        Me.LabelMinFont.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DialogPivotTableStyle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(540, 346)
        Me.ControlBox = False
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogPivotTableStyle"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pivot Table Styles"
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar

    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBSave As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TreeViewControl As System.Windows.Forms.TreeView
    Friend WithEvents ButtonSelectBorderColor As C1.Win.C1Input.C1Button
    Friend WithEvents ButtonSelectForeColor As C1.Win.C1Input.C1Button
    Friend WithEvents ButtonSelectBackColor2 As C1.Win.C1Input.C1Button
    Friend WithEvents ButtonSelectBackColor1 As C1.Win.C1Input.C1Button
    Friend WithEvents ButtonSelectFont As C1.Win.C1Input.C1Button
    Friend WithEvents cboGradient As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxBackColor2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxBorderColor As System.Windows.Forms.TextBox
    Friend WithEvents LabelMinBorderColor As System.Windows.Forms.Label
    Friend WithEvents TextBoxForeColor As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxBackColor1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFont As System.Windows.Forms.TextBox
    Friend WithEvents LabelMinForeColor As System.Windows.Forms.Label
    Friend WithEvents LabelMinBackColor As System.Windows.Forms.Label
    Friend WithEvents LabelMinFont As System.Windows.Forms.Label
    Friend WithEvents cboSelectTextAlign As System.Windows.Forms.ComboBox
    Friend WithEvents LabelTextAlign As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DialogSelectFont As System.Windows.Forms.FontDialog
    Friend WithEvents DialogSelectColor As System.Windows.Forms.ColorDialog
End Class
End Namespace
