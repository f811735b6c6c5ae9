' Lists fourteen predefined set operations, numbered from TopCount at 0 to Remove at 13, so an
' unassigned value means TopCount.
Namespace Constants
    '—————————————————————————————————————————————————————————————————————————————————
    ' ENUM PredefinedMdxFunctions
    '—————————————————————————————————————————————————————————————————————————————————
    Public Enum PredefinedMdxFunctions
        TopCount
        TopPercent
        TopSum
        BottomCount
        BottomPercent
        BottomSum
        Head
        Tail
        Order
        Filter
        NonEmpty
        Hierarchize
        OrderByABC
        Remove
    End Enum
End Namespace
