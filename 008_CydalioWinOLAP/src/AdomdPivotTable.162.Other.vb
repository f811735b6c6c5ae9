' Left out (README): OnEditCalculatedMember, moved line for line from AdomdPivotTable.162.vb: a second copy of .133.2's,
' over an operation (EditCalculatedMember) and a DoMemberSetOperation of another design; nothing wires it.

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub OnEditCalculatedMember(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mvarMenuItem As ToolStripMenuItem

        ' With implicit conversion, a sender that is not a ToolStripMenuItem throws here. The
        ' Nothing check only catches a null sender.
        mvarMenuItem = MySender
        If mvarMenuItem Is Nothing Then Exit Sub

        If mvarMenuItem.Tag Is Nothing Then
            Exit Sub
        Else
            ' The Tag must be exactly a CalculatedMember. Subtypes and other tags are ignored.
            If Not mvarMenuItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember) Then
                Exit Sub
            Else
                Me.DoMemberSetOperation(PivotTableOperations.EditCalculatedMember, mvarMenuItem.Tag)
            End If
        End If
    End Sub

End Class
