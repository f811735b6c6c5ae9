Namespace Constants
    '—————————————————————————————————————————————————————————————————————————————————
    ' ENUM PredefinedMdxFunctions
    '—————————————————————————————————————————————————————————————————————————————————
    Public Enum PredefinedMdxFunctions
        ''' <summary>
        ''' Values run from 0 (MDX_FUNCTION_TopCount) to 13 (MDX_FUNCTION_Remove), and an unassigned
        ''' variable equals MDX_FUNCTION_TopCount.
        ''' </summary>
        MDX_FUNCTION_TopCount
        MDX_FUNCTION_TopPercent
        MDX_FUNCTION_TopSum
        MDX_FUNCTION_BottomCount
        MDX_FUNCTION_BottomPercent
        MDX_FUNCTION_BottomSum
        MDX_FUNCTION_Head
        MDX_FUNCTION_Tail
        MDX_FUNCTION_Order
        MDX_FUNCTION_Filter
        MDX_FUNCTION_NonEmpty
        MDX_FUNCTION_Hierarchize
        MDX_FUNCTION_OrderByABC
        MDX_FUNCTION_Remove
    End Enum
End Namespace
