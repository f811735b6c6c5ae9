' Three write operations share one signature: a connection string, a user ID, a non-generic Queue
' of Object items and an error record, returning Boolean.
Namespace ErrorInfo
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IErrorLogDataService
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IErrorLogDataService
        ''' <summary>
        ''' ErrorInfo is passed ByRef, so an implementation can place a new IErrorInfoBase in the
        ''' caller's variable as well as returning the Boolean.
        ''' </summary>
        Function WriteErrorMessages(ByVal ConnectString As String, _
                       ByVal UserID As String, _
                       ByVal ErrorQueue As Collections.Queue, _
                       ByRef ErrorInfo As IErrorInfoBase) As Boolean


        Function WriteInformationalMessages(ByVal ConnectString As String, _
                                   ByVal UserID As String, _
                                   ByVal InformationQueue As Collections.Queue, _
                                   ByRef ErrorInfo As IErrorInfoBase) As Boolean

        ''' <summary>
        ''' This method reuses the parameter name InformationQueue from the informational method
        ''' above.
        ''' </summary>
        Function WriteCustomMessages(ByVal ConnectString As String, _
                                   ByVal UserID As String, _
                                   ByVal InformationQueue As Collections.Queue, _
                                   ByRef ErrorInfo As IErrorInfoBase) As Boolean
    End Interface
End Namespace
