''' <summary>
''' Substitution scope of a parameter: single or all.
''' </summary>
Public Enum PivotParameterSubstituteEnum
    ParamSubstituteSingle
    ParamSubstituteAll
End Enum
