Namespace Win.OLAP
''' <summary>
'''   Tracks the objects that have raised the events
''' </summary>
Public Enum PivotMemberPropertySourceEvents
    ''' <summary>
    ''' The only member is 0, so any unset field reads as AddToData.
    ''' </summary>
    AddToData
End Enum
End Namespace
