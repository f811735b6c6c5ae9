Namespace Constants
    '—————————————————————————————————————————————————————————————————————————————————
    ' ENUM LicenseEnum
    '—————————————————————————————————————————————————————————————————————————————————

    Public Enum LicenseEnum
        ''' <summary>
        ''' Values start at 1, so 0, the default of an unassigned variable, matches no edition.
        ''' </summary>
        Standard = 1
        Business = 2
        Professional = 3
        Enterprise = 4
        Trial = 5
        ClearView_Professional = 6
        ClearView_Professional_Trial = 7
        ClearView_Premium = 8
        ClearView_Premium_Trial = 9
        ClearView_Starter = 10
        License = 11
        None = 0
        Free_Edition = None
        Evaluation = Trial
        ''' <summary>What 011 DataRankAnalysis reports on no form that supplies a licence: no licence (None), so no check for an edition passes.</summary>
        Academic = None
        ''' <summary>What 006 DAXFunctionSource reports on no form that supplies a licence: no licence (None), as its sibling PivotFunctionSource reports.</summary>
        LicensedLive = None
    End Enum

End Namespace
