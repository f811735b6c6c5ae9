''' <summary>
''' Value type of a parameter, including a logical-operator kind.
''' </summary>
Public Enum PivotParameterTypeEnum
    ParamString
    ParamLong
    ParamDouble
    ParamDate
    ParamTime
    ParamBoolean
    ParamLogicalOperator
End Enum
