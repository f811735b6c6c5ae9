Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogIsolateCells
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
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxMeasure = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.RBOutside = New System.Windows.Forms.RadioButton
        Me.RBBetween = New System.Windows.Forms.RadioButton
        Me.RBNotEqual = New System.Windows.Forms.RadioButton
        Me.RBGreaterEqual = New System.Windows.Forms.RadioButton
        Me.RBGreater = New System.Windows.Forms.RadioButton
        Me.RBEqual = New System.Windows.Forms.RadioButton
        Me.RBLessEqual = New System.Windows.Forms.RadioButton
        Me.RBLess = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.C1Value = New C1.Win.C1Input.C1NumericEdit
        Me.GBValue2 = New System.Windows.Forms.Label
        Me.C1Value2 = New C1.Win.C1Input.C1NumericEdit
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Value, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Value2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 272)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightPaneItems.Add(Me.ButtonOK)
        Me.StatusBar.RightPaneItems.Add(Me.RibbonSeparator1)
        Me.StatusBar.RightPaneItems.Add(Me.ButtonCancel)
        Me.StatusBar.Size = New System.Drawing.Size(387, 23)
        Me.StatusBar.Text = "StatusStrip1"
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Text = "Help"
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
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(1, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(383, 20)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Selected Measure"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBoxMeasure
        '
        Me.TextBoxMeasure.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxMeasure.BackColor = System.Drawing.Color.White
        Me.TextBoxMeasure.Location = New System.Drawing.Point(3, 31)
        Me.TextBoxMeasure.Name = "TextBoxMeasure"
        Me.TextBoxMeasure.ReadOnly = True
        Me.TextBoxMeasure.Size = New System.Drawing.Size(381, 21)
        Me.TextBoxMeasure.TabIndex = 23
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(1, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(383, 20)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Operator"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RBOutside
        '
        Me.RBOutside.AutoSize = True
        Me.RBOutside.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
        Me.RBOutside.Location = New System.Drawing.Point(135, 106)
        Me.RBOutside.Name = "RBOutside"
        Me.RBOutside.Size = New System.Drawing.Size(68, 17)
        Me.RBOutside.TabIndex = 32
        Me.RBOutside.Text = "Outside"
        Me.RBOutside.UseVisualStyleBackColor = True
        '
        'RBBetween
        '
        Me.RBBetween.AutoSize = True
        Me.RBBetween.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
        Me.RBBetween.Location = New System.Drawing.Point(135, 83)
        Me.RBBetween.Name = "RBBetween"
        Me.RBBetween.Size = New System.Drawing.Size(74, 17)
        Me.RBBetween.TabIndex = 31
        Me.RBBetween.Text = "Between"
        Me.RBBetween.UseVisualStyleBackColor = True
        '
        'RBNotEqual
        '
        Me.RBNotEqual.AutoSize = True
        Me.RBNotEqual.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
        Me.RBNotEqual.Location = New System.Drawing.Point(75, 127)
        Me.RBNotEqual.Name = "RBNotEqual"
        Me.RBNotEqual.Size = New System.Drawing.Size(43, 17)
        Me.RBNotEqual.TabIndex = 30
        Me.RBNotEqual.Text = "<>"
        Me.RBNotEqual.UseVisualStyleBackColor = True
        '
        'RBGreaterEqual
        '
        Me.RBGreaterEqual.AutoSize = True
        Me.RBGreaterEqual.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
        Me.RBGreaterEqual.Location = New System.Drawing.Point(75, 104)
        Me.RBGreaterEqual.Name = "RBGreaterEqual"
        Me.RBGreaterEqual.Size = New System.Drawing.Size(43, 17)
        Me.RBGreaterEqual.TabIndex = 29
        Me.RBGreaterEqual.Text = ">="
        Me.RBGreaterEqual.UseVisualStyleBackColor = True
        '
        'RBGreater
        '
        Me.RBGreater.AutoSize = True
        Me.RBGreater.Checked = True
        Me.RBGreater.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
        Me.RBGreater.Location = New System.Drawing.Point(75, 81)
        Me.RBGreater.Name = "RBGreater"
        Me.RBGreater.Size = New System.Drawing.Size(34, 17)
        Me.RBGreater.TabIndex = 28
        Me.RBGreater.TabStop = True
        Me.RBGreater.Text = ">"
        Me.RBGreater.UseVisualStyleBackColor = True
        '
        'RBEqual
        '
        Me.RBEqual.AutoSize = True
        Me.RBEqual.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
        Me.RBEqual.Location = New System.Drawing.Point(7, 127)
        Me.RBEqual.Name = "RBEqual"
        Me.RBEqual.Size = New System.Drawing.Size(34, 17)
        Me.RBEqual.TabIndex = 27
        Me.RBEqual.Text = "="
        Me.RBEqual.UseVisualStyleBackColor = True
        '
        'RBLessEqual
        '
        Me.RBLessEqual.AutoSize = True
        Me.RBLessEqual.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
        Me.RBLessEqual.Location = New System.Drawing.Point(7, 104)
        Me.RBLessEqual.Name = "RBLessEqual"
        Me.RBLessEqual.Size = New System.Drawing.Size(43, 17)
        Me.RBLessEqual.TabIndex = 26
        Me.RBLessEqual.Text = "<="
        Me.RBLessEqual.UseVisualStyleBackColor = True
        '
        'RBLess
        '
        Me.RBLess.AutoSize = True
        Me.RBLess.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
        Me.RBLess.Location = New System.Drawing.Point(7, 81)
        Me.RBLess.Name = "RBLess"
        Me.RBLess.Size = New System.Drawing.Size(34, 17)
        Me.RBLess.TabIndex = 25
        Me.RBLess.Text = "<"
        Me.RBLess.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(2, 155)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(383, 20)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Value1"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'C1Value
        '
        Me.C1Value.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1Value.BorderColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.C1Value.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.C1Value.Calculator.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.C1Value.Calculator.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.C1Value.Calculator.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.C1Value.DataType = GetType(Double)
        Me.C1Value.FormatType = C1.Win.C1Input.FormatTypeEnum.StandardNumber
        Me.C1Value.Location = New System.Drawing.Point(4, 180)
        Me.C1Value.Name = "C1Value"
        Me.C1Value.Size = New System.Drawing.Size(381, 19)
        Me.C1Value.TabIndex = 34
        Me.C1Value.Tag = Nothing
        Me.C1Value.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.C1Value.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.UpDown
        '
        'GBValue2
        '
        Me.GBValue2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBValue2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.GBValue2.Font = New System.Drawing.Font("Tahoma", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GBValue2.ForeColor = System.Drawing.Color.White
        Me.GBValue2.Location = New System.Drawing.Point(1, 211)
        Me.GBValue2.Name = "GBValue2"
        Me.GBValue2.Size = New System.Drawing.Size(383, 20)
        Me.GBValue2.TabIndex = 35
        Me.GBValue2.Text = "Value2"
        Me.GBValue2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'C1Value2
        '
        Me.C1Value2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1Value2.BorderColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.C1Value2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.C1Value2.Calculator.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.C1Value2.Calculator.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.C1Value2.Calculator.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.C1Value2.DataType = GetType(Double)
        Me.C1Value2.FormatType = C1.Win.C1Input.FormatTypeEnum.StandardNumber
        Me.C1Value2.Location = New System.Drawing.Point(3, 236)
        Me.C1Value2.Name = "C1Value2"
        Me.C1Value2.Size = New System.Drawing.Size(381, 19)
        Me.C1Value2.TabIndex = 36
        Me.C1Value2.Tag = Nothing
        Me.C1Value2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.C1Value2.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.UpDown
        '
        'DialogIsolateCells
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(387, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.C1Value2)
        Me.Controls.Add(Me.GBValue2)
        Me.Controls.Add(Me.C1Value)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.RBOutside)
        Me.Controls.Add(Me.RBBetween)
        Me.Controls.Add(Me.RBNotEqual)
        Me.Controls.Add(Me.RBGreaterEqual)
        Me.Controls.Add(Me.RBGreater)
        Me.Controls.Add(Me.RBEqual)
        Me.Controls.Add(Me.RBLessEqual)
        Me.Controls.Add(Me.RBLess)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxMeasure)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogIsolateCells"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Isolate Cells"
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Value, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Value2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxMeasure As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RBOutside As System.Windows.Forms.RadioButton
    Friend WithEvents RBBetween As System.Windows.Forms.RadioButton
    Friend WithEvents RBNotEqual As System.Windows.Forms.RadioButton
    Friend WithEvents RBGreaterEqual As System.Windows.Forms.RadioButton
    Friend WithEvents RBGreater As System.Windows.Forms.RadioButton
    Friend WithEvents RBEqual As System.Windows.Forms.RadioButton
    Friend WithEvents RBLessEqual As System.Windows.Forms.RadioButton
    Friend WithEvents RBLess As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents C1Value As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents GBValue2 As System.Windows.Forms.Label
    Friend WithEvents C1Value2 As C1.Win.C1Input.C1NumericEdit
End Class
End Namespace
