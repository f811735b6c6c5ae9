Namespace ErrorInfo
    '—————————————————————————————————————————————————————————————————————————————————
    ' ENUM ErrorTypeEnum
    '—————————————————————————————————————————————————————————————————————————————————
    Public Enum ErrorTypeEnum
        None
        Information
        Warning
        ''' <summary>
        ''' Error is a Visual Basic keyword, hence the brackets.
        ''' </summary>
        [Error]
        Exception
    End Enum
End Namespace
