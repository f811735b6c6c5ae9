Imports System.ComponentModel
Imports Cydalio.Common.ErrorInfo

Namespace Connectors.ConnectorBase

    ''' <summary>
    ''' A query that runs on a background worker: its state, its last error and the worker itself.
    ''' </summary>
    Public Interface IDataResult
        ReadOnly Property HasErrors() As Boolean
        ReadOnly Property IsBusy() As Boolean
        ReadOnly Property IsCancelled() As Boolean
        ReadOnly Property LastError() As ApplicationError
        ReadOnly Property BackgroundWorker() As BackgroundWorker
        ReadOnly Property IsDisposed() As Boolean
    End Interface

    ''' <summary>
    ''' What the query returned, Nothing until it has run.
    ''' </summary>
    Public Interface IResult
        ReadOnly Property Result() As Object
    End Interface

End Namespace
