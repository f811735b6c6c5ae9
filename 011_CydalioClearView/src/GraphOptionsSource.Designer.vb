<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphOptionsSource
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.MainInputPanel = New C1.Win.C1InputPanel.C1InputPanel
        Me.GHBar = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel1 = New C1.Win.C1InputPanel.InputLabel
        Me.INBBarOverlap = New C1.Win.C1InputPanel.InputNumericBox
        Me.InputLabel2 = New C1.Win.C1InputPanel.InputLabel
        Me.INBBarWidth = New C1.Win.C1InputPanel.InputNumericBox
        Me.GHBubble = New C1.Win.C1InputPanel.InputGroupHeader
        Me.InputLabel3 = New C1.Win.C1InputPanel.InputLabel
        Me.INBBubbleMax = New C1.Win.C1InputPanel.InputNumericBox
        Me.InputLabel4 = New C1.Win.C1InputPanel.InputLabel
        Me.INBBubbleMin = New C1.Win.C1InputPanel.InputNumericBox
        Me.GHPie = New C1.Win.C1InputPanel.InputGroupHeader
        Me.ICBPieClockwise = New C1.Win.C1InputPanel.InputCheckBox
        Me.InputLabel5 = New C1.Win.C1InputPanel.InputLabel
        Me.INBPieInnerRadius = New C1.Win.C1InputPanel.InputNumericBox
        Me.InputLabel6 = New C1.Win.C1InputPanel.InputLabel
        Me.INBPieStart = New C1.Win.C1InputPanel.InputNumericBox
        Me.InputLabel7 = New C1.Win.C1InputPanel.InputLabel
        Me.INBPieOffset = New C1.Win.C1InputPanel.InputNumericBox
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainInputPanel
        '
        Me.MainInputPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainInputPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MainInputPanel.Items.Add(Me.GHBar)
        Me.MainInputPanel.Items.Add(Me.InputLabel1)
        Me.MainInputPanel.Items.Add(Me.INBBarOverlap)
        Me.MainInputPanel.Items.Add(Me.InputLabel2)
        Me.MainInputPanel.Items.Add(Me.INBBarWidth)
        Me.MainInputPanel.Items.Add(Me.GHBubble)
        Me.MainInputPanel.Items.Add(Me.InputLabel3)
        Me.MainInputPanel.Items.Add(Me.INBBubbleMax)
        Me.MainInputPanel.Items.Add(Me.InputLabel4)
        Me.MainInputPanel.Items.Add(Me.INBBubbleMin)
        Me.MainInputPanel.Items.Add(Me.GHPie)
        Me.MainInputPanel.Items.Add(Me.ICBPieClockwise)
        Me.MainInputPanel.Items.Add(Me.InputLabel5)
        Me.MainInputPanel.Items.Add(Me.INBPieInnerRadius)
        Me.MainInputPanel.Items.Add(Me.InputLabel6)
        Me.MainInputPanel.Items.Add(Me.INBPieStart)
        Me.MainInputPanel.Items.Add(Me.InputLabel7)
        Me.MainInputPanel.Items.Add(Me.INBPieOffset)
        Me.MainInputPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainInputPanel.Name = "MainInputPanel"
        Me.MainInputPanel.Size = New System.Drawing.Size(200, 600)
        Me.MainInputPanel.TabIndex = 2
        Me.MainInputPanel.VisualStyle = CType(6, C1.Win.C1InputPanel.VisualStyle)
        '
        'GHBar
        '
        Me.GHBar.Name = "GHBar"
        Me.GHBar.Text = "Bar Cluster"
        '
        'InputLabel1
        '
        Me.InputLabel1.Name = "InputLabel1"
        Me.InputLabel1.Text = "Overlap"
        Me.InputLabel1.Width = 60
        '
        'INBBarOverlap
        '
        Me.INBBarOverlap.Name = "INBBarOverlap"
        '
        'InputLabel2
        '
        Me.InputLabel2.Name = "InputLabel2"
        Me.InputLabel2.Text = "Width"
        Me.InputLabel2.Width = 60
        '
        'INBBarWidth
        '
        Me.INBBarWidth.Name = "INBBarWidth"
        '
        'GHBubble
        '
        Me.GHBubble.Name = "GHBubble"
        Me.GHBubble.Text = "Bubble Size"
        '
        'InputLabel3
        '
        Me.InputLabel3.Name = "InputLabel3"
        Me.InputLabel3.Text = "Maximum"
        Me.InputLabel3.Width = 60
        '
        'INBBubbleMax
        '
        Me.INBBubbleMax.Name = "INBBubbleMax"
        '
        'InputLabel4
        '
        Me.InputLabel4.Name = "InputLabel4"
        Me.InputLabel4.Text = "Minimum"
        Me.InputLabel4.Width = 60
        '
        'INBBubbleMin
        '
        Me.INBBubbleMin.Name = "INBBubbleMin"
        '
        'GHPie
        '
        Me.GHPie.Name = "GHPie"
        Me.GHPie.Text = "Pie"
        '
        'ICBPieClockwise
        '
        Me.ICBPieClockwise.Name = "ICBPieClockwise"
        Me.ICBPieClockwise.Text = "Clockwise"
        '
        'InputLabel5
        '
        Me.InputLabel5.Name = "InputLabel5"
        Me.InputLabel5.Text = "Inner Radius"
        '
        'INBPieInnerRadius
        '
        Me.INBPieInnerRadius.Name = "INBPieInnerRadius"
        '
        'InputLabel6
        '
        Me.InputLabel6.Name = "InputLabel6"
        Me.InputLabel6.Text = "Start"
        Me.InputLabel6.Width = 60
        '
        'INBPieStart
        '
        Me.INBPieStart.Name = "INBPieStart"
        '
        'InputLabel7
        '
        Me.InputLabel7.Name = "InputLabel7"
        Me.InputLabel7.Text = "Offset"
        Me.InputLabel7.Width = 60
        '
        'INBPieOffset
        '
        Me.INBPieOffset.Name = "INBPieOffset"
        '
        'GraphOptionsSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MainInputPanel)
        Me.Name = "GraphOptionsSource"
        Me.Size = New System.Drawing.Size(200, 600)
        CType(Me.MainInputPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainInputPanel As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents GHBar As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents INBBarOverlap As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputLabel2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents INBBarWidth As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents GHBubble As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents INBBubbleMax As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputLabel4 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents INBBubbleMin As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents GHPie As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents ICBPieClockwise As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents InputLabel5 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents INBPieInnerRadius As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputLabel6 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents INBPieStart As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputLabel7 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents INBPieOffset As C1.Win.C1InputPanel.InputNumericBox

End Class
