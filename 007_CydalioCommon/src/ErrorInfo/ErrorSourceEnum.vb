Namespace ErrorInfo
    '———————————————————————————————————————————————————————————————————————————————————
    ' ENUM  ErrorSourceEnum
    '———————————————————————————————————————————————————————————————————————————————————
    Public Enum ErrorSourceEnum
        ''' <summary>
        ''' External is 0, the value of an unassigned variable.
        ''' </summary>
        External
        Internal
    End Enum
End Namespace
