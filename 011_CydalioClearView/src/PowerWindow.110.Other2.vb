' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.110.vb.

Imports System.Data.SqlClient
Imports System.IO.IsolatedStorage
Imports System.ComponentModel
Imports C1.Common
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Report
Imports C1.C1Report
Imports C1.C1Excel
Imports Cydalio.Common
Imports Cydalio.Common.Chart
Imports Cydalio.Common.Constants
Imports Cydalio.Common.GUI
Imports Cydalio.Common.Diagnostics
Imports Cydalio.Common.Configuration
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports Cydalio.Shapefile
Imports Cydalio.ReportingServices
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.Utils
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL

Partial Public Class PowerWindow

    Private Sub OnMeClosing(ByVal MySender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            Dim blnIsMinimized As Boolean
            blnIsMinimized = (Me.WindowState = FormWindowState.Minimized)
            If blnIsMinimized Then
                Me.WindowState = FormWindowState.Normal
            End If
            ' Restoring first forces a real state change, because setting Minimized on a
            ' window that is already minimised does nothing. Either way the window ends up
            ' minimised.
            Me.WindowState = FormWindowState.Minimized
            If Me.TaskBarWindow IsNot Nothing Then
                Me.TaskBarWindow.ShowForm()
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
