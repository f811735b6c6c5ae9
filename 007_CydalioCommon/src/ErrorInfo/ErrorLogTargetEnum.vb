' Five targets numbered from File at 0 to XmlFile at 4; IErrorInfoBase.ToText takes one of them as
' its argument.
Namespace ErrorInfo
    '———————————————————————————————————————————————————————————————————————————————————
    ' ENUM  ErrorLogTargetEnum
    '———————————————————————————————————————————————————————————————————————————————————
    Public Enum ErrorLogTargetEnum
        File
        WindowsLog
        Database
        Application
        XmlFile
    End Enum
End Namespace
