Partial Public Class SplashScreen

    Partial Private Class FormSplashScreen
        Inherits System.Windows.Forms.Form

        'Form overrides dispose to clean up the component list.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub
        Friend WithEvents m_SplashPictureBox As System.Windows.Forms.PictureBox

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.Container

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Me.m_SplashPictureBox = New System.Windows.Forms.PictureBox()
            Me.m_Timer = New System.Windows.Forms.Timer(Me.components)
            Me.SuspendLayout()
            '
            'm_SplashPictureBox
            '
            Me.m_SplashPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
            Me.m_SplashPictureBox.Location = New System.Drawing.Point(0, 0)
            Me.m_SplashPictureBox.Name = "m_SplashPictureBox"
            Me.m_SplashPictureBox.Size = New System.Drawing.Size(531, 250)
            Me.m_SplashPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
            Me.m_SplashPictureBox.TabIndex = 0
            Me.m_SplashPictureBox.TabStop = False
            '
            'm_Timer
            '
            Me.m_Timer.Enabled = True
            Me.m_Timer.Interval = 500
            '
            'FormSplashScreen
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.ClientSize = New System.Drawing.Size(531, 250)
            Me.ControlBox = False
            Me.Controls.Add(Me.m_SplashPictureBox)
            Me.AllowTransparency = True
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            Me.Name = "frmSplashScreen"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "PowerPanels"
            Me.TopMost = True
            Me.ResumeLayout(False)

        End Sub

        Friend WithEvents m_Timer As System.Windows.Forms.Timer

    End Class

End Class
