' Designer-declared part of a C1 ribbon form: an input-panel label and button, private fields for
' a solution, two data sources, a caller panel and three flags, and a Dispose override that frees
' the component container.
Imports System.ComponentModel

Imports C1.Win.C1InputPanel
Imports C1.Win.C1Ribbon

Imports Cydalio.Connection
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Olap
Imports Cydalio.Win.Olap
Imports Cydalio.Win.Connection

Imports PowerPanels.Modules.MainModule
Imports PowerPanels.Components.Language
Imports PowerPanels.Components.Commands

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormChangeDataSource
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISuperToolTip, ILicense

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblReplaceCube As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents ButtonReplaceConnection As C1.Win.C1InputPanel.InputButton

    Private mvarFirstPass As Boolean
    Private mvarDialogOk As Boolean
    Private mvarSolution As Solution
    Private mvarFindDataSource As DataSource
    Private mvarReplaceDataSource As DataSource
    Private mvarNodeSelected As Boolean
    Private mvarCaller As IPowerPanel

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only when Dispose is called explicitly (disposing is True) and
        ' a container was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's Dispose always runs, after the container is freed.
        MyBase.Dispose(disposing)
    End Sub

End Class
