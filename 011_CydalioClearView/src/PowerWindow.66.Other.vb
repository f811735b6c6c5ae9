' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.66.vb.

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

    ''' <summary>
    ''' Runs a Find on the current object for the hierarchy stored in the Tag of the ribbon control
    ''' that raised the event. Two sender types are accepted, a CVRibbonButton or a
    ''' RibbonSplitButton, and both branches apply the same checks: the Tag must be set and be
    ''' exactly a Hierarchy, and CurrentObject must exist. Any other sender, or any failed check,
    ''' ends the handler without doing anything.
    ''' </summary>
    Private Sub OnFind(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim objFind As CVRibbonButton
        Dim objRibbonButton As RibbonSplitButton

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' Select Case True runs the first Case whose expression is True; GetType() Is compares
        ' exact runtime types, so a subclass of either button type matches neither branch and
        ' nothing happens.
        Select Case True
            Case MySender.GetType() Is GetType(CVRibbonButton)
                objFind = CType(MySender, CVRibbonButton)

                If objFind.Tag Is Nothing Then
                    Exit Sub
                End If

                ' The Tag test is exact as well, so an object whose type derives from Hierarchy is
                ' ignored rather than passed to Find.
                If Not objFind.Tag.GetType() Is GetType(Hierarchy) Then
                    Exit Sub
                End If

                If CurrentObject Is Nothing Then
                    Exit Sub
                End If

                CurrentObject.Find(CType(objFind.Tag, Hierarchy))

            ' This branch repeats the checks above step for step, so both kinds of button reach
            ' Find only under the same conditions and with the same kind of Tag.
            Case MySender.GetType() Is GetType(RibbonSplitButton)
                objRibbonButton = CType(MySender, RibbonSplitButton)

                If objRibbonButton.Tag Is Nothing Then
                    Exit Sub
                End If

                If Not objRibbonButton.Tag.GetType() Is GetType(Hierarchy) Then
                    Exit Sub
                End If

                If CurrentObject Is Nothing Then
                    Exit Sub
                End If

                CurrentObject.Find(CType(objRibbonButton.Tag, Hierarchy))
        End Select
    End Sub

End Class
