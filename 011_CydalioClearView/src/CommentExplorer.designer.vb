<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommentExplorer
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

    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSButtonLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonMiddle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSButtonBold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonItalic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSButtonUnderline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSButtonInserImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuIndentNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuIndent5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuIndent10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuIndent15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuIndent20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuIndent25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BulletsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBulletsAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBulletsRemove As System.Windows.Forms.ToolStripMenuItem
#Region "Variable Declarations"
    Private mvarCommentFile As String
#End Region
#Region "Usercontrol Events"

#End Region
#Region "Property Declarations"

    Private mvarCaller As IPowerPanel
#End Region
End Class
