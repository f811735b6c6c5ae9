' Collects error objects in an in-memory queue and flushes them in batches to one target chosen at
' construction: an appended text file, the Windows event log, a database service, or a host
' application that either receives or pulls the queue. Add enqueues under a monitor lock on the
' instance and asks the nested LogWriter to start a background thread, which sleeps for Interval
' seconds and then calls WriteQueuedMessages. That method calls the writer for the target and,
' when it reports success, raises LogChanged and replaces the queue with an empty one; on failure
' the entries stay queued for a later attempt. All paths lock the same object and rely on Monitor
' being reentrant, so nested calls made while the writer thread holds the lock do not block
' themselves. Dispose performs one more synchronous flush.
Imports System.Threading
Imports System.Text

Namespace ErrorInfo
	''' <summary>
	''' Each instance is also the monitor object for all queue access, so other code that locks on
	''' an instance can make the 500 ms TryEnter calls below give up.
	''' </summary>
	<Serializable()> Public Class ErrorLogQueue
		Implements IDisposable

		' this size is also needed in the log writer to cover all ready object,
		' should be kept in sync
		Private Const DEFAULT_QUEUE_LENGTH As Integer = 20
		''' <summary>
		''' Seconds; used when a constructor gets no interval or one of zero or less, so a batch is
		''' then written about a minute after the error that started the writer thread.
		''' </summary>
		Private Const DEFAULT_INTERVAL As Long = 60
		Private Const AUTO_WRITE_QUEUE_LENGTH As Integer = 5

		''' <summary>
		''' Raised by Add on the adding thread while the instance lock is held.
		''' </summary>
		Public Event QueueChanged() ' the queue has changed length
		Public Event LogChanged() ' the log has changed, something out of this class

		' these are read only and set in the constructor
		Private mvarInterval As Long
		''' <summary>
		''' Decides which of the fields below the constructor fills and which writer
		''' WriteQueuedMessages calls.
		''' </summary>
		Private mvarLogTarget As ErrorLogTargetEnum
		Private mvarLogFilename As String
		Private mvarLogName As String ' for Windows NT Event Log
		Private mvarLogConnectionString As String ' for the SQL Server log target
		Private mvarLogUserID As String  ' for the SQL Server log target
		Private mvarLogSqlProcedureName As String ' for the SQL Server log target
		''' <summary>
		''' Set only for the Database target; when it is Nothing, WriteQueueToDatabase reports
		''' failure and the entries stay queued.
		''' </summary>
		Private mvarLogDataService As IErrorLogDataService
		''' <summary>
		''' Cleared by UnregisterLogApplication when the application raises UnregisterListener;
		''' after that WriteQueueToApplication returns False.
		''' </summary>
		Private mvarLogApplication As IErrorLogApplication

		''' <summary>
		''' Replaced rather than cleared by ResetQueue, so a reference obtained earlier through
		''' ErrorQueue keeps pointing at the old batch.
		''' </summary>
		Private mvarErrorQueue As Queue ' this is of elements of IErrorInfoBase
		Private mvarErrorLogFormat As ErrorLogFormatEnum

		''' <summary>
		''' Created last by every constructor; it tracks at most one background thread at a time.
		''' </summary>
		Private mvarLogWriter As LogWriter

