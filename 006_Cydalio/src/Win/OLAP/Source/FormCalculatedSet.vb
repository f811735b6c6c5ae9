' Partial form class, built on a ribbon form, that carries the color-schema and super-tooltip
' interfaces. This part supplies disposal of the designer component container and declares the
' form's menu, input-panel and tab-page controls, plus private state fields.
Imports System.ComponentModel
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap


Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormCalculatedSet
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema
    Implements ISuperToolTip

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call, not when the finalizer
        ' calls with disposing False.
        If disposing Then
            ' The container stays Nothing when the designer added no components needing disposal,
            ' so this check avoids a null reference.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs in both cases so the form still frees its own window handle and
        ' resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MenuFileSaveLocalRepository As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuFileSaveServer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InputLabel2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TextBoxHierarchy As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputSeparator1 As C1.Win.C1InputPanel.InputSeparator
    ''' <summary>
    ''' Tab control holding the four tab pages declared below.
    ''' </summary>
    Friend WithEvents TabCubeObjects As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents PageDimensions As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageMeasures As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageSets As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageFunctions As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents chkVisible As C1.Win.C1InputPanel.InputCheckBox


    ''' <summary>
    ''' Unlike the WithEvents fields above, these plain private fields cannot be targeted by Handles
    ''' clauses.
    ''' </summary>
    Private ImageList16 As System.Windows.Forms.ImageList
    Private mvarHierarchy As Hierarchy
    Private mvarDialogOk As Boolean
    Private mvarCalculatedSet As CalculatedSet
    Private mvarFirstPass As Boolean
    Private mvarPivotTable As PivotTable
    Private mvarCaller As Object 'Reference to the caller object ie Property Page, Smart or Standard Tag
    Private mvarPivotFunctionSource As PivotFunctionSource
    Private mvarISuperToolTip As ISuperToolTip
    Private mvarDragItem As String

End Class

End Namespace
