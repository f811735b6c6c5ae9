''' <summary>
''' Source of a parameter's available values: none, a list or a query.
''' </summary>
Public Enum PivotParameterAvailableEnum
    ParamAvailableNone
    ParamAvailableList
    ParamAvailableQuery
End Enum
