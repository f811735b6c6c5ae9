Namespace ErrorInfo
    '—————————————————————————————————————————————————————————————————————————————————
    ' ENUM ErrorSeverityEnum
    '—————————————————————————————————————————————————————————————————————————————————
    Public Enum ErrorSeverityEnum
        ''' <summary>
        ''' Values rise in declaration order from None at 0 to Catastrophic at 5.
        ''' </summary>
        None
        Internal
        Low
        Standard
        High
        Catastrophic
    End Enum
End Namespace
