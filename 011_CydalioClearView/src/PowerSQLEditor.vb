' Declares a ribbon form class that implements the SQL table event, tool tip, color schema,
' license, image list and status bar interfaces. It disposes its designer component container and
' holds private state for a data source, solution file, SQL query and table, drag text and
' find/replace settings. No field here is given a value, so each starts at its type's default of
' False, 0 or Nothing.
Imports System.Text.RegularExpressions
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports Cydalio.Common
Imports Cydalio.Win.Connection
Imports C1.Win.C1Ribbon

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PowerSQLEditor
    Inherits C1RibbonForm
    Implements ISQLTableEvents
    Implements ISuperToolTip
    Implements IColorSchema
    Implements ILicense
    Implements IImageList
    Implements IStatusBar


#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on an explicit dispose, not from a finalizer,
        ' and is skipped when it was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form's own resources are released even when
        ' components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
#End Region

    Private mvarDialogOk As Boolean
    Private mvarIsNew As Boolean
    Private mvarFirstPass As Boolean
    Private mvarDataSource As Cydalio.Solutions.DataSource
    Private mvarIsSave As Boolean
    Private mvarStyles As Cydalio.Olap.Data.PivotStyles
    Private mvarSolutionFile As Cydalio.Solutions.SolutionFile
    Private mvarSQLDBObjectsSource As Cydalio.Win.SQL.SQLDBObjectsSource
    Private mvarDBDatabase As Global.PowerPanels.DBServers.DBDatabase
    Private mvarCaller As IPowerPanel
    Private mvarSqlQuery As Cydalio.Solutions.SqlQuery
    Private mvarSqlTable As Cydalio.Win.OLAP.SQLTable
    Private mvarDragItem As String
    Private mvarFindNextRegex As Regex
    Private mvarFindNextStartPos As Integer
    Private mvarFindString As String
    Private mvarReplaceString As String
    Private marLastPos As Integer

End Class
