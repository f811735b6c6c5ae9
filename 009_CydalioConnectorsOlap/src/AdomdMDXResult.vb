' Runs one MDX query against an OLAP cube through ADOMD.NET and exposes the resulting cell set,
' its timing and the last error through IMDXResult. ExecuteQuery chooses between two paths:
' ExecuteCommand runs on the caller's thread, or the BackgroundWorker runs GetCellSet in OnDoWork
' and OnRunWorkerCompleted stores the cell set and raises the final event. Both paths share one
' connection field that is reused across runs. They also share a command field that CancelQuery
' cancels from outside, and mvarLastError, which decides whether ExecuteError or ExecuteComplete
' is raised. Callers set MdxCommand, Parameters, UserName and Roles before ExecuteQuery, and
' Dispose releases the command and connection through the worker's Disposed event.
Imports Cydalio.Common.Assertions
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.Extensions
Imports Cydalio.OlapServer

Imports Microsoft.AnalysisServices.AdomdClient

Public Class AdomdMDXResult
    Implements IMDXResult

    ''' <summary>
    ''' Cube passed to the constructor. Database, Server and the connection string are all read
    ''' through it, so those members dereference it and need it to be set.
    ''' </summary>
    Private mvarCube As Cube
    Private mvarParameters As Parameters
    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses on OnDoWork, OnRunWorkerCompleted,
    ''' OnProgressChanged and OnBackgroundWorkerDisposed bind to this one instance.
    ''' </summary>
    Private WithEvents mvarBackgroundWorker As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Start and end hold raw DateTime tick counts (100-nanosecond units) stored as Double.
    ''' ExecutionTime is their difference converted to seconds.
    ''' </summary>
    Private mvarStartTime As Double
    Private mvarEndTime As Double
    Private mvarExecutionTime As Double
    Private mvarMdxCommand As String
    Private mvarLastError As ApplicationError
    Private mvarExecuteInNewThread As Boolean
    Private mvarIsInternalQuery As Boolean
    Private mvarIsDataSourceChanged As Boolean
    Private mvarIsCancelled As Boolean
    ''' <summary>
    ''' Created on the first run and kept afterwards. Each run closes it without disposing it, and
    ''' the next run reopens the same object, so its connection string is fixed at creation.
    ''' </summary>
    Private mvarConnection As AdomdConnection
    ''' <summary>
    ''' Held in a field rather than a local so that CancelQuery, called from another thread, can
    ''' cancel the command while ExecuteCellSet is blocking on the worker.
    ''' </summary>
    Private mvarCommand As AdomdCommand
    ''' <summary>
    ''' On the threaded path this field is written only by OnRunWorkerCompleted, because GetCellSet
    ''' declares a local of the same name.
    ''' </summary>
    Private mvarCellSet As CellSet
    Private mvarRebuild As Boolean
    Private mvarUserName As String
    Private mvarRoles As String
    Private mvarIsDisposed As Boolean = False

#Region " Events "
    ' Declare the event.
    Public Event ExecuteCancelled(ByRef result As IMDXResult) Implements IMDXResult.ExecuteCancelled
    ' Declare the event.
    Public Event ExecuteCancelling(ByRef result As IMDXResult) Implements IMDXResult.ExecuteCancelling
    ' Declare the event.
    Public Event ExecuteComplete(ByRef result As IMDXResult) Implements IMDXResult.ExecuteComplete
    ' Declare the event.
    Public Event ExecuteError(ByRef result As IMDXResult) Implements IMDXResult.ExecuteError
    ' Declare the event.
    Public Event ExecuteStart(ByRef result As IMDXResult) Implements IMDXResult.ExecuteStart
#End Region

#Region " Constructors "
    Public Sub New(ByRef MyCube As Cube)
        MyBase.New()

        mvarConnection = Nothing
        mvarCommand = Nothing
        mvarCellSet = Nothing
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
        ' Created once per instance and reused for every threaded run. RunWorkerAsync on it fails
        ' while an earlier run is still busy.
        mvarBackgroundWorker = New System.ComponentModel.BackgroundWorker
        mvarBackgroundWorker.WorkerSupportsCancellation = True
        mvarBackgroundWorker.WorkerReportsProgress = True
    End Sub
#End Region


