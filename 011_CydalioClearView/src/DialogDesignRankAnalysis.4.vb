' Left out (README): written for another rank analysis designer (GridInstances/Definitions/Scores/Weights/Filters that no designer of this dialog creates); the dialog's own UpdateData is in DialogDesignRankAnalysis.Gaps.vb.
Imports Cydalio.Common.Constants

Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Commaand
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.BIAnalysis.Commaand.CommandSchema

Imports Cydalio.Common
Imports Cydalio.DBServer

Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls.Editors

Imports Cydalio.Win.SQL

Imports Cydalio.Win.SQL.DataOperations

Imports Cydalio.Win.SQL.MetaOperations

Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP

Imports Cydalio.Win.SQL.DefinitionsSQL

Partial Public Class DialogDesignRankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IDesignOlapReport
    Implements Common.ISuperToolTip
    Implements Common.IColorSchema
    Implements Common.ILicense
    Implements Common.ILocalization

#Region " Variables "

#End Region


    ''' <summary>
    ''' Clears mvarParserBuilder, refreshes the five grids, and then sets ButtonOK from how many
    ''' items the grids hold.
    ''' </summary>
    Public Sub UpdateData(Optional ByVal MyRecord As Boolean = False) Implements IDesignOlapReport.UpdateData

        '* Create Header
        mvarParserBuilder.Clear()

        ' All refreshes run before any ListOfItems count below is read.
        GridInstances.Refresh()
        GridDefinitions.Refresh()
        GridScores.Refresh()
        GridWeights.Refresh()
        GridFilters.Refresh()

        Dim FlagEnabled As Boolean = False

        ' OK is enabled only when instances, definitions, scores and weights each hold at least
        ' one item. For example, three instances with no weights leaves it disabled. GridFilters
        ' is never counted, so an empty filter list does not block OK.
        FlagEnabled = (GridInstances.ListOfItems.Count > 0)
        FlagEnabled = FlagEnabled AndAlso (GridDefinitions.ListOfItems.Count > 0)
        FlagEnabled = FlagEnabled AndAlso (GridScores.ListOfItems.Count > 0)
        FlagEnabled = FlagEnabled AndAlso (GridWeights.ListOfItems.Count > 0)

        ButtonOK.Enabled = FlagEnabled

    End Sub

End Class
