' Declares part of a user control: designer-style disposal of its component container, input-panel
' controls (numeric boxes paired with labels, a separator, a text box, a group header and a
' button), and private fields for a segmentation, a simulation object, a last simulation value and
' a first-pass flag.
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Analysis

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SegSimulationSource
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally guarantees the base disposal runs even if disposing the container throws.
        Try
            ' Components are released only on an explicit Dispose, not from the finalizer; the
            ' container may be Nothing.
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
    ''' WithEvents lets Handles clauses bind to these controls' events.
    ''' </summary>
    Friend WithEvents NUDMembersG As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblMembersH As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDMembersH As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblMembersI As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDMembersI As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblMembersJ As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDMembersJ As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputSeparator1 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents LabelSum As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtTotalMembers As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents GHSettings As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents ButtonApply As C1.Win.C1InputPanel.InputButton

#Region " Members "
    Private mvarSegmentation As Segmentation
    Private mvarSegementationSimulation As Cydalio.Common.Analysis.SegementationSimulation
    Private mvarLastSimulation As SimulationeEnum
    ''' <summary>
    ''' A Boolean field starts as False until code sets it.
    ''' </summary>
    Private mvarFirstPass As Boolean
#End Region
End Class
