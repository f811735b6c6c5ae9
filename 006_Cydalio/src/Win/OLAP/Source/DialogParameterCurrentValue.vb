' Holds a ribbon form that implements IColorSchema: it releases the form's component container
' when the form is disposed and declares private state fields, which nothing here reads or sets.
Imports C1.Win.C1FlexGrid 
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Common.Dialogs
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon
Imports Cydalio.Solutions
Imports Cydalio.Common

Imports Cydalio.Win.Controls.Windows
Imports Cydalio.Win.Controls.Dialogs
Imports Cydalio.Win.OLAP.Source

Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogParameterCurrentValue
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's disposal run even if disposing the components
        ' throws.
        Try
            ' The components are released only on an explicit dispose; when disposing is False,
            ' the container is skipped and is left at Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These Boolean, String and reference fields start as False or Nothing until assigned.
    ''' </summary>
    Private mvarFirstPass As Boolean
    Private mvarDialogOk As Boolean
    Private mvarCurrentValue As String
    Private mvarPivotParameter As PivotParameter
    Private mvarIsBracketsNeed As Boolean
    Private mvarSelectedNode As System.Windows.Forms.TreeNode
    Private mvarIsNodeChecked As Boolean
    Private mvarSelectedItem As System.Windows.Forms.ListViewItem
End Class
End Namespace
