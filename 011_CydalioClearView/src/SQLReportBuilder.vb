' Left out (README): an older SQL editor (PowerSQLEditor is the built one): nothing that builds creates it.
Imports System.ComponentModel
Imports C1.C1Report
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.Win.Forms.SystemMenu
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports oui = Cydalio.Common.Win.OleUserInterface
Imports Cydalio.DBServer
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls.CSharp

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SQLReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISuperToolTip, IColorSchema, ISQLTableEvents, IImageList, IStatusBar

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed members are released only when disposing is True, meaning the call came from
        ' Dispose rather than the finalizer; components stays Nothing when the designer added no
        ' components, hence the check.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed in every case, so its window handle and resources are released
        ' even when there are no components.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region

#Region "IParsist"

    ''' <summary>
    ''' Like every Boolean field here, this starts as False until code sets it.
    ''' </summary>
    Private mvarDialogOk As Boolean
    Private mvarIsNew As Boolean
    Private mvarFirstPass As Boolean
    Private mvarDataSource As DataSource

    Private mvarIsSave As Boolean
    Private mvarStyles As PivotStyles
#End Region

#Region "IHosting"
#End Region

#Region " Variables & Interface "

    Private mvarSolutionFile As SolutionFile
    Private mvarSQLDBObjectsSource As SQLDBObjectsSource
    ''' <summary>
    ''' The Global qualifier resolves PowerPanels from the root namespace, so a PowerPanels member
    ''' inside an imported namespace cannot shadow it.
    ''' </summary>
    Private mvarDBDatabase As Global.PowerPanels.DBServers.DBDatabase

    Private mvarCaller As IPowerPanel

#End Region

    Private mvarSqlTable As SQLTable
    ''' <summary>
    ''' This starts as Nothing until code assigns it.
    ''' </summary>
    Private mvarDragItem As String
End Class