#Region " Constructors "
        ''' <summary>
        ''' Uses the default interval and Text format. Parameters are read by position according to
        ''' LogTarget: XmlFile and WindowsLog take one string, Database takes the data service,
        ''' connection string, user ID and procedure name, and Application takes the
        ''' IErrorLogApplication. Too few items throw IndexOutOfRangeException, and other targets
        ''' read none.
        ''' </summary>
        Public Sub New(ByVal LogTarget As ErrorLogTargetEnum, ByVal ParamArray Parameters() As Object)
            MyBase.New()

            mvarLogTarget = LogTarget
            mvarInterval = DEFAULT_INTERVAL
            mvarErrorLogFormat = ErrorLogFormatEnum.Text

            ' The queue is created before the target setup, so it exists even for a target value
            ' the Select does not handle.
            Call ResetQueue()

            Select Case mvarLogTarget
                Case ErrorLogTargetEnum.XmlFile
                    mvarLogFilename = CStr(Parameters(0))

                Case ErrorLogTargetEnum.WindowsLog
                    mvarLogName = CStr(Parameters(0))

                Case ErrorLogTargetEnum.Database
                    mvarLogDataService = CType(Parameters(0), IErrorLogDataService)
                    mvarLogConnectionString = CStr(Parameters(1))
                    mvarLogUserID = CStr(Parameters(2))
                    mvarLogSqlProcedureName = CStr(Parameters(3))

                Case ErrorLogTargetEnum.Application
                    mvarLogApplication = CType(Parameters(0), IErrorLogApplication)
                    ' These subscriptions let the application pull the batch on demand and detach
                    ' itself later; until UnregisterListener is raised, the application's events
                    ' hold delegates to this instance.
                    AddHandler mvarLogApplication.RequestQueueMembers, AddressOf WriteQueueToApplicationHandler
                    AddHandler mvarLogApplication.UnregisterListener, AddressOf UnregisterLogApplication
            End Select

            ' start the log writer
            mvarLogWriter = New LogWriter(Me)
        End Sub

        ''' <summary>
        ''' Same as the first overload but with an interval in seconds; zero or negative values fall
        ''' back to the default, e.g. Interval 0 stores 60. As in every overload, building the
        ''' LogWriter starts no thread; the first Add does.
        ''' </summary>
        Public Sub New(ByVal LogTarget As ErrorLogTargetEnum, ByVal Interval As Long, ByVal ParamArray Parameters() As Object)
            MyBase.New()

            If Interval <= 0 Then
                Interval = DEFAULT_INTERVAL
            End If

            mvarLogTarget = LogTarget
            mvarInterval = Interval
            mvarErrorLogFormat = ErrorLogFormatEnum.Text

            Call ResetQueue()

            Select Case mvarLogTarget
                Case ErrorLogTargetEnum.XmlFile
                    mvarLogFilename = CStr(Parameters(0))

                Case ErrorLogTargetEnum.WindowsLog
                    mvarLogName = CStr(Parameters(0))

                Case ErrorLogTargetEnum.Database
                    mvarLogDataService = CType(Parameters(0), IErrorLogDataService)
                    mvarLogConnectionString = CStr(Parameters(1))
                    mvarLogUserID = CStr(Parameters(2))
                    mvarLogSqlProcedureName = CStr(Parameters(3))

                Case ErrorLogTargetEnum.Application
                    mvarLogApplication = CType(Parameters(0), IErrorLogApplication)
                    AddHandler mvarLogApplication.RequestQueueMembers, AddressOf WriteQueueToApplicationHandler
                    AddHandler mvarLogApplication.UnregisterListener, AddressOf UnregisterLogApplication
            End Select

            ' start the log writer
            mvarLogWriter = New LogWriter(Me)
        End Sub

        ''' <summary>
        ''' Same as the first overload but with an output format, which only matters for the XmlFile
        ''' target because only PrepareFileData reads it.
        ''' </summary>
        Public Sub New(ByVal LogTarget As ErrorLogTargetEnum, ByVal ErrorLogFormat As ErrorLogFormatEnum, ByVal ParamArray Parameters() As Object)
            MyBase.New()

            mvarLogTarget = LogTarget
            mvarInterval = DEFAULT_INTERVAL
            mvarErrorLogFormat = ErrorLogFormat

            Call ResetQueue()

            Select Case mvarLogTarget
                Case ErrorLogTargetEnum.XmlFile
                    mvarLogFilename = CStr(Parameters(0))

                Case ErrorLogTargetEnum.WindowsLog
                    mvarLogName = CStr(Parameters(0))

                Case ErrorLogTargetEnum.Database
                    mvarLogDataService = CType(Parameters(0), IErrorLogDataService)
                    mvarLogConnectionString = CStr(Parameters(1))
                    mvarLogUserID = CStr(Parameters(2))
                    mvarLogSqlProcedureName = CStr(Parameters(3))

                Case ErrorLogTargetEnum.Application
                    mvarLogApplication = CType(Parameters(0), IErrorLogApplication)
                    AddHandler mvarLogApplication.RequestQueueMembers, AddressOf WriteQueueToApplicationHandler
                    AddHandler mvarLogApplication.UnregisterListener, AddressOf UnregisterLogApplication
            End Select

            ' start the log writer
            mvarLogWriter = New LogWriter(Me)
        End Sub

		''' <summary>
		''' Takes both the format and the interval; an Interval of zero or less again becomes 60
		''' seconds.
		''' </summary>
		Public Sub New(ByVal LogTarget As ErrorLogTargetEnum, ByVal ErrorLogFormat As ErrorLogFormatEnum, ByVal Interval As Long, ByVal ParamArray Parameters() As Object)
			MyBase.New()

            If Interval <= 0 Then
                Interval = DEFAULT_INTERVAL
            End If

            mvarLogTarget = LogTarget
            mvarInterval = Interval
            mvarErrorLogFormat = ErrorLogFormat

            Call ResetQueue()

			Select Case mvarLogTarget
				Case ErrorLogTargetEnum.XmlFile
					mvarLogFilename = CStr(Parameters(0))

				Case ErrorLogTargetEnum.WindowsLog
					mvarLogName = CStr(Parameters(0))

				Case ErrorLogTargetEnum.Database
                    mvarLogDataService = CType(Parameters(0), IErrorLogDataService)
					mvarLogConnectionString = CStr(Parameters(1))
                    mvarLogUserID = CStr(Parameters(2))
                    mvarLogSqlProcedureName = CStr(Parameters(3))

                Case ErrorLogTargetEnum.Application
                    mvarLogApplication = CType(Parameters(0), IErrorLogApplication)
                    AddHandler mvarLogApplication.RequestQueueMembers, AddressOf WriteQueueToApplicationHandler
                    AddHandler mvarLogApplication.UnregisterListener, AddressOf UnregisterLogApplication
            End Select

            ' start the log writer
            mvarLogWriter = New LogWriter(Me)
        End Sub
