' Declares the controls, grid column indexes, limits and held state of a ribbon-styled dialog
' form, and releases its component container when the form is disposed. The state fields have no
' initial values, so they stay Nothing, or False for the flag, until other code sets them.
#Region " Imports "
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
#End Region

Namespace Win.OLAP.Source
Partial Public Class DialogParallelPeriod
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Common.IColorSchema

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is Nothing when the designer added no components, and disposing is False
        ' on the finalizer path, where managed objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs in both cases so the form's own resources are still released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents InputGroupHeader1 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents txtMember As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents ButtonChange As C1.Win.C1InputPanel.InputButton
    Friend WithEvents chkUseGenerate As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents InputGroupHeader2 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputSeparator1 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents InputSeparator2 As C1.Win.C1InputPanel.InputSeparator

#Region " Position paramters "
    Private mvarMember As Member
    Private mvarRangeMember As CVRangeMember
    Private mvarLevel As Level
    Private mvarPTDLevel As Level
#End Region

#Region " Constants "
    ''' <summary>
    ''' Fixed indexes 0 to 4, one per grid column, so cell access stays consistent wherever columns
    ''' are addressed.
    ''' </summary>
    Private Const COLUMN_NUMBER As Integer = 0
    Private Const COLUMN_LEVEL As Integer = 1
    Private Const COLUMN_LAG As Integer = 2
    Private Const COLUMN_OPTION As Integer = 3
    Private Const COLUMN_NAME As Integer = 4

    Private Const MAX_FILTER_CONDITIONS As Integer = 10

    Private Const VALUE_UNDEFINED As String = ""
    Private Const VALUE_NOT_APPLICABLE As String = "(not applicable)"
#End Region

#Region " Member Variables "

    Private mvarCPParallelPeriods As CVParallelPeriods
#End Region

#Region " Control Arrays "
#End Region

#Region " Member Properties "
    ''' <summary>
    ''' As a Boolean field it starts as False.
    ''' </summary>
    Private mvarDialogOk As Boolean
#End Region

End Class
End Namespace
