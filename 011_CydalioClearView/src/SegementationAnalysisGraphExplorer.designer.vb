<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SegementationAnalysisGraphExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SegementationAnalysisGraphExplorer))
        Me.GraphControl = New C1.Win.C1Chart.C1Chart
        CType(Me.GraphControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GraphControl
        '
        Me.GraphControl.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GraphControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GraphControl.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GraphControl.Location = New System.Drawing.Point(0, 0)
        Me.GraphControl.Name = "GraphControl"
        Me.GraphControl.PropBag = resources.GetString("GraphControl.PropBag")
        Me.GraphControl.Size = New System.Drawing.Size(500, 200)
        Me.GraphControl.TabIndex = 1
        '
        'SegementationAnalysisGraphExplorer
        '
        Me.Controls.Add(Me.GraphControl)
        Me.Name = "SegementationAnalysisGraphSource"
        Me.Size = New System.Drawing.Size(500, 200)
        CType(Me.GraphControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GraphControl As C1.Win.C1Chart.C1Chart

End Class
