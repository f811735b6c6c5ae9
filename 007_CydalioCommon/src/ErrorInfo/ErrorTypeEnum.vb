' Classifies errors and messages; as an Integer enum, its members number from zero in declaration
' order, so Information is 1.
Namespace ErrorInfo
    '—————————————————————————————————————————————————————————————————————————————————
    ' ENUM ErrorTypeEnum
    '—————————————————————————————————————————————————————————————————————————————————
    Public Enum ErrorTypeEnum
        ''' <summary>
        ''' None is 0, which is also the value of any unassigned ErrorTypeEnum variable.
        ''' </summary>
        None
        Information
        Warning
        ''' <summary>
        ''' Error is a Visual Basic keyword, hence the brackets.
        ''' </summary>
        [Error]
        Exception
        AnalysisServer
        Application
        ApplicationError
        Connection
        CustomApplicationError
        DBMSError
        Data
        DatabaseError
        Generic
        HighAlert
        IO
        InformationError
        Logicial
        Message
        No_Connection
        OLAP_Error
        OperationError
        OtherExceptions
        RuntimeError
        SQL
        SQLError
        SystemException
        ''' <summary>
        ''' New members go after UI, because inserting one earlier shifts every later value.
        ''' </summary>
        UI
    End Enum
End Namespace
