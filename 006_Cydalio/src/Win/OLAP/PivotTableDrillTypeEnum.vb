Namespace Win.OLAP
''' <summary>
'''     Identifies the drill operaiton on the report
''' </summary>
Public Enum PivotTableDrillTypeEnum
    ''' <summary>
    ''' None is 0, so an unset drill type means no drill.
    ''' </summary>
    None
    DillDown
    DrillUp
End Enum
End Namespace
