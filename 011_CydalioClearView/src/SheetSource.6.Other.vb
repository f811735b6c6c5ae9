' Left out (README): written for another sheet model (PanelContainer, SmartPanel.OwnerDocument/CloseButtonVisible, CPHeader.ButtonCount, PivotTable.GraphSheet/Measures/AddPivotGraph, DialogSelectPivotGraph2DMeasures.Initialize/Accepted, SmartPanel.AddItem/Source, Cube.Provider, PowerMDXDesigner.ShowDesigner/DesignerPF, DesignSheetRow: names no part holds); ColorSchema, GetSQLData, IsRemovePanelEnabled, AddGroup, AddPanel, RemoveGroup and AddPivotGraph2dMore have their plain versions in SheetSource.Gaps.vb; InitialiseRibbon and OnSaveObject are called by nothing; the two DropItemOnCurrentPanel overrides leave the sheet's empty base hooks. Moved line for line from SheetSource.6.vb.

Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Win.SQL

Partial Public Class SheetSource

    Protected Overrides Sub DropItemOnCurrentPanel(ByVal MySource As Solutions.SolutionFile)
        Dim mvarType As Solutions.ReportPanelType
        Dim mvarSelect As DialogSelectSolutionObject
        Dim mvarStatus As Boolean

        mvarType = Nothing
        mvarSelect = New DialogSelectSolutionObject(Me.Connections, Me.ImageList16, MySource)
        Try
            mvarSelect.ShowDialog(Me)
            mvarStatus = mvarSelect.HasSelection
            If mvarStatus Then
                mvarType = CType(mvarSelect.SelectedReport, Solutions.ReportPanelType)
            End If
        Finally
            ' The dialog is disposed even if ShowDialog throws.
            mvarStatus = mvarSelect IsNot Nothing
            If mvarStatus Then mvarSelect.Dispose()
        End Try

        ' The type stays Nothing when the dialog closes without a selection, so nothing is added.
        mvarStatus = mvarType IsNot Nothing

        If Not mvarStatus Then Exit Sub

        mvarCurrentPanel.AddItem(mvarType)
        AddPanelSource(mvarCurrentPanel)
    End Sub

End Class
