' Left out (README): written for another SQL editor design (MB*/ME_* buttons and PowerSQLEditorRes captions, RBSelectAll/RBClear/RBExecute*/RBParse/RBCombo* ribbon items, the PM editor) that no designer of this editor creates; plain versions of InitialiseControls/InitialiseRibbon are in PowerSQLEditor.Gaps.vb; moved line for line from PowerSQLEditor.8.vb.

Imports Cydalio.Win.OLAP
Imports PowerPanels.Repositories
Imports Cydalio.Common.ToolTips
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Common.ImageGetter
Imports C1.Win.C1Command
Imports Cydalio.Common390.WinControls

Partial Public Class PowerSQLEditor

    Private Sub RNMGoto_ValueChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        If mvarFirstPass = True Then Exit Sub
        Dim j As Integer = 0
        Try
            ' The spin value is a 1-based line number, so PM.Lines is indexed with j3 - 1.
            Dim j3 As Integer = CInt(Me.RNMGoto.Value)
            If j3 >= 0 AndAlso j3 <= Me.PM.Lines.Count Then
                Dim lineStart As Integer = Me.PM.Lines(j3 - 1).StartPosition
                Dim lineLength As Integer = Me.PM.Lines(j3 - 1).Length
                ' The line is made visible before it is selected. It is then scrolled to after the
                ' selection.
                Me.PM.Display.Lines.EnsureVisible(j3 - 1)
                ' An empty line is widened to one character so the jump still shows a selection.
                ' An empty line starting at 120 selects (120, 1).
                If lineLength = 0 Then
                    lineLength = lineLength + 1
                End If
                Me.PM.Select(lineStart, lineLength)
                Me.PM.ScrollToLine(j3 - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
