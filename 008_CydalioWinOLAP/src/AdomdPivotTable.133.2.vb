#Region "Cydalio Libraries"
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
#End Region

Partial Public Class AdomdPivotTable

    Inherits PivotTable

#Region "Private Methods"



    Private Sub OnEditCalculatedMember(ByVal MySender As Object, ByVal e As System.EventArgs)

        ' CType of Nothing gives Nothing. A sender of any other type throws
        ' InvalidCastException before the Nothing check.
        Dim iMenuItem As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)

        If iMenuItem Is Nothing Then
            Exit Sub
        End If

        With iMenuItem
            If .Tag Is Nothing Then
                Exit Sub

            Else
                ' Only a Tag of exactly type CalculatedMember opens the editor. Any other Tag
                ' is ignored.
                If .Tag.GetType Is GetType(CalculatedMember) Then
                    Me.DoCalculatedMemberOperation(PivotTableOperations.CalculatedMember_Edit, .Tag)

                Else
                    Exit Sub
                End If

            End If

        End With

    End Sub
#End Region
End Class
