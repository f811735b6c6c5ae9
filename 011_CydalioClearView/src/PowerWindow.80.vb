' Exposes the query table behind the form's current report sheet through the
' ISQLTableEvents.SQLTable property, so code holding the form only as that interface can reach the
' table. The getter reads CurrentSheet into a local and hands back that sheet's SQLTable, or
' Nothing when either is absent. The result follows whichever sheet is current, so two calls can
' return different tables.
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Chart
Imports C1.Win.C1SuperTooltip
Imports System.Drawing
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.C1Excel.XLTokenConsts
Imports C1.C1Excel.XLCFTokens

Imports System.Data.OleDb

Imports Cydalio.Solutions.SQLEngine

Imports PowerPanels.Repositories

Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Win.Common.Reporting
Imports Cydalio.Win.Core
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Connection.BIAnalysis
Imports Cydalio.Win.Connection.TableUtilities

Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.TableUtilities
Imports Cydalio.ReportingServices

Imports Cydalio.Solutions
Imports Cydalio.Solutions.BIAnalysis
Imports Cydalio.Solutions.BIAnalysis.Segmentation
Imports Cydalio.Solutions.BIAnalysis.RCBAnalysis
Imports Cydalio.Solutions.BIAnalysis.Favorites
Imports Cydalio.Solutions.BIAnalysis.Models
Imports Cydalio.Solutions.BIAnalysis.Clustering
Imports Cydalio.Solutions.DistributionAnalysis
Imports Cydalio.Solutions.AdvancedGraphs
Imports Cydalio.Solutions.DiscoveryAnalysis

Imports Cydalio.Win.Common.ImageLists
Imports Cydalio.Win.Common.Images

Imports Cydalio.Win.OlapServer

Imports Cydalio.BIAnalysis.RankStability

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region " ISQLTableEvents "


#End Region

#Region " SQLForm "

    ''' <summary>
    ''' Returns Nothing when there is no current sheet or the sheet has no query table.
    ''' </summary>
    Public ReadOnly Property SQLTable() As Cydalio.Win.OLAP.SQLTable Implements Cydalio.Win.OLAP.ISQLTableEvents.SQLTable
        Get
            ' Declared as the OLAP source CVReportSheet, so CurrentSheet must yield that type or
            ' one derived from it.
            Dim sheet As Cydalio.Win.OLAP.Source.CVReportSheet

            ' Reads the current sheet once, so the checks and the returned table all come from the
            ' same sheet.
            sheet = CurrentSheet

            ' Testing the sheet first keeps the next branch from reading SQLTable off Nothing,
            ' which would throw a NullReferenceException.
            If sheet Is Nothing Then
                Return Nothing
            ElseIf sheet.SQLTable Is Nothing Then
                ' Both missing cases return the same Nothing, so callers cannot tell a missing
                ' sheet from a sheet without a table.
                Return Nothing
            Else
                Return sheet.SQLTable
            End If
        End Get
    End Property

#End Region

End Class
