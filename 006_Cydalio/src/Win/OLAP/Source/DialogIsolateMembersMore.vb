' Partial ribbon form that declares its controls: a status bar with Help, OK and Cancel ribbon
' buttons and a separator, and a panel grouper with three panel viewers for rows, columns and
' filters, plus private state fields.
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.Common

Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DialogIsolateMembersMore
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit dispose, and only if the container was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is disposed even if disposing the container throws.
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
    ''' <summary>
    ''' WithEvents lets Handles clauses bind event handlers to these fields.
    ''' </summary>
    Friend WithEvents MainPanel As Cydalio.Win.Controls.SmartPanelGrouper
    Friend WithEvents SPVRows As Cydalio.Win.Controls.SmartPanelViewer
    Friend WithEvents SPVColumns As Cydalio.Win.Controls.SmartPanelViewer
    Friend WithEvents SPVFilters As Cydalio.Win.Controls.SmartPanelViewer

    ''' <summary>
    ''' These fields start at type defaults, False for the flags and Nothing for the image list and
    ''' node, until assigned.
    ''' </summary>
    Private mvarFirstPass As Boolean
    Private mvarDialogOk As Boolean
    Private ImageList16 As System.Windows.Forms.ImageList
    Private mvarIsNodeChecked As Boolean
    Private mvarSelectedNode As TreeNode

End Class
End Namespace
