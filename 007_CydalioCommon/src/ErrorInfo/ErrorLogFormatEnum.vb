' Four formats numbered Text 0, XML 1, Html 2 and RawXML 3; an unassigned value means Text.
Namespace ErrorInfo
    '———————————————————————————————————————————————————————————————————————————————————
    ' ENUM  ErrorLogFormatEnum
    '———————————————————————————————————————————————————————————————————————————————————
    Public Enum ErrorLogFormatEnum
        Text
        XML
        Html
        RawXML
    End Enum
End Namespace
