' Relays the tab control's selection-changing and selection-changed notifications as document
' events through OnRaiseCurrentEvent, staying silent while mvarFirstPass is True.
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls.EditorModule
Imports C1.Win.C1Input
Imports Cydalio.Win.Controls.CSharp
Imports C1.Win.C1Report
Imports C1.C1Excel

Partial Public Class DockMultiReport
    Inherits CVMultiReport

#Region " ReportServices "
#End Region

#Region " Tab Control "

    Protected Overrides Sub OnSelectedTabChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Sends Nothing as event data, so listeners learn only which tab event occurred.
        If mvarFirstPass = False Then
            Me.OnRaiseCurrentEvent(CVDocumentEvents.SelectedTabChanged, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The incoming arguments are never read, so this override never cancels the change.
    ''' </summary>
    Protected Overrides Sub OnSelectedTabChanging(ByVal sender As Object, ByVal e As C1.Win.C1Command.SelectedIndexChangingEventArgs)
        If mvarFirstPass = False Then
            Me.OnRaiseCurrentEvent(CVDocumentEvents.SelectedTabChanging, Nothing)
        End If
    End Sub

#End Region

End Class
