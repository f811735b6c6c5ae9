' Holds the designer-generated half of a ribbon-style dialog that collects a database name and a
' cube name. It disposes the form's component container, declares the input controls with events,
' and keeps private fields for server, domain, database and cube names, a data source client, the
' cube and data source, and flags for first pass, dialog result and edit mode.
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports C1.Win.C1InputPanel
Imports Cydalio.Common

Imports Cydalio.Win.Common

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DialogCubeConnection
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component container is disposed only on an explicit Dispose call, never from
        ' finalization.
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' The base form's resources are released whether or not disposing is true.
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents ButtonConnect As C1.Win.C1InputPanel.InputButton
    Friend WithEvents txtDatabaseName As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents txtCubeName As C1.Win.C1InputPanel.InputTextBox

    Private mvarFirstPass As Boolean

    Private mvarServerFullName As String

    Private mvarDomainName As String
    Private mvarServerName As String
    Private mvarDatabaseName As String
    Private mvarCubeName As String
    Private mvarDSName As String
    Private mvarDialogOk As Boolean
    Private mvarDataSourceClient As DataSourceClient

    Private mvarCube As Cube
    Private mvarDataSource As DataSource
    Private mvarIsEdit As Boolean

    ' The designer has no online check box: it stays unchecked, so UpdateButtonStatus applies the
    ' offline rule.
    Private checkOnline As New C1.Win.C1InputPanel.InputCheckBox
    ''' <summary>
    ''' ReadOnly keeps this button caption fixed once the form is constructed.
    ''' </summary>
    Private ReadOnly ConnectButtonText As String = "Connect"
    Friend C1SuperTooltip1 As New C1.Win.C1SuperTooltip.C1SuperTooltip
End Class
