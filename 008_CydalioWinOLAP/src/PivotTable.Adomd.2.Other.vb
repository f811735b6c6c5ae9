' Handles the Collapse Member menu click by passing the clicked item's Tag to
' PerformPivotTableOperation as a CollapseMember operation.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub OnMenuInternalCollapseMember(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim menuItem As ToolStripMenuItem

        ' The type test is exact, so an item of a class derived from ToolStripMenuItem is ignored,
        ' as are Nothing and any other sender.
        If MySender IsNot Nothing AndAlso MySender.GetType Is GetType(ToolStripMenuItem) Then
            menuItem = CType(MySender, ToolStripMenuItem)
        Else
            '
            ' Exit the sub if the variable mySender is not defined as a menu item.
            '
            Exit Sub
        End If

        If menuItem IsNot Nothing Then
            ' An item without a Tag does nothing, as there is no member to hand on.
            If menuItem.Tag IsNot Nothing Then
                With Me
                    .PerformPivotTableOperation(PivotTableOperations.CollapseMember, menuItem.Tag)
                End With
            End If
        End If
    End Sub

End Class
