' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXDesigner.9.vb.

Imports Cydalio.ClearView.DataAccess
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Cydalio.Win.Dialogs
Imports CydalioType = Cydalio.Common.Type
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Cydalio.Mdx.Linq
Imports Cydalio.ClearView.OLAP

Partial Public Class PowerMDXDesigner

    Private Sub OnMeClosing(ByVal MySender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        Dim mvarIsMinimized As Boolean

        Try
            ' A minimized window is restored first, so setting Minimized below always changes the
            ' window state.
            mvarIsMinimized = (Me.WindowState = FormWindowState.Minimized)
            If mvarIsMinimized Then
                Me.WindowState = FormWindowState.Normal
            End If
            Me.WindowState = FormWindowState.Minimized
            If Not Me.OlapReportBuilder Is Nothing Then
                Me.OlapReportBuilder.Activate()
            End If
        Catch ex As Exception
        End Try

    End Sub

End Class
