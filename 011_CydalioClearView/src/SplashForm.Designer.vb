<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplashForm
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents m_Timer As System.Windows.Forms.Timer
    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents lblMessage As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonProgressBar1 As C1.Win.C1Ribbon.RibbonProgressBar
    Friend WithEvents m_SplashPictureBox As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.m_Timer = New System.Windows.Forms.Timer(Me.components)
        Me.StatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.lblMessage = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonProgressBar1 = New C1.Win.C1Ribbon.RibbonProgressBar()
        Me.m_SplashPictureBox = New System.Windows.Forms.PictureBox()
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.m_SplashPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'm_Timer
        '
        Me.m_Timer.Interval = 500
        '
        'StatusBar
        '
        Me.StatusBar.LeftPaneItems.Add(Me.lblMessage)
        Me.StatusBar.Location = New System.Drawing.Point(0, 277)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RightPaneItems.Add(Me.RibbonProgressBar1)
        Me.StatusBar.Size = New System.Drawing.Size(490, 23)
        Me.StatusBar.Text = "StatusStrip1"
        '
        'lblMessage
        '
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Text = "Initialising PowerPanels..."
        '
        'RibbonProgressBar1
        '
        Me.RibbonProgressBar1.Name = "RibbonProgressBar1"
        Me.RibbonProgressBar1.Value = 50
        '
        'm_SplashPictureBox
        '
        Me.m_SplashPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.m_SplashPictureBox.Location = New System.Drawing.Point(0, 0)
        Me.m_SplashPictureBox.Name = "m_SplashPictureBox"
        Me.m_SplashPictureBox.Size = New System.Drawing.Size(490, 277)
        Me.m_SplashPictureBox.TabIndex = 2
        Me.m_SplashPictureBox.TabStop = False
        '
        'SplashForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(490, 300)
        Me.ControlBox = False
        Me.Controls.Add(Me.m_SplashPictureBox)
        Me.Controls.Add(Me.StatusBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SplashForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PowerPanels"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.m_SplashPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
