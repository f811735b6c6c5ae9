Imports System.Windows.Forms

Namespace BIAnalysis.RankStability
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RankAnalysisControl
    Inherits RankAnalysisScrollableControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.components = New System.ComponentModel.Container
        Me.ImageList16Olap = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.RankAnalysisContainerControl = New RankAnalysisContainer
        Me.PopupMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SuspendLayout()
        '
        'ImageList16Olap
        '
        Me.ImageList16Olap.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList16Olap.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList16Olap.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageList16
        '
        Me.ImageList16.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList16.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList16.TransparentColor = System.Drawing.Color.Transparent
        '
        'RankAnalysisContainerControl
        '
        Me.RankAnalysisContainerControl.CustomScrollArea = New System.Drawing.Size(0, 0)
        Me.RankAnalysisContainerControl.CustomScrollPosition = New System.Drawing.Point(0, 0)
        Me.RankAnalysisContainerControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RankAnalysisContainerControl.Location = New System.Drawing.Point(0, 0)
        Me.RankAnalysisContainerControl.Name = "RankAnalysisContainerControl"
        Me.RankAnalysisContainerControl.RankAnalysisControl = Nothing
        Me.RankAnalysisContainerControl.Size = New System.Drawing.Size(329, 315)
        Me.RankAnalysisContainerControl.TabIndex = 1
        '
        'PopupMenu
        '
        Me.PopupMenu.Name = "PopupMenu"
        Me.PopupMenu.Size = New System.Drawing.Size(61, 4)
        '
        'RankAnalysisControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.Controls.Add(Me.RankAnalysisContainerControl)
        Me.Name = "RankAnalysisControl"
        Me.Size = New System.Drawing.Size(329, 315)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ImageList16Olap As System.Windows.Forms.ImageList
    Public WithEvents ImageList16 As System.Windows.Forms.ImageList
    Friend WithEvents RankAnalysisContainerControl As RankAnalysisContainer
    Protected Friend WithEvents PopupMenu As System.Windows.Forms.ContextMenuStrip
End Class
End Namespace
