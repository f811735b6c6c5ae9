' Adds to the ribbon form a handler that asks the pivot table in the current view to swap its
' axes, and does nothing when that view has no pivot table.
Imports System.Net.Mail
Imports System.Net.Mime
Imports Cydalio.Data
Imports Cydalio.Common
Imports Cydalio.DBServer
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports Cydalio.ReportingServices
Imports Cydalio.Connectors.OLAP
Imports Cydalio.Solutions.Windows
Imports Cydalio.Win.Connection
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls.Analysis.Properties
Imports Cydalio.Win.Controls.Designers
Imports Cydalio.Win.Controls.Dialogs
Imports Registry
Imports System.Data.SqlClient
Imports Cydalio.Connectors.Security
Imports Cydalio.Plugins.Data
Imports System.Web
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.Analysis.Excel
Imports Cydalio.Win.OLAP.Analysis
Imports C1.C1Report
Imports PowerPanels.Repositories
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.BCServices.Data
Imports C1.C1Excel
Imports Cydalio.Win.Controls.Printing
Imports System.Drawing.Printing
Imports System.Printing
Imports C1.Win.C1Report
Imports Cydalio.Common.Script
Imports Cydalio.Win.WebBrowser
Imports C1.Win.C1Input
Imports C1.Win.C1Chart
Imports Cydalio.OlapServer
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.Charting
Imports Cydalio.Data.Compression
Imports Cydalio.Common.Threading
Imports Lormetro.C1.Report
Imports Cydalio.Plugins.Navigation
Imports Cydalio.Win.Controls.HTML
Imports Cydalio.Data.About
Imports Cydalio.BCServices.Business
Imports System.Security.Permissions
Imports Ciloci.Flee
Imports Ciloci.Flee.CalcEngine
Imports PowerPanels.Controls
Imports Cydalio.OlapServer.DB
Imports Cydalio.Connectors
Imports Microsoft.Win32

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Swap Axis "

    ''' <summary>
    ''' Handler for the swap-axis ribbon command, applied to the pivot table in the current view.
    ''' </summary>
    Private Sub OnRBSwapAxis(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The property is read once into a local, so the null check and the call below both act on
        ' the same object even if the property's value changes in between.
        Dim objPivotTable As PivotTable = Me.PivotTable

        ' With no pivot table in the current view the command quietly does nothing instead of
        ' raising an error.
        If objPivotTable Is Nothing Then
            Exit Sub
        End If

        ' The swap goes through the pivot table's general operation entry point with ChangeAxis
        ' and Nothing as the argument, so the pivot table decides how its axes are exchanged.
        objPivotTable.DoThisOperation(PivotTableOperations.ChangeAxis, Nothing)
    End Sub

#End Region


End Class
