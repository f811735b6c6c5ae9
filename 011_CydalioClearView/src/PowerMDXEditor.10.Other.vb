' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXEditor.10.vb.

Imports System.ComponentModel
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PowerMDXEditor

    Private Sub OnMeClosing(ByVal MySender As Object, ByVal e As CancelEventArgs)
        Dim mvarMinimize As Boolean

        Try
            mvarMinimize = (Me.WindowState = FormWindowState.Minimized)

            If mvarMinimize Then
                Me.WindowState = FormWindowState.Normal
            End If

            Me.WindowState = FormWindowState.Minimized

            ' The variable is reused here to mean "a tree exists"; the tree is disposed only
            ' when one is set.
            mvarMinimize = Not (Me.CurrentMarketingTree Is Nothing)
            If mvarMinimize Then
                Me.CurrentMarketingTree.Dispose()
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
