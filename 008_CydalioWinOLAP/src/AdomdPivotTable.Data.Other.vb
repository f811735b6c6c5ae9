' Redraws icon sets only when the definition has dimensions and measures and ShowIconSets is on.
' It raises RemovePivotIconSets, draws the icon set of each measure whose ShowIconSet is set, then
' raises PivotIconSetsAdded; otherwise nothing happens.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

    Private Sub DisplayIconSets()

        If Me.PivotDefinition IsNot Nothing AndAlso Me.PivotDefinition.PivotDimensions IsNot Nothing AndAlso Me.PivotDefinition.PivotDimensions.Count > 0 AndAlso Me.PivotDefinition.PivotMeasures.Count > 0 Then
            If Me.ShowIconSets Then
                Me.OnPropertyChanged(Me, PivotTableEvents.RemovePivotIconSets, Nothing)

                For Each PivotMes As PivotMeasure In Me.PivotDefinition.PivotMeasures
                    If PivotMes.ShowIconSet Then
                        DisplayIconSet(PivotMes)
                    End If
                Next

                Me.OnPropertyChanged(Me, PivotTableEvents.PivotIconSetsAdded, Nothing)
            End If
        Else
            Exit Sub
        End If
    End Sub

End Class
