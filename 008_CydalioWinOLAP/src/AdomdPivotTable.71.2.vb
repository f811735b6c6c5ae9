Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable


#Region "Extensions For MDX-Query Converting"

#Region "Converting pivot table to filter"

    ''' <summary>
    ''' Picks hierarchy members in a dialog and applies them to the grid; a null hierarchy does
    ''' nothing.
    ''' </summary>
    Public Overrides Sub ShowFindDialog(MyHierarchy As Hierarchy)
        If MyHierarchy Is Nothing Then Exit Sub

        Dim myMembers As Members = Nothing
        ' Members are read only on OK, and the dialog is disposed before they are applied.
        Using myDialog As New Source.DialogSearchMembersComplex(MyHierarchy, Connector, True)
            myDialog.LK = Me
            If myDialog.ShowDialog() = DialogResult.OK Then
                myMembers = myDialog.SelectedMembers
            End If
        End Using

        ' Cancel or an empty selection leaves the grid unchanged.
        If myMembers Is Nothing Then Exit Sub
        If myMembers.Count <= 0 Then Exit Sub

        Me.ApplySearchMembers(myMembers)

    End Sub


#End Region

#End Region

    Public Property RSData As Cydalio.BIAnalysis.RankStability.RSData
        Get
            Return mvarRSData
        End Get
        Set(value As Cydalio.BIAnalysis.RankStability.RSData)
            mvarRSData = value
        End Set
    End Property
End Class
