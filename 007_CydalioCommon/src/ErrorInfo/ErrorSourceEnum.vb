' Seven sources numbered from External at 0 to Server at 6; IErrorInfoBase exposes Source as a
' String, not as this enum.
Namespace ErrorInfo
    '———————————————————————————————————————————————————————————————————————————————————
    ' ENUM  ErrorSourceEnum
    '———————————————————————————————————————————————————————————————————————————————————
    Public Enum ErrorSourceEnum
        External
        Internal
        Application
        Core
        GENERATE_SCORECARD
        PIVOTDATA_CELLQUERY
        Server
    End Enum
End Namespace
