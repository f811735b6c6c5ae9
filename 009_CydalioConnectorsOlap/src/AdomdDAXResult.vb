Imports System.ComponentModel
Imports Cydalio.Connectors.ConnectorBase
Imports Cydalio.Common.ErrorInfo
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common

''' <summary>
''' Provides a way to execute a MDX query against an OLAP
''' data source (Analysis Services) and communicates a result back
''' to the caller. The result access from this class is based on
''' the Microsoft.AnalysisServices ADOMD component. This utilizes
''' SSAS' XML/A API to execute the query and returns the result back
''' in XML/A format.
''' </summary>
''' <remarks></remarks>
Public Class AdomdDAXResult
    Implements IMDXResult, IDisposable, IDataResult, IResult
#Region " MEMBER VARIABLES "
    Private mvarCube As Cube
    Private mvarParameters As Parameters
    Private WithEvents mvarBackgroundWorker As BackgroundWorker

    Private mvarStartTime As Double '** Start time of the execution
    Private mvarEndTime As Double '** End time of the execution
    Private mvarExecutionTime As Double '** Duration of the execution
    Private mvarMdxCommand As String '** The task being executed
    Private mvarLastError As ApplicationError
    Private mvarExecuteInNewThread As Boolean
    Private mvarIsInternalQuery As Boolean
    Private mvarIsDataSourceChanged As Boolean
    Private mvarIsCancelled As Boolean
    Private mvarConnection As AdomdConnection
    Private mvarCommand As AdomdCommand
    Private mvarAdomdReader As AdomdDataReader
    ''' <summary>
    ''' if this variable is true, the Server will create a server connection
    ''' and rebuild all copies of the Cube object, ignoring any existing
    ''' Server/Database/Cube objects. False (default) will attempt
    ''' to retrieve the cube from current Server object, the current Database
    ''' object and searches for the cube. If the cube does not belong to an
    ''' existing Database/Server object, a new database object and optionally
    ''' a new Server object will be created to house the cube and the connection
    ''' information from the cube's dataset will be used to create a new
    ''' AdomdConnection.
    ''' </summary>
    ''' <remarks></remarks>
    Private mvarRebuild As Boolean
    Private mvarIsDisposed As Boolean

#End Region
#Region " EVENTS "

    Public Event ExecuteCancelled(ByRef sender As IMDXResult) Implements IMDXResult.ExecuteCancelled
    Public Event ExecuteCancelling(ByRef sender As IMDXResult) Implements IMDXResult.ExecuteCancelling
    Public Event ExecuteComplete(ByRef sender As IMDXResult) Implements IMDXResult.ExecuteComplete
    Public Event ExecuteError(ByRef sender As IMDXResult) Implements IMDXResult.ExecuteError
    Public Event ExecuteStart(ByRef sender As IMDXResult) Implements IMDXResult.ExecuteStart

#End Region
#Region " CONSTRUCTOR "

    ''' <summary>
    ''' Cancellation support is switched on here, so the WorkerSupportsCancellation checks pass
    ''' unless a caller changes it through the BackgroundWorker property.
    ''' </summary>
    Public Sub New(ByRef MyCube As Cube)
        mvarIsDisposed = False
        mvarConnection = Nothing
        mvarCommand = Nothing
        mvarAdomdReader = Nothing
        mvarParameters = Nothing
        mvarIsInternalQuery = False
        mvarIsCancelled = False
        mvarCube = MyCube
        mvarStartTime = 0
        mvarEndTime = 0
        mvarExecutionTime = 0
        mvarMdxCommand = ""
        mvarExecuteInNewThread = False
        mvarLastError = Nothing
        mvarCube = MyCube
        mvarBackgroundWorker = New BackgroundWorker
        mvarBackgroundWorker.WorkerSupportsCancellation = True
        mvarBackgroundWorker.WorkerReportsProgress = True
    End Sub

#End Region

#Region " PROPERTIES "

    Public ReadOnly Property Cube() As Cube Implements IMDXResult.Cube
        Get
            Return mvarCube
        End Get
    End Property

    Public ReadOnly Property Connection() As Object Implements IMDXResult.Connection
        Get
            Return mvarConnection
        End Get
    End Property

    ''' <summary>
    ''' Database and Server go through Cube, so reading them throws a NullReferenceException
    ''' when the cube is Nothing.
    ''' </summary>
    Public ReadOnly Property Database() As Database Implements IMDXResult.Database
        Get
            Return Me.Cube.Database
        End Get
    End Property

    Public ReadOnly Property EndTime() As Double Implements IMDXResult.EndTime
        Get
            Return mvarEndTime
        End Get
    End Property

    Public ReadOnly Property ExecutionTime() As Double Implements IMDXResult.ExecutionTime
        Get
            Return mvarExecutionTime
        End Get
    End Property

    Public Property ExecuteInNewThread() As Boolean Implements IMDXResult.ExecuteInNewThread
        Get
            ExecuteInNewThread = mvarExecuteInNewThread
        End Get
        Set(ByVal Value As Boolean)
            mvarExecuteInNewThread = Value
        End Set
    End Property

    ''' <summary>
    ''' Reflects only the most recent run, because every execution path clears mvarLastError
    ''' before starting.
    ''' </summary>
    Public ReadOnly Property HasErrors() As Boolean Implements IMDXResult.HasErrors, IDataResult.HasErrors
        Get
            Return (Not Me.LastError Is Nothing)
        End Get
    End Property

    Public ReadOnly Property IsBusy() As Boolean Implements IDataResult.IsBusy, IMDXResult.IsBusy
        Get
            If Not Me.ExecuteInNewThread Then
                Return False
            ElseIf mvarBackgroundWorker Is Nothing Then
                Return False
            Else
                Return mvarBackgroundWorker.IsBusy
            End If
        End Get
    End Property

    Public Property IsInternalQuery() As Boolean Implements IMDXResult.IsInternalQuery
        Get
            Return mvarIsInternalQuery
        End Get
        Set(ByVal Value As Boolean)
            mvarIsInternalQuery = Value
        End Set
    End Property

    Public Property IsDataSourceChanged() As Boolean Implements IMDXResult.IsDataSourceChanged
        Get
            Return mvarIsDataSourceChanged
        End Get
        Set(ByVal value As Boolean)
            mvarIsDataSourceChanged = value
        End Set
    End Property

    Public ReadOnly Property IsCancelled() As Boolean Implements IMDXResult.IsCancelled, IDataResult.IsCancelled
        Get
            IsCancelled = mvarIsCancelled
        End Get
    End Property


    Public Property Rebuild() As Boolean Implements IMDXResult.Rebuild
        Get
            Return mvarRebuild
        End Get
        Set(ByVal value As Boolean)
            mvarRebuild = value
        End Set
    End Property

    Public ReadOnly Property LastError() As ApplicationError Implements IMDXResult.LastError, IDataResult.LastError
        Get
            LastError = mvarLastError
        End Get
    End Property

    Public Property MdxCommand() As String Implements IMDXResult.MdxCommand
        Get
            MdxCommand = mvarMdxCommand
        End Get
        Set(ByVal Value As String)
            mvarMdxCommand = Value
        End Set
    End Property

    Public Property Parameters() As Parameters Implements IMDXResult.Parameters
        Get
            Return mvarParameters
        End Get
        Set(ByVal value As Parameters)
            mvarParameters = value
        End Set
    End Property

    Public ReadOnly Property Server() As Server Implements IMDXResult.Server
        Get
            Return Me.Cube.Server
        End Get
    End Property

    Public ReadOnly Property StartTime() As Double Implements IMDXResult.StartTime
        Get
            StartTime = mvarStartTime
        End Get
    End Property

    Public ReadOnly Property BackgroundWorker() As BackgroundWorker Implements IDataResult.BackgroundWorker
        Get
            Return mvarBackgroundWorker
        End Get
    End Property

    Public ReadOnly Property IsDisposed() As Boolean Implements IDataResult.IsDisposed, IMDXResult.IsDisposed
        Get
            Return mvarIsDisposed
        End Get
    End Property

    ''' <summary>
    ''' Holds the AdomdDataReader from the last successful run, or Nothing after a failure or
    ''' before the first run.
    ''' </summary>
    Public ReadOnly Property Result() As Object Implements IResult.Result, IMDXResult.Result
        Get
            Result = mvarAdomdReader
        End Get
    End Property

#End Region
#Region " EXECUTION METHODS "

    Public Sub ExecuteQuery() Implements IMDXResult.ExecuteQuery
        ' Timing is reset first so that a missing-cube failure reports zero times rather than
        ' those of the previous run.
        mvarStartTime = 0
        mvarEndTime = 0
        mvarExecutionTime = 0
        Try
            mvarLastError = Nothing
            ' Without a cube, ExecuteStart is never raised; the caller receives only
            ' ExecuteError.
            If Me.Cube Is Nothing Then
                mvarLastError = New ApplicationError(
                ErrorTypeEnum.OperationError, _
                ErrorSeverityEnum.Severe, _
                1000, _
                "Could not find the cube", _
                Me.GetType.Name, _
                "ClearView")
                RaiseEvent ExecuteError(Me)
                Exit Sub
            End If
            ' ExecuteStart fires before mvarIsCancelled is cleared, so handlers still see the
            ' cancel state of the previous run.
            RaiseEvent ExecuteStart(Me)
            mvarIsCancelled = False
            If ExecuteInNewThread Then
                '** We have to use a background worker if we're
                '** gonna execute in a new thread. The background
                '** worker runs the method in the OnDoWork method
                '** all we gotta do is initiate it
                If Me.BackgroundWorker.WorkerSupportsCancellation Then
                    ' CancelAsync does not stop a run that is still in progress, so
                    ' RunWorkerAsync then throws while the worker is busy. The Catch below
                    ' reports that through ExecuteError, so a second call during a background
                    ' run starts nothing, although ExecuteStart has already fired.
                    Me.BackgroundWorker.CancelAsync()
                End If
                Me.BackgroundWorker.RunWorkerAsync()
            Else
                ' IsBusy is always False when ExecuteInNewThread is False, so this branch
                ' always runs the query.
                If Not Me.IsBusy Then
                    ExecuteCommand()
                End If
            End If
        Catch ex As Exception
            mvarLastError = New ApplicationError(
            ErrorTypeEnum.OperationError, _
            ErrorSeverityEnum.Severe, _
            ex, _
            Me.GetType.Name)
            RaiseEvent ExecuteError(Me)
        End Try
    End Sub

    Public Sub CancelQuery() Implements IMDXResult.CancelQuery
        ' IsBusy is only True for a running background worker, so a synchronous run cannot be
        ' cancelled here and this returns without raising any event.
        If Not Me.IsBusy Then
            Exit Sub
        End If
        RaiseEvent ExecuteCancelling(Me)
        If Me.BackgroundWorker.WorkerSupportsCancellation Then
            Me.BackgroundWorker.CancelAsync()
        End If
        mvarIsCancelled = True
        Try
            ' For server types other than msSqlServer the connection is closed as well. The
            ' next run reopens it through the Closed check in ExecuteCommand or
            ' GetAdomdDataReader.
            If Me.Cube.Server.ServerType <> OlapServerType.msSqlServer Then
                '** When canceling SQL Server queries (specifically DAX queries),
                '** when it cancels the query, it automatically throws a
                '** "connection has been closed" exception.  Performing the below
                '** in a try-catch loop and ignoring the exception (the best solution
                '** I've seen so far) leaves a query running on the server.
                '** Therefore, the below block of code only works for non-DAX
                '** queries

                '** Cancel the command WITHOUT closing the connection
                If Not mvarCommand Is Nothing Then
                    mvarCommand.Cancel()
                    '** IMPORTANT: ALWAYS RUN mvarCOmmand.Cancel() BEFORE
                    '** TRYING TO DISPOSE OF THE CONNECTION
                    mvarCommand.Dispose()
                    mvarCommand = Nothing
                End If
                '** Close the connection
                If Not mvarConnection Is Nothing Then
                    If mvarConnection.State = ConnectionState.Open Then mvarConnection.Close()
                End If
            Else
                '** Cancel the command WITHOUT closing the connection
                If Not mvarCommand Is Nothing Then
                    mvarCommand.Cancel()
                    '** IMPORTANT: ALWAYS RUN mvarCOmmand.Cancel() BEFORE
                    '** TRYING TO DISPOSE OF THE CONNECTION
                    mvarCommand.Dispose()
                    mvarCommand = Nothing
                End If
            End If
            ' ExecuteCancelled fires here as soon as the command is cancelled.
            ' OnRunWorkerCompleted raises it again when the worker sees the pending cancel,
            ' before or after the query.
            RaiseEvent ExecuteCancelled(Me)
        Catch aex As AdomdException
            mvarLastError = New ApplicationError(
            ErrorTypeEnum.OperationError, _
            ErrorSeverityEnum.Severe, _
            aex, _
            Me.GetType.Name)
            RaiseEvent ExecuteError(Me)
        Catch ex As Exception
            mvarLastError = New ApplicationError(
           ErrorTypeEnum.OperationError, _
           ErrorSeverityEnum.Severe, _
           ex, _
           Me.GetType.Name)
            RaiseEvent ExecuteError(Me)
        End Try
    End Sub


    Private Sub ExecuteCommand()
        mvarAdomdReader = Nothing
        mvarLastError = Nothing
        ' Now.Ticks counts 100-nanosecond units, so StartTime and EndTime hold raw tick
        ' counts, not seconds.
        mvarStartTime = Now.Ticks
        Try
            Dim acp As AdomdParameter
            Dim p As Parameter
            ' The connection is built once and then reused for every later run. Its connection
            ' string is read from the cube's database only at creation, so later changes to
            ' that string have no effect while this connection exists.
            If mvarConnection Is Nothing Then
                mvarConnection = New AdomdConnection
                If Cube.Database.ConnectionString = "" Then
                    Cube.Database.SetCurrentDatabaseConnectString()
                End If
                mvarConnection.ConnectionString = Cube.Database.ConnectionString
                mvarConnection.Open()
            End If
            ' A reused connection may have been closed by CancelQuery or CloseConnection, so a
            ' Closed or Broken state is reopened before the command is built.
            If mvarConnection.State = ConnectionState.Closed OrElse mvarConnection.State = ConnectionState.Broken Then
                mvarConnection.Open()
            End If
            If mvarConnection.State = ConnectionState.Open Then
                If Not mvarCommand Is Nothing Then mvarCommand.Dispose()
                mvarCommand = New AdomdCommand(Me.MdxCommand, mvarConnection)
                mvarCommand.CommandType = CommandType.Text
                '** Timeout of 0 means indefinite
                mvarCommand.CommandTimeout = 0
                ' Parameters are passed by name and value only; the ADOMD parameter type is
                ' left for the provider to infer.
                If Not Me.Parameters Is Nothing AndAlso Me.Parameters.Count > 0 Then
                    For Each p In Me.Parameters
                        acp = mvarCommand.Parameters.Add(New AdomdParameter)
                        acp.ParameterName = p.Name
                        acp.Value = p.Value
                    Next
                End If
                If Me.Cube.Database.IsConnected Then
                    mvarAdomdReader = mvarCommand.ExecuteReader()
                Else
                    If mvarConnection.State <> ConnectionState.Open Then mvarConnection.Open()
                    mvarAdomdReader = mvarCommand.ExecuteReader
                End If
            End If
        Catch aex As AdomdErrorResponseException
            ' All three branches build the same error from the exception, so the error code
            ' does not change what the caller receives.
            Select Case aex.ErrorCode
                Case -2001073920
                    '** error in MDX query
                    mvarLastError = New ApplicationError(
                    ErrorTypeEnum.OperationError, _
                    ErrorSeverityEnum.Severe, _
                    aex, _
                    Me.GetType.Name)
                Case -2147217900
                    '** unable to connect to power pivot
                    mvarLastError = New ApplicationError(
                    ErrorTypeEnum.OperationError, _
                    ErrorSeverityEnum.Severe, _
                    aex, _
                    Me.GetType.Name)
                Case Else
                    mvarLastError = New ApplicationError(
                    ErrorTypeEnum.OperationError, _
                    ErrorSeverityEnum.Severe, _
                    aex, _
                    Me.GetType.Name)
            End Select
        Catch ex As Exception
            ' Only the message of a non-ADOMD exception is kept here, not the exception
            ' itself.
            mvarLastError = New ApplicationError(
          ErrorTypeEnum.OperationError, _
          ErrorSeverityEnum.Severe, _
          1000, _
          ex.Message, _
          Me.GetType.Name, _
          "PowerPanels")
        End Try
        mvarEndTime = Now.Ticks
        ' 10,000,000 ticks make one second. For example, a tick difference of 25,000,000 gives
        ' an ExecutionTime of 2.5.
        mvarExecutionTime = ((mvarEndTime - mvarStartTime) / 10000000)  ' convert to seconds
        ' In the synchronous path the events are raised on the caller's thread before
        ' ExecuteQuery returns.
        If Me.HasErrors Then
            RaiseEvent ExecuteError(Me)
        Else
            RaiseEvent ExecuteComplete(Me)
        End If
    End Sub

    ''' <summary>
    ''' Dispose disposes the worker, which raises this event. This is where the command and
    ''' connection get released; Dispose itself only touches the worker.
    ''' </summary>
    Private Sub OnBackgroundWorkerDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles mvarBackgroundWorker.Disposed
        Dim bPending As Boolean
        bPending = False
        Try
            If Me.IsBusy AndAlso Me.BackgroundWorker.WorkerSupportsCancellation Then
                bPending = True
                Me.BackgroundWorker.CancelAsync()
            End If
        Catch ex As Exception

        End Try
        Try
            If Not mvarCommand Is Nothing Then
                mvarCommand.Cancel()
                mvarCommand.Dispose()
                mvarCommand = Nothing
            End If
        Catch ex As Exception

        End Try
        Try
            If Not mvarConnection Is Nothing Then
                ' The type checks here use greater-than, so only server types that sort after
                ' msSqlServer get their connection closed or disposed in this handler.
                If mvarConnection.State = ConnectionState.Open AndAlso Me.Cube.Server.ServerType > OlapServerType.msSqlServer Then
                    mvarConnection.Close()
                End If
                ' When a background query was still running, a msSqlServer connection is kept
                ' rather than disposed, matching the cancel path that leaves such connections
                ' open.
                If bPending Then
                    If Me.Cube.Server.ServerType > OlapServerType.msSqlServer Then
                        mvarConnection.Dispose()
                        mvarConnection = Nothing
                    End If
                Else
                    mvarConnection.Dispose()
                    mvarConnection = Nothing
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread; the reader travels back through e.Result to
    ''' OnRunWorkerCompleted.
    ''' </summary>
    Private Sub OnDoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles mvarBackgroundWorker.DoWork
        e.Result = GetAdomdDataReader(e)
    End Sub

    Private Sub OnProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles mvarBackgroundWorker.ProgressChanged

    End Sub

    ''' <summary>
    ''' BackgroundWorker throws if e.Result is read after a cancelled or failed run, so e.Error
    ''' and e.Cancelled are checked first and e.Result is read only in the last branch.
    ''' </summary>
    Private Sub OnRunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles mvarBackgroundWorker.RunWorkerCompleted
        If Not e.Error Is Nothing Then
            mvarLastError = New ApplicationError(ErrorTypeEnum.OperationError, _
                ErrorSeverityEnum.Severe, _
                e.Error, _
                Me.GetType.Name)
            RaiseEvent ExecuteError(Me)
        ElseIf e.Cancelled Then
            RaiseEvent ExecuteCancelled(Me)
        ElseIf Me.HasErrors Then
            RaiseEvent ExecuteError(Me)
        Else
            ' If the connection never reached Open and nothing threw, the result is Nothing
            ' and ExecuteComplete still fires with Result left Nothing.
            If Not e.Result Is Nothing AndAlso e.Result.GetType Is GetType(AdomdDataReader) Then
                Me.mvarAdomdReader = e.Result
            End If
            RaiseEvent ExecuteComplete(Me)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and writes mvarCommand, mvarConnection, mvarLastError and the
    ''' timing fields. CancelQuery and OnBackgroundWorkerDisposed reach into the same
    ''' mvarCommand from another thread to stop the running query.
    ''' </summary>
    Private Function GetAdomdDataReader(ByVal e As System.ComponentModel.DoWorkEventArgs) As AdomdDataReader
        Dim reader As AdomdDataReader
        Dim cmd As AdomdCommand
        Dim acp As AdomdParameter
        Dim p As Parameter
        ' The pending-cancel check happens before the command is built and again before it
        ' is executed. Once ExecuteReader is running, only CancelQuery cancelling mvarCommand
        ' can stop it.
        If Me.BackgroundWorker.CancellationPending Then
            If Not mvarCommand Is Nothing Then
                mvarCommand.Cancel()
                mvarCommand.Dispose()
                mvarCommand = Nothing
            End If
            e.Cancel = True
            GetAdomdDataReader = Nothing
            Exit Function
        End If
        If Me.BackgroundWorker.CancellationPending Then
            e.Cancel = True
            GetAdomdDataReader = Nothing
            Exit Function
        End If
        reader = Nothing
        If Not mvarCommand Is Nothing Then mvarCommand.Dispose()
        mvarCommand = Nothing
        mvarLastError = Nothing
        mvarStartTime = Now.Ticks
        Try
            If mvarConnection Is Nothing Then
                mvarConnection = New AdomdConnection
                If Cube.Database.ConnectionString = "" Then
                    Cube.Database.SetCurrentDatabaseConnectString()
                End If
                mvarConnection.ConnectionString = Cube.Database.ConnectionString
                mvarConnection.Open()
            End If
            If mvarConnection.State = ConnectionState.Closed OrElse mvarConnection.State = ConnectionState.Broken Then
                mvarConnection.Open()
            End If
            If mvarConnection.State = ConnectionState.Open Then
                cmd = New AdomdCommand(Me.MdxCommand, mvarConnection)
                cmd.CommandType = CommandType.Text
                '** Timeout of 0 means infinte
                cmd.CommandTimeout = 0
                If Not Me.Parameters Is Nothing AndAlso Me.Parameters.Count > 0 Then
                    For Each p In Me.Parameters
                        acp = cmd.Parameters.Add(New AdomdParameter)
                        acp.ParameterName = p.Name
                        acp.Value = p.Value
                    Next
                End If
                mvarCommand = cmd
                If Not Me.BackgroundWorker.CancellationPending Then
                    reader = cmd.ExecuteReader()
                End If
            End If
        Catch aex As AdomdErrorResponseException
            Select Case aex.ErrorCode
                Case -2001073920
                    '** error in MDX query
                    mvarLastError = New ApplicationError(
                    ErrorTypeEnum.OperationError, _
                    ErrorSeverityEnum.Severe, _
                    aex, _
                    Me.GetType.Name)
                Case -2147217900
                    '** unable to connect to power pivot
                    mvarLastError = New ApplicationError(
                    ErrorTypeEnum.OperationError, _
                    ErrorSeverityEnum.Severe, _
                    aex, _
                    Me.GetType.Name)
                Case Else
                    mvarLastError = New ApplicationError(
                    ErrorTypeEnum.OperationError, _
                    ErrorSeverityEnum.Severe, _
                    aex, _
                    Me.GetType.Name)
            End Select
            ' On any failure the reader is Nothing and the error is kept in mvarLastError, so
            ' OnRunWorkerCompleted takes its HasErrors branch instead of storing a result.
            reader = Nothing
        Catch adced As AdomdConnectionException
            mvarLastError = New ApplicationError(
                ErrorTypeEnum.OperationError, _
                ErrorSeverityEnum.Severe, _
                adced, _
                Me.GetType.Name)
            reader = Nothing
        Catch ex As AdomdException

            mvarLastError = New ApplicationError(
                              ErrorTypeEnum.OperationError, _
                              ErrorSeverityEnum.Severe, _
                              ex, _
                              Me.GetType.Name)
            reader = Nothing
        Catch exc As Exception
            mvarLastError = New ApplicationError(
                              ErrorTypeEnum.OperationError, _
                              ErrorSeverityEnum.Severe, _
                              exc, _
                              Me.GetType.Name)
            reader = Nothing
        End Try
        If Me.BackgroundWorker.CancellationPending Then
            e.Cancel = True
        End If

        ' Timing is recorded even when the query failed, so ExecutionTime covers the failed
        ' attempt as well.
        mvarEndTime = Now.Ticks
        mvarExecutionTime = ((mvarEndTime - mvarStartTime) / 10000000)  ' convert to seconds

        GetAdomdDataReader = reader
    End Function

    ''' <summary>
    ''' Does nothing before the first query has created the connection, and only opens a
    ''' connection that is in the Closed state. Errors are swallowed.
    ''' </summary>
    Public Sub OpenConnection()
        Try
            If Not mvarConnection Is Nothing Then
                Dim bDoWork As Boolean
                bDoWork = False
                Select Case True
                    Case mvarConnection.State = ConnectionState.Closed
                        bDoWork = True
                End Select
                If bDoWork Then
                    mvarConnection.Open()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only an Open connection is closed; a Nothing connection or a failure is ignored
    ''' silently.
    ''' </summary>
    Public Sub CloseConnection()
        Try
            If Not mvarConnection Is Nothing Then
                Dim bDoWork As Boolean
                bDoWork = False
                Select Case True
                    Case mvarConnection.State = ConnectionState.Open
                        bDoWork = True
                End Select
                If bDoWork Then
                    mvarConnection.Close()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region " IDISPOSABLE "

    ''' <summary>
    ''' mvarIsDisposed is set even when disposing is False, so a later call with True will not
    ''' dispose the worker.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not mvarIsDisposed Then
            If disposing Then
                '** Dispose of the stuff that implements IDisposable
                '** (i.e. file stream reader, etc)
                If Not mvarBackgroundWorker Is Nothing Then
                    mvarBackgroundWorker.Dispose()
                End If
            End If
        End If
        mvarIsDisposed = True
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        '** Dispose of anything that impliments IDisposable
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
