' Left out: the font and colour pickers and change tracking of another dialog model (SelectColorHeader, SelectFont*, SetChanged); nothing wires them.
Imports Cydalio.Common

Namespace Win.OLAP.Source
Partial Public Class DialogExceptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Private Sub OnRBCheckedChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        If mvarFirstPass Then
            Exit Sub
        End If

        SetChanged()
    End Sub
    Private Sub OnC1ValueTextChanged(ByVal MySender As Object, ByVal e As EventArgs)
        If mvarFirstPass Then
            Exit Sub
        End If

        SetChanged()
    End Sub

End Class
End Namespace
