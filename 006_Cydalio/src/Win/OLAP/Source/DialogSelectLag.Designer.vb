Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogSelectLag
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents NUDIndex As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelPeriods As System.Windows.Forms.Label
    Friend WithEvents GroupBoxOptions As System.Windows.Forms.GroupBox
    Friend WithEvents RBAfter As System.Windows.Forms.RadioButton
    Friend WithEvents RBBefore As System.Windows.Forms.RadioButton
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.ButtonHelp = New C1.Win.C1Ribbon.RibbonButton()
        Me.ButtonOK = New C1.Win.C1Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.ButtonCancel = New C1.Win.C1Ribbon.RibbonButton()
        Me.NUDIndex = New System.Windows.Forms.NumericUpDown()
        Me.LabelPeriods = New System.Windows.Forms.Label()
        Me.GroupBoxOptions = New System.Windows.Forms.GroupBox()
        Me.RBAfter = New System.Windows.Forms.RadioButton()
        Me.RBBefore = New System.Windows.Forms.RadioButton()
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUDIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.ButtonHelp)
        Me.StatusBar.Location = New System.Drawing.Point(0, 140)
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
        'NUDIndex
        '
        Me.NUDIndex.Location = New System.Drawing.Point(12, 12)
        Me.NUDIndex.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NUDIndex.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUDIndex.Name = "NUDIndex"
        Me.NUDIndex.Size = New System.Drawing.Size(84, 21)
        Me.NUDIndex.TabIndex = 13
        Me.NUDIndex.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'LabelPeriods
        '
        Me.LabelPeriods.AutoSize = True
        Me.LabelPeriods.Location = New System.Drawing.Point(102, 16)
        Me.LabelPeriods.Name = "LabelPeriods"
        Me.LabelPeriods.Size = New System.Drawing.Size(42, 13)
        Me.LabelPeriods.TabIndex = 12
        Me.LabelPeriods.Text = "Periods"
        '
        'GroupBoxOptions
        '
        Me.GroupBoxOptions.Controls.Add(Me.RBAfter)
        Me.GroupBoxOptions.Controls.Add(Me.RBBefore)
        Me.GroupBoxOptions.Location = New System.Drawing.Point(174, 7)
        Me.GroupBoxOptions.Name = "GroupBoxOptions"
        Me.GroupBoxOptions.Size = New System.Drawing.Size(116, 68)
        Me.GroupBoxOptions.TabIndex = 14
        Me.GroupBoxOptions.TabStop = False
        Me.GroupBoxOptions.Text = "Options"
        '
        'RBAfter
        '
        Me.RBAfter.AutoSize = True
        Me.RBAfter.Location = New System.Drawing.Point(10, 43)
        Me.RBAfter.Name = "RBAfter"
        Me.RBAfter.Size = New System.Drawing.Size(50, 17)
        Me.RBAfter.TabIndex = 1
        Me.RBAfter.Text = "After"
        Me.RBAfter.UseVisualStyleBackColor = True
        '
        'RBBefore
        '
        Me.RBBefore.AutoSize = True
        Me.RBBefore.Checked = True
        Me.RBBefore.Location = New System.Drawing.Point(10, 19)
        Me.RBBefore.Name = "RBBefore"
        Me.RBBefore.Size = New System.Drawing.Size(57, 17)
        Me.RBBefore.TabIndex = 0
        Me.RBBefore.TabStop = True
        Me.RBBefore.Text = "Before"
        Me.RBBefore.UseVisualStyleBackColor = True
        '
        'DialogSelectLag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(387, 163)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBoxOptions)
        Me.Controls.Add(Me.NUDIndex)
        Me.Controls.Add(Me.LabelPeriods)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "DialogSelectLag"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Lag"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Black
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUDIndex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxOptions.ResumeLayout(False)
        Me.GroupBoxOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
