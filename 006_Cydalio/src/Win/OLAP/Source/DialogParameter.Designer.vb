Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogParameter
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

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

    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents TabMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents CDTPGeneral As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents CDTPDefault As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents txtPrompt As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtDefaultValue As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSelectDefaultValue As C1.Win.C1Input.C1Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GBSubstitution As System.Windows.Forms.GroupBox
    Friend WithEvents RBSubstitutionAll As System.Windows.Forms.RadioButton
    Friend WithEvents RBSubstitutionSingle As System.Windows.Forms.RadioButton
    Friend WithEvents cmbItemType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbParameterDatatype As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtStartingPosition As System.Windows.Forms.TextBox
    Friend WithEvents GBDefaultValues As System.Windows.Forms.GroupBox
    Friend WithEvents RBDefaultValuesQuery As System.Windows.Forms.RadioButton
    Friend WithEvents RBDefaultValuesList As System.Windows.Forms.RadioButton
    Friend WithEvents RBDefaultValuesNone As System.Windows.Forms.RadioButton
    Friend WithEvents GBAvailableValues As System.Windows.Forms.GroupBox
    Friend WithEvents RBAvailableValuesQuery As System.Windows.Forms.RadioButton
    Friend WithEvents RBAvailableValuesList As System.Windows.Forms.RadioButton
    Friend WithEvents RBAvailableValuesNone As System.Windows.Forms.RadioButton
    Friend WithEvents CDTPAvailable As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents PVSDefault As ParameterValueSource
    Friend WithEvents PVSAvailable As ParameterValueSource
    Friend WithEvents CTDPLinked As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tvDependents As System.Windows.Forms.TreeView

    Private mvarFirstPass As Boolean
    Private mvarDialogOk As Boolean

    Private mvarQuery As Cydalio.Solutions.IQuery
    Private Const COMBO_DATATYPE_STRING As Integer = 0
    Private Const COMBO_DATATYPE_LONG As Integer = 1
    Private Const COMBO_DATATYPE_DOUBLE As Integer = 2
    Private Const COMBO_DATATYPE_DATE As Integer = 3
    Private Const COMBO_DATATYPE_TIME As Integer = 4
    Private Const COMBO_DATATYPE_BOOLEAN As Integer = 5
    Private Const COMBO_DATATYPE_LOGICAL As Integer = 6
    Private Const COMBO_DATATYPE_GUID As Integer = 7

    Private mvarPivotParameter As Cydalio.Solutions.PivotParameter
    Private mvarParamId As String

    Public Event OnNewDataSource As OnNewDataSourceEventHandler

    Private mvarEdit As Boolean

End Class
End Namespace