#End Region

#Region " Properties "
        Public ReadOnly Property LogTarget() As ErrorLogTargetEnum
            Get
                Return mvarLogTarget
            End Get
        End Property

        ''' <summary>
        ''' Unlike the constructors, the setter stores zero or negative values unchanged. The writer
        ''' thread reads the value when it starts sleeping, so a change applies to threads started
        ''' afterwards.
        ''' </summary>
        Public Property Interval() As Long
            Get
                Return mvarInterval
            End Get
            Set(ByVal Value As Long)
                ' Interval is Read/Write
                mvarInterval = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the live queue object, not a snapshot; reading or changing it through this
        ''' reference does not take the instance lock.
        ''' </summary>
        Public ReadOnly Property ErrorQueue() As Queue
            Get
                Return mvarErrorQueue
            End Get
        End Property

        Public ReadOnly Property LogFilename() As String
            Get
                Return mvarLogFilename
            End Get
        End Property

        Public ReadOnly Property LogConnectionString() As String
            Get
                Return mvarLogConnectionString
            End Get
        End Property

        Public ReadOnly Property LogUserID() As String
            Get
                Return mvarLogUserID
            End Get
        End Property

        Public ReadOnly Property LogDataService() As IErrorLogDataService
            Get
                Return mvarLogDataService
            End Get
        End Property

        Public ReadOnly Property LogApplication() As IErrorLogApplication
            Get
                Return mvarLogApplication
            End Get
        End Property

        ''' <summary>
        ''' A new value applies from the next file write, since PrepareFileData reads the field each
        ''' time.
        ''' </summary>
        Public Property LogFormat() As ErrorLogFormatEnum
            Get
                Return mvarErrorLogFormat
            End Get
            Set(ByVal Value As ErrorLogFormatEnum)
                ' ErrorLogFormat is Read/Write
                mvarErrorLogFormat = Value
            End Set
        End Property
#End Region

#Region " Public Methods "
        ''' <summary>
        ''' Swaps in a new empty queue while holding the instance lock, so a concurrent Add goes
        ''' either into the old batch or into the new one. Entries not yet written are dropped when
        ''' a caller invokes this directly.
        ''' </summary>
        Public Sub ResetQueue()
            ' when using the same object again
            Monitor.Enter(Me)
            mvarErrorQueue = New Queue(DEFAULT_QUEUE_LENGTH)
            Monitor.Pulse(Me)
            Monitor.Exit(Me)
        End Sub

        ''' <summary>
        ''' The error is converted with ToStructure before it is enqueued, so the queue holds
        ''' IErrorInfoBase values rather than the object passed in. A Nothing ErrorObject throws at
        ''' the IsError check.
        ''' </summary>
        Public Sub Add(ByRef ErrorObject As VirtualErrorInfoBase)
            Dim lvarError As IErrorInfoBase

            If mvarErrorQueue Is Nothing Then
                ' the queue is not available
                Exit Sub
            End If

            If Not ErrorObject.IsError Then
                ' we do not save anything which is not an error
                Exit Sub
            End If

            ' The conversion runs outside the lock, so the locked section covers only enqueueing,
            ' the event and the thread start.
            lvarError = ErrorObject.ToStructure()

            ' add the error to the logging queue
            Monitor.Enter(Me)
            ' RunThread does nothing while a writer thread is already waiting, so errors added
            ' during the wait join the same batch. The Finally releases the lock even if a
            ' QueueChanged handler or the thread start throws.
            Try
                mvarErrorQueue.Enqueue(lvarError)

                ' raise the event that the queue has changed
                RaiseEvent QueueChanged()

                ' let the log writer take care of the queue
                mvarLogWriter.RunThread()

            Finally
                Monitor.Pulse(Me)
                Monitor.Exit(Me)
            End Try
        End Sub
#End Region

#Region " Friend Methods "
        ' the log writer object calls these
        Friend Sub WriteQueuedMessages()
            ' this is only called when the interval has passed or is a forced write
            ' (when last error written, queue is full)

            If Not Monitor.TryEnter(Me, 500) Then
                ' If the lock cannot be taken within 500 ms, nothing is written and the entries
                ' stay queued. The writer thread does not retry; the next Add after it has ended
                ' starts a new one.
                Exit Sub
            End If

            ' Each branch resets the queue only when its writer returns True, and it raises
            ' LogChanged first, so handlers can still see the written entries through ErrorQueue.
            ' A target with no matching Case writes nothing and keeps the queue.
            Try
                Select Case mvarLogTarget
                    Case ErrorLogTargetEnum.XmlFile
                        ' a) print the entries to a file on disk (if it is a file)
                        If WriteQueueToFile() Then
                            RaiseEvent LogChanged()
                            Call ResetQueue()
                        End If

                    Case ErrorLogTargetEnum.WindowsLog
                        ' b) write entries to Windows NT Event Log
                        If WriteQueueToWindowsLog() Then
                            RaiseEvent LogChanged()
                            Call ResetQueue()
                        End If

                    Case ErrorLogTargetEnum.Database
                        ' c) write entries to SQL Server
                        If WriteQueueToDatabase() Then
                            RaiseEvent LogChanged()
                            Call ResetQueue()
                        End If

                    Case ErrorLogTargetEnum.Application
                        ' d) the data is made available to the outside application
                        If WriteQueueToApplication() Then
                            RaiseEvent LogChanged()
                            Call ResetQueue()
                        End If
                End Select

            Finally
                ' Monitor is reentrant, so this releases only the level taken here; when called
                ' from the writer thread, its outer SyncLock keeps the lock until
                ' WriteAfterInterval returns.
                Monitor.Exit(Me)
            End Try
        End Sub
#End Region

#Region " Private Methods "
        ''' <summary>
        ''' Appends the formatted batch to mvarLogFilename, creating the file if it is missing, and
        ''' returns True on success. An empty queue, or a format PrepareFileData does not handle,
        ''' gives an empty string; nothing is written, but the result is still True, so the queue is
        ''' reset.
        ''' </summary>
        Private Function WriteQueueToFile() As Boolean
            Dim lvarOutFile As System.IO.StreamWriter
            Dim lvarFileData As String
            Dim lvarError As ApplicationError
            Dim lvarRetVal As Boolean

            ' the file needs to be valid
            If mvarLogFilename = "" Then
                Return False
            End If

            ' When called from WriteQueuedMessages the lock is already held on this thread, so
            ' TryEnter succeeds at once.
            If Monitor.TryEnter(Me, 500) Then
                Try
                    lvarFileData = PrepareFileData()

                    If lvarFileData <> "" Then
                        ' open our generic access log which handles all classes, namespaces
                        lvarOutFile = System.IO.File.AppendText(mvarLogFilename)
                        ' The Finally closes the file even when Write or Flush throws; the
                        ' exception then reaches the outer Catch and the method returns False.
                        Try
                            ' write the file data
                            lvarOutFile.Write(lvarFileData)

                            ' close the file object since we are done with it
                            lvarOutFile.Flush()
                        Finally
                            lvarOutFile.Close()
                        End Try
                    End If

                    ' OK done
                    lvarRetVal = True

                Catch ex As Exception
                    ' The ApplicationError is built from the exception, and the result stays
                    ' False, so the entries remain queued for the next flush.
                    lvarError = New ApplicationError(ErrorTypeEnum.Exception, ErrorSeverityEnum.High, ex, MyBase.GetType().Name)
                End Try

                Monitor.Pulse(Me)
                Monitor.Exit(Me)
            End If

            Return lvarRetVal
        End Function

        ''' <summary>
        ''' Writes one event log entry per queued error. Information and Message map to Information,
        ''' Warning maps to Warning, and every other type maps to Error. The result becomes True
        ''' only after an entry has been written, so an empty queue returns False and is not reset.
        ''' </summary>
        Private Function WriteQueueToWindowsLog() As Boolean
            Dim lvarError As ApplicationError
            Dim lvarErrorInfo As IErrorInfoBase
            Dim lvarEventType As EventLogEntryType
            Dim lvarEventText As String
            Dim lvarEventSource As String
            Dim lvarEventLogData As EventSourceCreationData
            Dim lvarEventLog As EventLog
            Dim lvarRetVal As Boolean

            If mvarLogName = "" Then
                Return False
            End If

            If Monitor.TryEnter(Me, 500) Then
                ' write the queue messages into the windows event log
                Try
                    ' FACT: log source and log name are the same
                    ' if that changes, just add an extra member to the class constructor
                    lvarEventSource = System.Environment.MachineName

                    ' Enumerates the live queue without dequeuing; entries leave only through the
                    ' ResetQueue that follows success. If an entry fails after others succeeded,
                    ' the Catch returns False and the earlier entries are written again on the
                    ' next attempt.
                    For Each lvarErrorInfo In mvarErrorQueue
                        Select Case lvarErrorInfo.Type
                            Case ErrorTypeEnum.Information, ErrorTypeEnum.Message
                                lvarEventType = EventLogEntryType.Information

                            Case ErrorTypeEnum.Warning
                                lvarEventType = EventLogEntryType.Warning

                            Case Else
                                lvarEventType = EventLogEntryType.Error
                        End Select
                        lvarEventText = lvarErrorInfo.ToText(LogTarget)

                        ' create the source if necessary
                        ' (if it already exists then this will fail but no damage is done)
                        Try
                            ' lvarEventSource holds the machine name and is used only as the
                            ' target machine; both the source and the log are mvarLogName. The
                            ' source creation is attempted again for every entry.
                            lvarEventLogData = New EventSourceCreationData(mvarLogName, mvarLogName)
                            lvarEventLogData.MachineName = lvarEventSource

                            Call EventLog.CreateEventSource(lvarEventLogData)

                        Catch ex As Exception
                            ' ignore the exceptions (registry access denied, already registered, etc.)
                        End Try

                        ' The EventLog arguments are log name, machine name and source, so the
                        ' entry is written under source mvarLogName on this machine.
                        lvarEventLog = New EventLog(mvarLogName, lvarEventSource, mvarLogName)
                        Try
                            ' 1 = generic information text
                            lvarEventLog.WriteEntry(lvarEventText, lvarEventType, 1)
                        Finally
                            lvarEventLog.Dispose()
                        End Try

                        ' OK done
                        lvarRetVal = True
                    Next

                Catch ex As Exception
                    lvarRetVal = False
                    lvarError = New ApplicationError(ErrorTypeEnum.Exception, ErrorSeverityEnum.High, ex, MyBase.GetType().Name)
                End Try

                Monitor.Pulse(Me)
                Monitor.Exit(Me)
            End If

            Return lvarRetVal
        End Function

        ''' <summary>
        ''' Hands the whole queue, the connection string and the user ID to the data service in one
        ''' call. It returns True only when WriteErrorMessages returns False and does not throw; a
        ''' thrown exception leaves the result False and the entries queued.
        ''' </summary>
        Private Function WriteQueueToDatabase() As Boolean
            Dim lvarError As ApplicationError
            Dim lvarErrorInfo As IErrorInfoBase
            Dim lvarRetVal As Boolean

            If mvarLogDataService Is Nothing Then
                Return False
            End If

            lvarError = Nothing

            If Monitor.TryEnter(Me, 500) Then
                'Call the specialized interface to write the message
                Try
                    lvarErrorInfo = lvarError
                    If Not mvarLogDataService.WriteErrorMessages(mvarLogConnectionString, mvarLogUserID, mvarErrorQueue, lvarErrorInfo) Then
                        If lvarError Is Nothing Then
                            lvarRetVal = True
                        End If
                    End If

                Catch ex As Exception
                    lvarError = New ApplicationError(ErrorTypeEnum.Exception, ErrorSeverityEnum.High, ex, MyBase.GetType().Name)
                End Try

                Monitor.Pulse(Me)
                Monitor.Exit(Me)
            End If

            Return lvarRetVal
        End Function

        ''' <summary>
        ''' Pushes the queue to the registered application. It returns False without locking when no
        ''' application is registered. It also returns False, without building an error, when the
        ''' application reports it is not operational, which keeps the entries for a later flush or
        ''' for a pull through RequestQueueMembers.
        ''' </summary>
        Private Function WriteQueueToApplication() As Boolean
            Dim lvarWriteFailed As Boolean
            Dim lvarRetVal As Boolean
            Dim lvarError As ApplicationError

            lvarWriteFailed = (mvarLogApplication Is Nothing)

            If lvarWriteFailed Then
                ' do not write anything
                Return False
            End If

            ' try to give the queue to the application for processing
            If Monitor.TryEnter(Me, 500) Then
                Try
                    ' do the writing to the app here
                    If mvarLogApplication.IsOperational Then
                        If mvarLogApplication.AddQueueMembers(mvarErrorQueue) Then
                            lvarRetVal = True
                        Else
                            ' Err.Number comes from the Visual Basic Err object, not from
                            ' AddQueueMembers; the result stays False, so the batch is kept.
                            lvarError = New ApplicationError("Error log queue", System.Environment.UserName, System.Environment.MachineName, mvarLogUserID, ErrorTypeEnum.Exception, ErrorSeverityEnum.High, Err.Number, "Could not add queued errors to the target application", MyBase.GetType().Name, MyBase.GetType().Name)
                        End If
                    End If

                Catch ex As Exception
                    lvarError = New ApplicationError(ErrorTypeEnum.Exception, ErrorSeverityEnum.High, ex, MyBase.GetType().Name)
                End Try

                Monitor.Pulse(Me)
                Monitor.Exit(Me)
            End If

            Return lvarRetVal
        End Function

        ''' <summary>
        ''' Concatenates every queued entry in the chosen format with no separator between entries,
        ''' so any line breaks must come from ToText, ToXML or ToHtml. 32000 is only the
        ''' StringBuilder's starting capacity, and it grows as needed.
        ''' </summary>
        Private Function PrepareFileData() As String
            Dim lvarError As IErrorInfoBase
            Dim lvarTextOut As StringBuilder

            lvarTextOut = New StringBuilder(32000)

            'generate the output for the file
            Select Case mvarErrorLogFormat
                Case ErrorLogFormatEnum.Text
                    For Each lvarError In mvarErrorQueue
                        lvarTextOut.Append(lvarError.ToText(LogTarget))
                    Next
                    Exit Select

                Case ErrorLogFormatEnum.RawXML
                    For Each lvarError In mvarErrorQueue
                        lvarTextOut.Append(lvarError.ToXML())
                    Next
                    Exit Select

                Case ErrorLogFormatEnum.HTML
                    For Each lvarError In mvarErrorQueue
                        lvarTextOut.Append(lvarError.ToHtml())
                    Next
                    Exit Select

                Case Else
                    ' Unknown format.
            End Select

            Return lvarTextOut.ToString()
        End Function

        ''' <summary>
        ''' Handles the application's UnregisterListener event by detaching both handlers and
        ''' dropping the reference, so later writes to the Application target return False. A second
        ''' call finds Nothing and returns at once.
        ''' </summary>
        Private Sub UnregisterLogApplication()

            If mvarLogApplication Is Nothing Then
                ' we do not have a target object
                Exit Sub
            End If

            ' remove the reference to the object
            RemoveHandler mvarLogApplication.RequestQueueMembers, AddressOf WriteQueueToApplicationHandler
            RemoveHandler mvarLogApplication.UnregisterListener, AddressOf UnregisterLogApplication

            mvarLogApplication = Nothing
        End Sub

        ''' <summary>
        ''' Handles RequestQueueMembers, which lets the application pull the batch outside the timer
        ''' cycle. It waits at most 500 ms for the lock and on success resets the queue, but unlike
        ''' WriteQueuedMessages it does not raise LogChanged.
        ''' </summary>
        Private Sub WriteQueueToApplicationHandler()
            Dim lvarOk As Boolean

            If Not Monitor.TryEnter(Me, 500) Then
                Exit Sub
            End If

            Try
                ' write everything to the target app
                lvarOk = WriteQueueToApplication()

                If lvarOk Then
                    Call ResetQueue()
                End If

            Finally
                Monitor.Exit(Me)
            End Try
        End Sub
