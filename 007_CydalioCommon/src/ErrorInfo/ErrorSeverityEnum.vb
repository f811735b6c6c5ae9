' Fourteen severities numbered by declaration order alone, None 0 to Warning 13. Warning at 13 is
' therefore numerically above Catastrophic at 5 and Critical at 7.
Namespace ErrorInfo
    '—————————————————————————————————————————————————————————————————————————————————
    ' ENUM ErrorSeverityEnum
    '—————————————————————————————————————————————————————————————————————————————————
    Public Enum ErrorSeverityEnum
        None
        Internal
        Low
        Standard
        High
        Catastrophic
        ApplicationCriticalError
        Critical
        [Error]
        Information
        Normal
        Serious
        Severe
        Warning
    End Enum
End Namespace