#Region " Public Properties "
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
            ' Local cubes always report False, so they run synchronously whatever the caller set.
            ' The getter also checks for a null Cube before touching Server.
            If Me.Cube IsNot Nothing AndAlso Me.Server IsNot Nothing AndAlso Me.Server.IsLocalCube Then
                Return False
            Else
                Return mvarExecuteInNewThread
            End If
        End Get
        Set(ByVal value As Boolean)
            mvarExecuteInNewThread = value
        End Set
    End Property

    Public ReadOnly Property HasErrors() As Boolean Implements IMDXResult.HasErrors
        Get
            Return Not (Me.LastError Is Nothing)
        End Get
    End Property

    Public ReadOnly Property IsBusy() As Boolean Implements IMDXResult.IsBusy
        Get
            Dim curresult As Boolean
            ' Only a threaded run can be busy. Synchronous runs block the caller and so never
            ' report busy here, which also means CancelQuery does nothing for them.
            If Not Me.ExecuteInNewThread Then
                curresult = False
            ElseIf mvarBackgroundWorker Is Nothing Then
                curresult = False
            Else
                curresult = mvarBackgroundWorker.IsBusy
            End If
            Return curresult
        End Get
    End Property

    Public ReadOnly Property IsCancelled() As Boolean Implements IMDXResult.IsCancelled
        Get
            Return mvarIsCancelled
        End Get
    End Property

    Public Property IsInternalQuery() As Boolean Implements IMDXResult.IsInternalQuery
        Get
            Return mvarIsInternalQuery
        End Get
        Set(ByVal value As Boolean)
            mvarIsInternalQuery = value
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

    Public Property Rebuild() As Boolean Implements IMDXResult.Rebuild
        Get
            Return mvarRebuild
        End Get
        Set(ByVal value As Boolean)
            mvarRebuild = value
        End Set
    End Property


    Public ReadOnly Property LastError() As ApplicationError Implements IMDXResult.LastError
        Get
            Return mvarLastError
        End Get
    End Property


    Public Property MdxCommand() As String Implements IMDXResult.MdxCommand
        Get
            Return mvarMdxCommand
        End Get
        Set(ByVal value As String)
            mvarMdxCommand = value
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
            Return mvarStartTime
        End Get
    End Property

#End Region

