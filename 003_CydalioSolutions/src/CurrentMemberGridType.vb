''' <summary>
''' DataExtractionForm Types
''' </summary>
''' <remarks></remarks>
Public Enum CurrentMemberGridType

    ''' <summary>
    ''' RankTrendData is 0, so it is the default for an unset variable.
    ''' </summary>
    RankTrendData
    RankDistribution

End Enum
