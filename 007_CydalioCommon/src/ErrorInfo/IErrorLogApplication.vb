' Contract for a log writer fed from a queue: AddQueueMembers takes a non-generic
' System.Collections.Queue of Object items and WriteLog writes, both reporting their result as
' Boolean. Two parameterless events can be raised to listeners.
Namespace ErrorInfo
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IErrorLogApplication
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IErrorLogApplication

        Event RequestQueueMembers()
        Event UnregisterListener()

        ReadOnly Property IsOperational() As Boolean
        ReadOnly Property QueueLength() As Integer
        Function AddQueueMembers(ByVal Queue As Collections.Queue) As Boolean
        Function WriteLog() As Boolean

    End Interface
End Namespace