#End Region

#Region " IDisposable Support "
        ''' <summary>
        ''' Flushes synchronously on the caller's thread through the same target logic. It neither
        ''' cancels the LogWriter thread nor unsubscribes from the application, so a writer thread
        ''' that is still sleeping calls WriteQueuedMessages again when its interval ends.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Call WriteQueuedMessages()
        End Sub
#End Region


        Partial Private Class LogWriter

            ''' <summary>
            ''' RunThread replaces this reference only after the previous thread has ended.
            ''' </summary>
            Private mvarThread As System.Threading.Thread
            ''' <summary>
            ''' Used both to read Interval and as the lock object shared with the parent's own
            ''' Monitor calls.
            ''' </summary>
            Private mvarParent As ErrorLogQueue
            ''' <summary>
            ''' Set only by CancelThread and cleared again by each RunThread.
            ''' </summary>
            Private mvarIsCancelled As Boolean

            Public Sub New(ByRef Parent As ErrorLogQueue)
                MyBase.New()

                Me.mvarParent = Parent
            End Sub

            ''' <summary>
            ''' False before the first RunThread and after the thread has finished its single write.
            ''' </summary>
            Public ReadOnly Property IsAlive() As Boolean
                Get
                    If Not mvarThread Is Nothing Then
                        ' the thread state tells whether it is still running
                        IsAlive = mvarThread.IsAlive()

                    Else
                        ' is not initialised
                        IsAlive = False
                    End If

                End Get
            End Property

            ''' <summary>
            ''' Starts the writer thread unless one is running: it waits the parent's Interval in
            ''' seconds, then writes what the queue holds.
            ''' </summary>
            Public Sub RunThread()
                ' Because the first Add starts the timer and later Adds are ignored until that
                ' thread ends, a batch is written about Interval seconds after its first error,
                ' not after its latest one.
                If IsAlive Then Exit Sub
                mvarIsCancelled = False
                mvarThread = New System.Threading.Thread(AddressOf WriteAfterInterval)
                ' Background threads do not keep the process alive, so a batch still waiting when
                ' the process exits is not written unless Dispose flushed it.
                mvarThread.IsBackground = True
                mvarThread.Start()
            End Sub

            Private Sub WriteAfterInterval()
                ' Interval is in seconds, so 60 gives Sleep(60000). The product is an Integer, so
                ' an Interval above 2147483 seconds overflows.
                System.Threading.Thread.Sleep(CInt(mvarParent.Interval) * 1000)
                ' SyncLock waits without a timeout, unlike the 500 ms attempts inside, and it
                ' takes the same monitor, so the TryEnter in WriteQueuedMessages re-enters at
                ' once.
                SyncLock mvarParent
                    mvarParent.WriteQueuedMessages()
                End SyncLock
            End Sub

            Public ReadOnly Property IsCancelled() As Boolean
                Get
                    Return mvarIsCancelled
                End Get
            End Property

            ''' <summary>
            ''' Aborts and joins a running thread and returns True only in that case. If no thread
            ''' is alive, it returns the flag unchanged, which is False after any RunThread.
            ''' Exceptions from Abort or Join are swallowed, and the flag keeps its earlier value.
            ''' </summary>
            Public Function CancelThread() As Boolean

                Try
                    If Not mvarThread Is Nothing Then
                        If mvarThread.IsAlive() Then
                            Call mvarThread.Abort()

                            ' Join blocks until the aborted thread has unwound, including leaving
                            ' any SyncLock it held on the parent.
                            mvarThread.Join()

                            mvarIsCancelled = True
                        End If
                    End If

                Catch ex As Exception
                    ' catch the possible exception in case the thread could not finish
                    ' or was not started

                End Try

                ' the function returns the current state of the joined thread
                Return mvarIsCancelled
            End Function
        End Class
    End Class
End Namespace
