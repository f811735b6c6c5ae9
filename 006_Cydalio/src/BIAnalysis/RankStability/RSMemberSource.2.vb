' Resets a C1FlexGrid to empty by setting its column, row and fixed counts to zero, then ending an
' update batch.
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Win
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Analysis.Charting

Namespace BIAnalysis.RankStability
    Partial Public Class RSMemberSource
        Inherits UserControl
        Implements IColorSchema

        Private Sub ClearGrid(ByVal GridControl As C1FlexGrid)
            ' Exceptions from any step are caught and discarded, so callers get no error signal.
            Try
                GridControl.Cols.Count = 0
                GridControl.Cols.Fixed = 0
                GridControl.Rows.Count = 0
                GridControl.Rows.Fixed = 0
                GridControl.EndUpdate()
            Catch ex As Exception
            End Try
        End Sub

    End Class

End Namespace
