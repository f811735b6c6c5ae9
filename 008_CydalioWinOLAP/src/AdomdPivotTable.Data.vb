' Rebuilds the data bars for the pivot table's measures. It first checks that the definition has
' dimensions and measures and that at least one measure uses data bars. It then raises a removal
' event, prepares each such measure between BeginUpdate and EndUpdate, and raises an added event.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

#Region "New *Generation* Data Bar Method"
    Private Sub DisplayDataBars()
        Dim MeasurePresent As Boolean

        ' Without a definition, dimensions or measures, the method returns before raising any
        ' event.
        If Me.PivotDefinition IsNot Nothing AndAlso Me.PivotDefinition.PivotDimensions IsNot Nothing AndAlso Me.PivotDefinition.PivotDimensions.Count > 0 AndAlso Me.PivotDefinition.PivotMeasures.Count > 0 Then
            MeasurePresent = False
            For Each PivotMes As PivotMeasure In Me.PivotDefinition.PivotMeasures
                ' This first pass only decides whether any work is needed, stopping at the first
                ' measure whose IconSetApplies is not None.
                If PivotMes.PivotDataBar.IconSetApplies <> IconSetAppliesEnum.None Then
                    'at least one measure is displayed with data bars
                    MeasurePresent = True
                    Exit For
                End If
            Next
        Else
            Exit Sub
        End If

        If MeasurePresent Then
            Me.OnPropertyChanged(Me, PivotTableEvents.RemovePivotDataBars, Nothing)
            Me.BeginUpdate()

            For Each PivotMes As PivotMeasure In Me.PivotDefinition.PivotMeasures
                If PivotMes.PivotDataBar.IconSetApplies <> IconSetAppliesEnum.None Then
                    ' Only DataBar and Both lead to preparation; any other non-None value is
                    ' passed over.
                    Select Case PivotMes.PivotDataBar.IconSetApplies
                        Case IconSetAppliesEnum.DataBar
                            'measures displayed as data bar series
                            PrepareDatabarsSeries(PivotMes)
                        Case IconSetAppliesEnum.Both
                            PrepareDatabarsSet(PivotMes)
                    End Select
                End If
            Next

            Me.EndUpdate()
            ' Raised after EndUpdate, so listeners are notified once the batched changes have
            ' ended.
            Me.OnPropertyChanged(Me, PivotTableEvents.PivotDataBarsAdded, Nothing)
        End If

    End Sub

#End Region

#Region "New *Correct* Data Bars"
#End Region

End Class