#Region " Subs & Functions "
    Public ReadOnly Property BackgroundWorker() As System.ComponentModel.BackgroundWorker
        Get
            Return mvarBackgroundWorker
        End Get
    End Property

    Public ReadOnly Property IsDisposed() As Boolean Implements IMDXResult.IsDisposed
        Get
            Return mvarIsDisposed
        End Get
    End Property

    Public ReadOnly Property Result() As Object Implements IMDXResult.Result
        Get
            Return mvarCellSet
        End Get
    End Property

    Public Property UserName() As String
        Get
            ' Replaces Nothing with String.Empty on read, so callers never receive Nothing, and
            ' the empty string still counts as no user when the connection is built.
            If (String.IsNullOrEmpty(mvarUserName)) Then
                mvarUserName = String.Empty
            End If
            Return mvarUserName
        End Get
        Set(ByVal value As String)
            mvarUserName = value
        End Set
    End Property

    Public Property Roles() As String
        Get
            If (String.IsNullOrEmpty(mvarRoles)) Then
                mvarRoles = String.Empty
            End If
            Return mvarRoles
        End Get
        Set(ByVal value As String)
            mvarRoles = value
        End Set
    End Property

    Public Sub ExecuteQuery() Implements IMDXResult.ExecuteQuery
        ' Timing is reset before validation, so a failed or rejected run reports zero times rather
        ' than those of the previous run.
        mvarStartTime = 0
        mvarEndTime = 0
        mvarExecutionTime = 0

        Try
            mvarLastError = Nothing
            ' A missing cube is reported through ExecuteError without raising ExecuteStart, so
            ' listeners see only the error for this case.
            If Me.Cube Is Nothing Then
                mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, 1000, "Could not find the cube", Me.GetType.Name, "ClearView")
                RaiseEvent ExecuteError(Me)
                Exit Sub
            End If
            RaiseEvent ExecuteStart(Me)
            mvarIsCancelled = False
            If Me.ExecuteInNewThread Then
                If Me.BackgroundWorker.WorkerSupportsCancellation Then
                    ' Requests cancellation of any earlier run. If that run is still busy,
                    ' RunWorkerAsync below throws InvalidOperationException, which is turned into
                    ' an ExecuteError instead of starting a second run.
                    Me.BackgroundWorker.CancelAsync()
                End If
                Try
                    Me.BackgroundWorker.RunWorkerAsync()
                Catch ex As InvalidOperationException
                    mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, ex, Me.GetType.Name)
                    RaiseEvent ExecuteError(Me)
                End Try
            ElseIf Not Me.IsBusy Then
                ' Because IsBusy is False whenever ExecuteInNewThread is False, this branch runs
                ' the query in place and raises the completion event before ExecuteQuery returns.
                ExecuteCommand()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub CancelQuery() Implements IMDXResult.CancelQuery
        ' Returns silently unless a threaded run is active, so no cancel events are raised for
        ' synchronous or finished runs.
        If Not Me.IsBusy Then
            Exit Sub
        End If

        RaiseEvent ExecuteCancelling(Me)

        If Me.BackgroundWorker.WorkerSupportsCancellation Then
            Me.BackgroundWorker.CancelAsync()
        End If
        ' Set before the command is cancelled so the flag is already visible when the worker's
        ' ExecuteCellSet call returns.
        mvarIsCancelled = True

        Try
            ' The connection is force-closed only for servers whose type is not None. Otherwise
            ' only the command is cancelled and the connection is left to the worker's cleanup.
            Dim closeConnection As Boolean = Me.Server.ServerType <> OlapServerType.None
            Dim runningCommand As AdomdCommand = mvarCommand
            If Not runningCommand Is Nothing Then
                ' The worker disposes the command in its end-of-run cleanup.
                runningCommand.Cancel()
            End If
            ' Closing the open connection under a running ExecuteCellSet is a second way to stop
            ' the query when cancelling the command alone does not return it.
            If closeConnection AndAlso Not mvarConnection Is Nothing AndAlso mvarConnection.State = System.Data.ConnectionState.Open Then
                mvarConnection.Close()
            End If
            ' ExecuteCancelled is raised here right away, and OnRunWorkerCompleted raises it again
            ' when the worker sees the pending cancellation, so listeners can receive it twice.
            RaiseEvent ExecuteCancelled(Me)

        Catch ex As AdomdException
            mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, ex, Me.GetType.Name)
            RaiseEvent ExecuteError(Me)
        Catch ex As Exception
            mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, ex, Me.GetType.Name)
            RaiseEvent ExecuteError(Me)
        End Try
    End Sub

    Private Sub ExecuteCommand()
        mvarCellSet = Nothing
        mvarLastError = Nothing
        ' Start time is taken before the connection is opened, so ExecutionTime includes
        ' connection time on the first run as well as query time.
        mvarStartTime = Now.Ticks

        Try
            'If a connection is established then pass the query.
            If mvarConnection Is Nothing Then
                ' The connection string is composed only when the connection object is first
                ' created. Later changes to UserName or Roles do not reach a connection that
                ' already exists.
                mvarConnection = New AdomdConnection
                ' An empty database connection string is filled in by the database itself before
                ' it is copied.
                If Me.Cube.Database.ConnectionString = "" Then
                    Me.Cube.Database.SetCurrentDatabaseConnectString()
                End If
                mvarConnection.ConnectionString = Me.Cube.Database.ConnectionString
                ' Any existing EffectiveUserName key is removed and then added again with the
                ' current user. For example, "Catalog=Sales;EffectiveUserName=a" with UserName "b"
                ' ends with EffectiveUserName=b.
                If Not String.IsNullOrEmpty(Me.UserName) Then
                    Dim ConnectionBuilder As New OlapConnectionStringBuilder
                    ConnectionBuilder.ConnectionString = Me.Cube.Database.ConnectionString
                    If ConnectionBuilder.ContainsKey("EffectiveUserName") Then
                        ConnectionBuilder.Remove("EffectiveUserName")
                    End If
                    ConnectionBuilder.Add("EffectiveUserName", Me.UserName)
                    mvarConnection.ConnectionString = ConnectionBuilder.ConnectionString
                End If
                If Not String.IsNullOrEmpty(Me.Roles) Then
                    Dim ConnectionBuilder As New OlapConnectionStringBuilder
                    ' Starts from the connection's current string, not the database's, so the
                    ' EffectiveUserName set just above is kept when Roles is replaced the same
                    ' way.
                    ConnectionBuilder.ConnectionString = mvarConnection.ConnectionString
                    If ConnectionBuilder.ContainsKey("Roles") Then
                        ConnectionBuilder.Remove("Roles")
                    End If
                    ConnectionBuilder.Add("Roles", Me.Roles)
                    mvarConnection.ConnectionString = ConnectionBuilder.ConnectionString
                End If
                mvarConnection.Open()
            End If
            ' A reused connection that an earlier run closed, or that broke, is reopened here
            ' before use.
            If mvarConnection.State = ConnectionState.Closed OrElse mvarConnection.State = ConnectionState.Broken Then
                mvarConnection.Open()
            End If
            If mvarConnection.State = Data.ConnectionState.Open Then
                mvarCommand = New AdomdCommand(Me.MdxCommand, mvarConnection)
                mvarCommand.CommandType = Data.CommandType.Text
                ' Zero means no command timeout, so a long query runs until it finishes or
                ' CancelQuery cancels it.
                mvarCommand.CommandTimeout = 0
                ' Parameters are added in collection order by name and value only. An empty or
                ' missing collection sends the MDX text unchanged.
                If Not (Me.Parameters Is Nothing) AndAlso Me.Parameters.Count > 0 Then
                    Dim mvarParameter As Microsoft.AnalysisServices.AdomdClient.AdomdParameter
                    For Each mvarPanelParameter As Parameter In Parameters
                        mvarParameter = mvarCommand.Parameters.Add(New AdomdParameter())
                        mvarParameter.ParameterName = mvarPanelParameter.Name
                        mvarParameter.Value = mvarPanelParameter.Value
                    Next
                End If
                ' If the connection could not be opened, no command runs, the cell set stays
                ' Nothing and no error is recorded, so ExecuteComplete is raised with an empty
                ' result.
                mvarCellSet = CType(mvarCommand.ExecuteCellSet, Microsoft.AnalysisServices.AdomdClient.CellSet)
            End If
        Catch ex As AdomdErrorResponseException
            ' All three cases currently build the same error from the exception. The separate
            ' codes only give a place to handle them differently.
            Select Case ex.ErrorCode
                Case -2001073920
                    mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, ex, Me.GetType.Name)
                Case -2147217900
                    mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, ex, Me.GetType.Name)
                Case Else
                    mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, ex, Me.GetType.Name)
            End Select
        Catch ex As AdomdConnectionException
            ' The error is recorded first, so if the local-cube recovery below cannot reopen the
            ' connection, the run still ends with ExecuteError.
            mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, ex, Me.GetType.Name)
            If Not Me.Cube Is Nothing AndAlso Not Me.Server Is Nothing AndAlso Me.Server.IsLocalCube Then
                If mvarConnection.State = Data.ConnectionState.Closed OrElse mvarConnection.State = Data.ConnectionState.Broken Then
                    ' Counting from 1 while the counter is at most 5 gives up to five
                    ' RetryConnection calls, stopping early as soon as one leaves the connection
                    ' open.
                    Dim mvarAttempts As Integer = 1
                    Do
                        RetryConnection()
                        If mvarConnection.State = Data.ConnectionState.Open Then
                            Exit Do
                        End If
                        mvarAttempts += 1
                    Loop While mvarAttempts <= 5
                    ' After a successful reopen the recorded error is cleared and the query runs
                    ' once more, so the final event depends only on that second attempt.
                    If mvarConnection.State = Data.ConnectionState.Open Then
                        mvarLastError = Nothing
                        ExecuteLocalCubeCommand()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Other exceptions keep only the message under code 1000, unlike the branches above,
            ' which pass the exception itself.
            mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, 1000, ex.Message, Me.GetType.Name, "PowerPanels")
        End Try
        mvarEndTime = Now.Ticks
        ' Ticks are divided by 10,000,000 to give seconds. For example, 25,000,000 ticks between
        ' start and end give 2.5.
        mvarExecutionTime = ((mvarEndTime - mvarStartTime) / 10000000)

        ' The command is disposed after every run, but the field still refers to it until the next
        ' run replaces it.
        If Not mvarCommand Is Nothing Then
            mvarCommand.Dispose()
        End If
        ' Closed but not disposed, so the next run can reopen the same connection object.
        If Not mvarConnection Is Nothing AndAlso mvarConnection.State = Data.ConnectionState.Open Then
            mvarConnection.Close()
        End If

        ' Raised on the caller's thread, after timing and cleanup are done, so handlers see final
        ' ExecutionTime and Result values.
        If Me.HasErrors Then
            RaiseEvent ExecuteError(Me)
        Else
            RaiseEvent ExecuteComplete(Me)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds and runs the command on the reopened connection. Any failure is recorded in
    ''' mvarLastError, and ExecuteCommand raises the event afterwards.
    ''' </summary>
    Private Sub ExecuteLocalCubeCommand()
        Try
            mvarCommand = New AdomdCommand(Me.MdxCommand, mvarConnection)
            mvarCommand.CommandType = Data.CommandType.Text
            mvarCommand.CommandTimeout = 0
            If Not (Me.Parameters Is Nothing) AndAlso Me.Parameters.Count > 0 Then
                Dim mvarParameter As Microsoft.AnalysisServices.AdomdClient.AdomdParameter
                For Each mvarPanelParameter As Parameter In Parameters
                    mvarParameter = mvarCommand.Parameters.Add(New AdomdParameter())
                    mvarParameter.ParameterName = mvarPanelParameter.Name
                    mvarParameter.Value = mvarPanelParameter.Value
                Next
            End If
            mvarCellSet = CType(mvarCommand.ExecuteCellSet, Microsoft.AnalysisServices.AdomdClient.CellSet)
        Catch ex As Exception
            mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, 1000, ex.Message, Me.GetType.Name, "PowerPanels")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the connection only when it is Closed or Broken and swallows any failure, so callers
    ''' must check State afterwards to learn whether it worked.
    ''' </summary>
    Private Sub RetryConnection()
        Try
            Dim IsClosed As Boolean
            If mvarConnection.State = Data.ConnectionState.Closed OrElse mvarConnection.State = Data.ConnectionState.Broken Then
                IsClosed = True
            Else
                IsClosed = False
            End If
            If IsClosed Then
                mvarConnection.Open()
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Runs when the worker is disposed, which Dispose(True) triggers. It stops any active run and
    ''' releases the command and the connection.
    ''' </summary>
    Private Sub OnBackgroundWorkerDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles mvarBackgroundWorker.Disposed
        Dim blnIsCancelled As Boolean = False

        Try
            ' Remembers whether a run was active, because that decides below whether the
            ' connection may be disposed.
            If Me.IsBusy AndAlso Me.BackgroundWorker.WorkerSupportsCancellation Then
                blnIsCancelled = True
                Me.BackgroundWorker.CancelAsync()
            End If
        Catch ex As Exception
        End Try

        Try
            ' Cancel the asynchronous operation.
            If Not mvarCommand Is Nothing Then
                mvarCommand.Cancel()
                mvarCommand.Dispose()
                mvarCommand = Nothing
            End If
        Catch ex As Exception
        End Try

        Try
            If Not mvarConnection Is Nothing Then
                ' Closing depends on the server type being at least 1, the same numeric comparison
                ' used for disposal below.
                If mvarConnection.State = Data.ConnectionState.Open AndAlso Me.Server.ServerType >= 1 Then
                    mvarConnection.Close()
                End If

                ' After cancelling an active run, the connection is disposed only for those server
                ' types. With no active run it is always disposed and the field is cleared.
                If blnIsCancelled Then
                    If Me.Server.ServerType >= 1 Then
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
    ''' Runs on the worker thread. The returned cell set, or Nothing, travels to
    ''' OnRunWorkerCompleted through e.Result.
    ''' </summary>
    Private Sub OnDoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles mvarBackgroundWorker.DoWork
        e.Result = Me.GetCellSet(e)
    End Sub

    Private Sub OnProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles mvarBackgroundWorker.ProgressChanged
    End Sub

    Private Sub OnRunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles mvarBackgroundWorker.RunWorkerCompleted
        ' The order matters. Reading e.Result after a cancellation would throw, so Error and
        ' Cancelled are checked first, then errors that GetCellSet recorded itself.
        If Not e.Error Is Nothing Then
            ' Check the error.
            mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, e.Error, Me.GetType.Name)
            RaiseEvent ExecuteError(Me)
        ElseIf e.Cancelled Then
            ' A cancellation wins over any error recorded during the run, because GetCellSet sets
            ' e.Cancel whenever cancellation is pending at its end.
            RaiseEvent ExecuteCancelled(Me)
        ElseIf Me.HasErrors Then
            ' GetCellSet catches its own exceptions, so query failures arrive here through
            ' HasErrors rather than through e.Error.
            RaiseEvent ExecuteError(Me)
        Else
            ' Only an object whose type is exactly CellSet is stored. Any other result leaves the
            ' field as it was while ExecuteComplete is still raised.
            If Not e.Result Is Nothing AndAlso e.Result.GetType Is GetType(CellSet) Then
                mvarCellSet = CType(e.Result, CellSet)
            End If
            RaiseEvent ExecuteComplete(Me)
        End If
    End Sub

    ''' <summary>
    ''' Worker-thread version of ExecuteCommand. It keeps the same connection building and parameter
    ''' binding, records errors without raising events, and hands the cell set back instead of
    ''' storing it.
    ''' </summary>
    Private Function GetCellSet(ByVal e As System.ComponentModel.DoWorkEventArgs) As CellSet
        ' This local shadows the mvarCellSet field, so every assignment below affects only the
        ' return value, and the field is updated later by OnRunWorkerCompleted.
        Dim mvarCellSet As Microsoft.AnalysisServices.AdomdClient.CellSet

        ' Cancellation is checked before the query starts and again after it ends. Once
        ' ExecuteCellSet is running, CancelQuery stops it by cancelling the shared command.
        If Me.BackgroundWorker.CancellationPending Then
            ' A command left over from a previous run is cancelled and disposed before the run is
            ' abandoned.
            If Not (mvarCommand Is Nothing) Then
                mvarCommand.Cancel()
                mvarCommand.Dispose()
                mvarCommand = Nothing
            End If
            e.Cancel = True
            Return Nothing
        End If
        If Me.BackgroundWorker.CancellationPending Then
            e.Cancel = True
            Return Nothing
        End If

        ' The field is cleared so that CancelQuery cannot act on an old command during the time
        ' before the new one is created.
        mvarCommand = Nothing
        mvarCellSet = Nothing
        mvarLastError = Nothing
        mvarStartTime = Now.Ticks
        Try
            'If a connection is established then pass the query.
            If mvarConnection Is Nothing Then
                mvarConnection = New AdomdConnection
                If Me.Cube.Database.ConnectionString = "" Then
                    Me.Cube.Database.SetCurrentDatabaseConnectString()
                End If
                mvarConnection.ConnectionString = Me.Cube.Database.ConnectionString
                If Not String.IsNullOrEmpty(Me.UserName) Then
                    Dim ConnectionBuilder As New OlapConnectionStringBuilder
                    ConnectionBuilder.ConnectionString = Me.Cube.Database.ConnectionString
                    If ConnectionBuilder.ContainsKey("EffectiveUserName") Then
                        ConnectionBuilder.Remove("EffectiveUserName")
                    End If
                    ConnectionBuilder.Add("EffectiveUserName", Me.UserName)
                    mvarConnection.ConnectionString = ConnectionBuilder.ConnectionString
                End If
                If Not String.IsNullOrEmpty(Me.Roles) Then
                    Dim ConnectionBuilder As New OlapConnectionStringBuilder
                    ConnectionBuilder.ConnectionString = mvarConnection.ConnectionString
                    If ConnectionBuilder.ContainsKey("Roles") Then
                        ConnectionBuilder.Remove("Roles")
                    End If
                    ConnectionBuilder.Add("Roles", Me.Roles)
                    mvarConnection.ConnectionString = ConnectionBuilder.ConnectionString
                End If
                mvarConnection.Open()
            End If
            ' A reused connection that a previous run closed, or that CancelQuery closed, is
            ' reopened here.
            If mvarConnection.State = ConnectionState.Closed OrElse mvarConnection.State = ConnectionState.Broken Then
                mvarConnection.Open()
            End If
            If mvarConnection.State = Data.ConnectionState.Open Then
                mvarCommand = New AdomdCommand(Me.MdxCommand, mvarConnection)
                mvarCommand.CommandType = Data.CommandType.Text
                mvarCommand.CommandTimeout = 0
                If Not (Me.Parameters Is Nothing) AndAlso Me.Parameters.Count > 0 Then
                    Dim mvarParameter As Microsoft.AnalysisServices.AdomdClient.AdomdParameter
                    For Each mvarPanelParameter As Parameter In Parameters
                        mvarParameter = mvarCommand.Parameters.Add(New AdomdParameter())
                        mvarParameter.ParameterName = mvarPanelParameter.Name
                        mvarParameter.Value = mvarPanelParameter.Value
                    Next
                End If
                mvarCellSet = CType(mvarCommand.ExecuteCellSet, Microsoft.AnalysisServices.AdomdClient.CellSet)
            End If
        Catch ex As AdomdErrorResponseException
            Select Case ex.ErrorCode
                Case -2001073920
                    mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, ex, Me.GetType.Name)
                Case -2147217900
                    mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, ex, Me.GetType.Name)
                Case Else
                    mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, ex, Me.GetType.Name)
            End Select
            ' Each catch records the exception and clears the result, so a failed run returns
            ' Nothing and OnRunWorkerCompleted raises ExecuteError through HasErrors.
            mvarCellSet = Nothing
        Catch ex As AdomdConnectionException
            mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, ex, Me.GetType.Name)
            mvarCellSet = Nothing
        Catch ex As AdomdException
            mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, ex, Me.GetType.Name)
            mvarCellSet = Nothing
        Catch ex As Exception
            mvarLastError = New ApplicationError(ErrorTypeEnum.HighAlert, ErrorSeverityEnum.Error, ex, Me.GetType.Name)
            mvarCellSet = Nothing
        End Try
        mvarEndTime = Now.Ticks
        ' Timing fields are written on the worker thread and are read by OnRunWorkerCompleted
        ' listeners after the run finishes.
        mvarExecutionTime = ((mvarEndTime - mvarStartTime) / 10000000)
        If Not mvarCommand Is Nothing Then
            mvarCommand.Dispose()
        End If
        If Not mvarConnection Is Nothing AndAlso mvarConnection.State = Data.ConnectionState.Open Then
            mvarConnection.Close()
        End If

        ' Cancellation requested while the query was running discards any result. Setting e.Cancel
        ' makes OnRunWorkerCompleted raise ExecuteCancelled.
        If Me.BackgroundWorker.CancellationPending Then
            e.Cancel = True
            Return Nothing
        End If

        ' Nothing is returned when the connection could not be opened or the query failed.
        Return mvarCellSet
    End Function

    Public Sub OpenConnection()
        Try
            Dim IsClosed As Boolean
            ' Only a connection that exists and is Closed is opened. A Broken connection, or a
            ' missing one, is left as it is, and failures are swallowed.
            If Not mvarConnection Is Nothing AndAlso mvarConnection.State = Data.ConnectionState.Closed Then
                IsClosed = True
            Else
                IsClosed = False
            End If
            If IsClosed Then
                mvarConnection.Open()
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Closes the connection only when it exists and is open, keeping the object for reuse, and
    ''' swallows any failure.
    ''' </summary>
    Public Sub CloseConnection()
        Try
            Dim IsOpened As Boolean
            If Not mvarConnection Is Nothing Then
                If mvarConnection.State = ConnectionState.Open Then
                    IsOpened = True
                Else
                    IsOpened = False
                End If
            Else
                IsOpened = False
            End If
            If IsOpened Then
                mvarConnection.Close()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs only once per instance. With disposing False, only the flag is set and the worker is
    ''' left untouched.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Check to see if Dispose has already been called. 
        If Not Me.mvarIsDisposed Then
            ' If disposing equals true, dispose all managed 
            ' and unmanaged resources. 
            If disposing Then
                ' If the instance is not disposed, disposed the 
                ' instance by calling the Dispose method of the Component class, 
                ' because if the Disposed event is subscribed the instance
                ' must be disposed explicitly.
                If Not mvarBackgroundWorker Is Nothing Then
                    ' Component.Dispose raises Disposed, which runs OnBackgroundWorkerDisposed to
                    ' cancel the command and release the connection.
                    mvarBackgroundWorker.Dispose()
                End If
            End If

            ' Note disposing has been done.
            mvarIsDisposed = True
        End If
    End Sub
#End Region


#Region " IDisposable Support "
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        ' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Tells the runtime that this instance needs no finalization once it has been disposed
        ' explicitly.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
