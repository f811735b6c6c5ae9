' Partial designer half of a ribbon-style dialog form that declares its status bar, Help, OK and
' Cancel ribbon buttons, a separator and a panel, and releases its designer components when the
' form is disposed, alongside private fields for a dialog flag, a reference pivot parameter,
' linked parameters, an IPowerPanel caller and a selected list item and tree node.
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Input
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DialogLinkedParameters
  Inherits C1.Win.C1Ribbon.C1RibbonForm

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' The Finally block makes sure the base form is still disposed even if disposing the
		' components throws.
		Try
			' Components are released only on an explicit Dispose, not when called from a
			' finalizer.
			If disposing Then
				' The container stays Nothing when the designer created no container-owned
				' components.
				If Not (components Is Nothing) Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
	Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
	Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
	Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
	Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
	Friend WithEvents Panel1 As System.Windows.Forms.Panel

	Private mvarDialogOk As Boolean
	Private mvarReferenceParameter As Cydalio.Solutions.PivotParameter
	Private mvarLinkedParameters As Cydalio.Solutions.LinkedParameters
	Private mvarCaller As IPowerPanel
	Private mvarSelectedList As System.Windows.Forms.ListViewItem
	Private mvarSelectedNode As System.Windows.Forms.TreeNode
End Class
