''' <summary>
''' Source of a parameter's default value: none, a list or a query.
''' </summary>
Public Enum PivotParameterDefaultEnum
    ParamDefaultNone
    ParamDefaultList
    ParamDefaultQuery
End Enum
