' Lists the services and device drivers on the local machine or a named one, reads a service's
' status, and starts, stops or pauses a service, all through
' System.ServiceProcess.ServiceController. Each overload that takes a computer name first turns it
' into a machine name. A name that passes DnsHelper.IsValidDnsName becomes the first address that
' DnsHelper.GetRemoteHostIPAddress returns. Any other name, or a failed lookup, goes through
' Helper.GetServerName. The start, stop and pause methods read the current state with
' GetServiceState and send at most one command based on it, then poll GetServiceState every 500
' ms, up to 20 times, until the target state appears. The list methods discard errors from the
' service API and return Nothing, while the state and control methods rethrow them.
Imports System.ServiceProcess
Imports System.Threading

Namespace Network

    ''' <summary>
    ''' Every member is Shared and the class holds no fields, so nothing carries over from one call
    ''' to the next.
    ''' </summary>
    Public Class NTServiceController
        ''' <summary>
        ''' Get the current service list on the current computer.
        ''' </summary>
        ''' <remarks>If an error occurs, Nothing is returned.</remarks>
        Public Shared Function GetServiceList() As ServiceProcess.ServiceController()
            ' Starts as Nothing, so an exception from GetServices, which the empty Catch discards,
            ' leaves Nothing as the result.
            Dim sControllers() As ServiceProcess.ServiceController = Nothing
            Try
                sControllers = ServiceProcess.ServiceController.GetServices
            Catch ex As Exception
            End Try

            Return sControllers
        End Function

        ''' <summary>
        '''  Get the current service list by the computer name.
        ''' </summary>
        ''' <remarks>If an error occurs, Nothing is returned.</remarks>
        Public Shared Function GetServiceList(ByVal ComputerName As String) As ServiceProcess.ServiceController()
            Dim bIsSuccess As Boolean
            ' Stays String.Empty when the name passes the DNS check but resolution yields an empty
            ' array; GetServices is then called with an empty machine name, and anything it throws
            ' is discarded, giving Nothing.
            Dim sLocalComputerName As String = String.Empty
            Dim sControllers() As ServiceProcess.ServiceController = Nothing

            ' In Visual Basic a Nothing string compares equal to "", so both Nothing and an empty
            ' name take the local branch at the end.
            If (ComputerName <> "") Then
                Try
                    ' If a host resolves to two addresses, only the first is used as the machine
                    ' name; names that fail the DNS check are handed to Helper.GetServerName
                    ' instead.
                    bIsSuccess = DnsHelper.IsValidDnsName(ComputerName)
                    If (bIsSuccess = True) Then
                        Dim ipAddresses As String() = DnsHelper.GetRemoteHostIPAddress(ComputerName)
                        ' If GetRemoteHostIPAddress returns Nothing, GetLength throws and the
                        ' Catch below retries the name with Helper.GetServerName.
                        bIsSuccess = (ipAddresses.GetLength(0) > 0)
                        If (bIsSuccess = True) Then
                            sLocalComputerName = ipAddresses(0)
                        End If
                    Else
                        sLocalComputerName = Helper.GetServerName(ComputerName)
                    End If
                Catch ex As Exception
                    ' Any failure in the DNS path falls back to Helper.GetServerName; an exception
                    ' thrown by that call itself is not caught here and reaches the caller.
                    sLocalComputerName = Helper.GetServerName(ComputerName)
                End Try

                Try
                    ' Any exception from the lookup on the resolved machine is discarded, so the
                    ' caller sees Nothing rather than an error.
                    sControllers = ServiceProcess.ServiceController.GetServices(sLocalComputerName)
                Catch ex As Exception
                End Try
            Else
                ' Delegates to the parameterless overload, so the local list follows the same
                ' Nothing-on-error rule.
                sControllers = GetServiceList()
            End If

            Return sControllers
        End Function

        ''' <summary>
        ''' Get the current device list on the current computer.
        ''' </summary>
        ''' <remarks>If an error occurs, Nothing is returned.</remarks>
        Public Shared Function GetDriverList() As ServiceProcess.ServiceController()
            ' Same pattern as GetServiceList, but GetDevices returns device driver services rather
            ' than ordinary services.
            Dim sControllers() As ServiceProcess.ServiceController = Nothing
            Try
                sControllers = ServiceProcess.ServiceController.GetDevices
            Catch ex As Exception
            End Try

            Return sControllers
        End Function

        ''' <summary>
        ''' Get the current device list by the computer name.
        ''' </summary>
        ''' <remarks>If an error occurs, Nothing is returned.</remarks>
        Public Shared Function GetDriverList(ByVal ComputerName As String) As ServiceProcess.ServiceController()
            Dim bIsSuccess As Boolean
            Dim sLocalComputerName As String = ""
            Dim sControllers() As ServiceProcess.ServiceController = Nothing

            ' Resolution here repeats the steps of GetServiceList(ComputerName) exactly, including
            ' the Helper.GetServerName fallback and the empty name when no address is found, so a
            ' change to one belongs in the other as well.
            If (ComputerName <> "") Then
                Try
                    ' Determine if the ComputerName is a valid dns name
                    bIsSuccess = DnsHelper.IsValidDnsName(ComputerName)
                    If (bIsSuccess = True) Then
                        Dim ipAddresses As String() = DnsHelper.GetRemoteHostIPAddress(ComputerName)
                        bIsSuccess = (ipAddresses.GetLength(0) > 0)
                        If (bIsSuccess = True) Then
                            sLocalComputerName = ipAddresses(0)
                        End If
                    Else
                        sLocalComputerName = Helper.GetServerName(ComputerName)
                    End If
                Catch ex As Exception
                    sLocalComputerName = Helper.GetServerName(ComputerName)
                End Try

                Try
                    ' Lookup exceptions are discarded here too, returning Nothing.
                    sControllers = ServiceProcess.ServiceController.GetDevices(sLocalComputerName)
                Catch ex As Exception
                End Try
            Else
                ' An empty or Nothing name lists the local drivers through the parameterless
                ' overload.
                sControllers = GetDriverList()
            End If

            Return sControllers
        End Function

        ''' <summary>
        ''' Reads the status through a fresh controller that is closed on both paths; unlike the
        ''' list methods, errors such as an unknown service name are rethrown rather than turned
        ''' into a default value.
        ''' </summary>
        Public Shared Function GetServiceState(ByVal ServiceName As String) As ServiceProcess.ServiceControllerStatus
            ' The Stopped starting value is overwritten on every successful path, and every
            ' failure rethrows, so callers never receive it as a fallback.
            Dim scsState As ServiceProcess.ServiceControllerStatus = ServiceProcess.ServiceControllerStatus.Stopped
            Dim scController As New ServiceProcess.ServiceController

            Try
                scController.ServiceName = ServiceName
                ' Status queries the service when it is read, so a missing service or an
                ' unreachable machine surfaces on this line.
                scsState = scController.Status
                scController.Close()
            Catch ex As Exception
                scController.Close()
                Throw ex
            End Try

            GetServiceState = scsState
        End Function

        ''' <summary>
        ''' Resolves ComputerName with the same rules as the list methods but without their
        ''' empty-name check, so Nothing or an empty name goes straight to IsValidDnsName.
        ''' </summary>
        Public Shared Function GetServiceState(ByVal ComputerName As String, _
                                                 ByVal ServiceName As String) As ServiceProcess.ServiceControllerStatus
            Dim bIsSuccess As Boolean
            Dim sLocalComputerName As String = ""
            Dim ipAddresses() As String
            Dim scsState As ServiceProcess.ServiceControllerStatus = ServiceProcess.ServiceControllerStatus.Stopped
            Dim scController As ServiceProcess.ServiceController

            Try
                bIsSuccess = DnsHelper.IsValidDnsName(ComputerName)
                If (bIsSuccess = True) Then
                    ipAddresses = DnsHelper.GetRemoteHostIPAddress(ComputerName)
                    bIsSuccess = (ipAddresses.GetLength(0) > 0)
                    If (bIsSuccess = True) Then
                        sLocalComputerName = ipAddresses(0)
                    End If
                Else
                    sLocalComputerName = Helper.GetServerName(ComputerName)
                End If
            Catch ex As Exception
                sLocalComputerName = Helper.GetServerName(ComputerName)
            End Try

            scController = New ServiceProcess.ServiceController
            Try
                ' The resolved name or address becomes the target machine; an exception while
                ' setting it or reading Status closes the controller and reaches the caller.
                scController.MachineName = sLocalComputerName
                scController.ServiceName = ServiceName
                scsState = scController.Status
                scController.Close()
            Catch ex As Exception
                scController.Close()
                Throw ex
            End Try

            GetServiceState = scsState
        End Function

        ''' <summary>
        ''' Blocks the caller for up to about 10 seconds of polling, plus up to 10 more when the
        ''' service was still stopping, and returns True only once a poll sees Running.
        ''' </summary>
        Public Shared Function StartService(ByVal ServiceName As String) As Boolean
            Dim scController As ServiceProcess.ServiceController = Nothing
            Dim intTimer As Integer
            Dim scsState As ServiceProcess.ServiceControllerStatus

            Try
                ' This controller only sends commands; the state is read through GetServiceState,
                ' which opens and closes its own controller on each call.
                scController = New ServiceProcess.ServiceController
                scController.ServiceName = ServiceName
                scsState = GetServiceState(ServiceName)

                ' Running returns True at once without waiting. StartPending and ContinuePending
                ' send no command and go straight to the wait loop below. StopPending waits up to
                ' 10 seconds for Stopped and then starts the service.
                Select Case scsState
                    Case ServiceProcess.ServiceControllerStatus.Stopped
                        scController.Start()
                    Case ServiceProcess.ServiceControllerStatus.StartPending
                    Case ServiceProcess.ServiceControllerStatus.StopPending
                        scController.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(10))
                        scController.Start()
                    Case ServiceProcess.ServiceControllerStatus.Running
                        scController.Close()
                        Return True
                    Case ServiceProcess.ServiceControllerStatus.ContinuePending
                    ' PausePending and Paused send Continue only when the service allows pause and
                    ' continue; otherwise no command is sent, and the wait loop runs its full
                    ' course and returns False unless something else brings the service to
                    ' Running.
                    Case ServiceProcess.ServiceControllerStatus.PausePending
                        If (scController.CanPauseAndContinue = True) Then
                            scController.Continue()
                        End If
                    Case ServiceProcess.ServiceControllerStatus.Paused
                        If (scController.CanPauseAndContinue = True) Then
                            scController.Continue()
                        End If
                End Select
            Catch ex As Exception
                ' Errors from reading the flags or sending the command close the controller and
                ' reach the caller as exceptions, as does a service still stopping after the
                ' 10 seconds. Not reaching Running below is the only failure reported as False.
                If Not (scController Is Nothing) Then
                    scController.Close()
                End If
                Throw ex
            End Try

            ' Give enough time until it enter a ServiceControllerStatus.Running
            Do While (intTimer < 20)
                Thread.Sleep(500)
                ' An exception from this poll is outside any Try, so it leaves the method
                ' directly.
                scsState = GetServiceState(ServiceName)
                If (scsState = ServiceProcess.ServiceControllerStatus.Running) Then
                    Return True
                End If
                intTimer += 1
            Loop

            ' Reached only when none of the 20 polls saw Running.
            scController.Close()
            Return False
        End Function

        ''' <summary>
        ''' Same state handling and timings as the local StartService, aimed at the machine the name
        ''' resolves to; if resolution yields an empty array, the machine name stays empty rather
        ''' than failing here.
        ''' </summary>
        Public Shared Function StartService(ByVal ComputerName As String, ByVal ServiceName As String) As Boolean
            Dim intTimer As Integer
            Dim sLocalComputerName As String = ""
            Dim ipAddresses() As String
            Dim scController As ServiceProcess.ServiceController = Nothing
            Dim scsState As ServiceProcess.ServiceControllerStatus

            Try
                If (DnsHelper.IsValidDnsName(ComputerName) = True) Then
                    ipAddresses = DnsHelper.GetRemoteHostIPAddress(ComputerName)
                    If (ipAddresses.GetLength(0) > 0) Then
                        sLocalComputerName = ipAddresses(0)
                    End If
                Else
                    sLocalComputerName = Helper.GetServerName(ComputerName)
                End If
            Catch ex As Exception
                sLocalComputerName = Helper.GetServerName(ComputerName)
            End Try

            Try
                scController = New ServiceProcess.ServiceController
                scController.MachineName = sLocalComputerName
                scController.ServiceName = ServiceName
                ' The already resolved name goes to the two-argument GetServiceState, which runs
                ' it through DnsHelper or Helper.GetServerName a second time before reading the
                ' status.
                scsState = GetServiceState(sLocalComputerName, ServiceName)

                Select Case scsState
                    Case ServiceProcess.ServiceControllerStatus.Stopped
                        scController.Start()
                    Case ServiceProcess.ServiceControllerStatus.StartPending
                    Case ServiceProcess.ServiceControllerStatus.StopPending
                        scController.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(10))
                        scController.Start()
                    Case ServiceProcess.ServiceControllerStatus.Running
                        scController.Close()
                        Return True
                    Case ServiceProcess.ServiceControllerStatus.ContinuePending
                    ' As in the local overload, only Stopped, StopPending and, when allowed,
                    ' PausePending or Paused send a command; the other states go straight to the
                    ' wait.
                    Case ServiceProcess.ServiceControllerStatus.PausePending
                        If (scController.CanPauseAndContinue = True) Then
                            scController.Continue()
                        End If
                    Case ServiceProcess.ServiceControllerStatus.Paused
                        If (scController.CanPauseAndContinue = True) Then
                            scController.Continue()
                        End If
                End Select
            Catch ex As Exception
                If Not (scController Is Nothing) Then
                    scController.Close()
                End If
                Throw ex
            End Try

            ' Give enough time until it enter a ServiceControllerStatus.Running
            Do While (intTimer < 20)
                Thread.Sleep(500)
                scsState = GetServiceState(sLocalComputerName, ServiceName)
                If (scsState = ServiceProcess.ServiceControllerStatus.Running) Then
                    Return True
                End If
                intTimer += 1
            Loop

            scController.Close()
            Return False
        End Function

        ''' <summary>
        ''' Mirrors StartService with Stopped as the goal: Stopped returns True at once, StopPending
        ''' only waits, and every other state sends Stop when CanStop allows it.
        ''' </summary>
        Public Shared Function StopService(ByVal ServiceName As String) As Boolean
            Dim scController As ServiceProcess.ServiceController = Nothing
            Dim intTimer As Integer
            Dim scsState As ServiceProcess.ServiceControllerStatus

            Try
                scController = New ServiceProcess.ServiceController
                scController.ServiceName = ServiceName
                scsState = GetServiceState(ServiceName)

                Select Case scsState
                    Case ServiceProcess.ServiceControllerStatus.Stopped
                        scController.Close()
                        Return True
                    Case ServiceProcess.ServiceControllerStatus.StartPending, _
                         ServiceProcess.ServiceControllerStatus.Running, _
                         ServiceProcess.ServiceControllerStatus.ContinuePending, _
                         ServiceProcess.ServiceControllerStatus.PausePending, _
                         ServiceProcess.ServiceControllerStatus.Paused
                        ' A service that refuses Stop returns False at once instead of waiting,
                        ' unlike StartService, where a refused Continue still runs the full wait.
                        If (scController.CanStop = True) Then
                            scController.Stop()
                        Else
                            scController.Close()
                            Return False
                        End If
                    ' StopPending sends nothing, because the service is already moving toward
                    ' Stopped; the loop below only watches for it.
                    Case ServiceProcess.ServiceControllerStatus.StopPending
                End Select
            Catch ex As Exception
                If Not (scController Is Nothing) Then
                    scController.Close()
                End If
                Throw ex
            End Try

            ' Give enough time until it enter a ServiceControllerStatus.Stopped
            Do While (intTimer < 20)
                Thread.Sleep(500)
                scsState = GetServiceState(ServiceName)
                If (scsState = ServiceProcess.ServiceControllerStatus.Stopped) Then
                    Return True
                End If
                intTimer += 1
            Loop

            scController.Close()
            Return False
        End Function

        ''' <summary>
        ''' Same state rules and timings as StopService, aimed at the machine resolved from
        ''' ComputerName.
        ''' </summary>
        Public Shared Function StopService(ByVal ComputerName As String, ByVal ServiceName As String) As Boolean
            Dim intTimer As Integer
            Dim sLocalComputerName As String = ""
            Dim ipAddresses() As String
            Dim scController As ServiceProcess.ServiceController
            Dim scsState As ServiceProcess.ServiceControllerStatus

            Try
                If (DnsHelper.IsValidDnsName(ComputerName) = True) Then
                    ipAddresses = DnsHelper.GetRemoteHostIPAddress(ComputerName)
                    If (ipAddresses.GetLength(0) > 0) Then
                        sLocalComputerName = ipAddresses(0)
                    End If
                Else
                    sLocalComputerName = Helper.GetServerName(ComputerName)
                End If
            Catch ex As Exception
                sLocalComputerName = Helper.GetServerName(ComputerName)
            End Try

            Try
                scController = New ServiceProcess.ServiceController()
                scController.MachineName = sLocalComputerName
                scController.ServiceName = ServiceName
                ' As in the remote StartService, the resolved name is resolved again inside
                ' GetServiceState on this call and on every poll.
                scsState = GetServiceState(sLocalComputerName, ServiceName)

                Select Case scsState
                    Case ServiceProcess.ServiceControllerStatus.Stopped
                        scController.Close()
                        Return True
                    Case ServiceProcess.ServiceControllerStatus.StartPending, _
                         ServiceProcess.ServiceControllerStatus.Running, _
                         ServiceProcess.ServiceControllerStatus.ContinuePending, _
                         ServiceProcess.ServiceControllerStatus.PausePending, _
                         ServiceProcess.ServiceControllerStatus.Paused
                        If (scController.CanStop = True) Then
                            scController.Stop()
                        Else
                            scController.Close()
                            Return False
                        End If
                    Case ServiceProcess.ServiceControllerStatus.StopPending
                End Select
            Catch ex As Exception
                Throw ex
            End Try

            ' Give enough time until it enter a ServiceControllerStatus.Stopped
            Do While (intTimer < 20)
                Thread.Sleep(500)
                ' Polls the resolved machine, not the original ComputerName.
                scsState = GetServiceState(sLocalComputerName, ServiceName)
                If (scsState = ServiceProcess.ServiceControllerStatus.Stopped) Then
                    Return True
                End If
                intTimer += 1
            Loop

            scController.Close()
            Return False
        End Function

        ''' <summary>
        ''' Returns False for Stopped and StopPending, since a service that is not running cannot be
        ''' paused, and returns True at once when the service is already Paused.
        ''' </summary>
        Public Shared Function PauseService(ByVal ServiceName As String) As Boolean
            Dim scController As ServiceProcess.ServiceController
            Dim intTimer As Integer
            Dim scsState As ServiceProcess.ServiceControllerStatus

            Try
                scController = New ServiceProcess.ServiceController
                scController.ServiceName = ServiceName
                scsState = GetServiceState(ServiceName)

                Select Case scsState
                    Case ServiceProcess.ServiceControllerStatus.Stopped, _
                         ServiceProcess.ServiceControllerStatus.StopPending
                        scController.Close()
                        Return False
                    Case ServiceProcess.ServiceControllerStatus.StartPending, _
                         ServiceProcess.ServiceControllerStatus.Running, _
                         ServiceProcess.ServiceControllerStatus.ContinuePending
                        ' Pause is sent only when CanPauseAndContinue is True; a service that does
                        ' not support pausing returns False without waiting.
                        If (scController.CanPauseAndContinue = True) Then
                            scController.Pause()
                        Else
                            scController.Close()
                            Return False
                        End If
                    ' Visual Basic does not fall through from this empty Case into Paused, so
                    ' PausePending sends nothing and returns True only if a poll below sees
                    ' Paused.
                    Case ServiceProcess.ServiceControllerStatus.PausePending
                    Case ServiceProcess.ServiceControllerStatus.Paused
                        scController.Close()
                        Return True
                End Select
            Catch ex As Exception
                Throw ex
            End Try

            ' Give enough time until it enter a ServiceControllerStatus.Paused
            Do While (intTimer < 20)
                Thread.Sleep(500)
                scsState = GetServiceState(ServiceName)
                If (scsState = ServiceProcess.ServiceControllerStatus.Paused) Then
                    Return True
                End If
                intTimer += 1
            Loop

            scController.Close()
            Return False
        End Function

        ''' <summary>
        ''' Same state rules and timings as PauseService, with the name resolved first and the
        ''' resolved form used for every status read.
        ''' </summary>
        Public Shared Function PauseService(ByVal ComputerName As String, ByVal ServiceName As String) As Boolean
            Dim intTimer As Integer
            Dim sLocalComputerName As String = ""
            Dim ipAddresses() As String
            Dim scController As ServiceProcess.ServiceController = Nothing
            Dim scsState As ServiceProcess.ServiceControllerStatus

            Try
                If (DnsHelper.IsValidDnsName(ComputerName) = True) Then
                    ipAddresses = DnsHelper.GetRemoteHostIPAddress(ComputerName)
                    If (ipAddresses.GetLength(0) > 0) Then
                        sLocalComputerName = ipAddresses(0)
                    End If
                Else
                    sLocalComputerName = Helper.GetServerName(ComputerName)
                End If
            Catch ex As Exception
                sLocalComputerName = Helper.GetServerName(ComputerName)
            End Try

            Try
                scController = New ServiceProcess.ServiceController
                scController.MachineName = sLocalComputerName
                scController.ServiceName = ServiceName
                ' The resolved name is resolved again inside GetServiceState, as in the other
                ' remote overloads.
                scsState = GetServiceState(sLocalComputerName, ServiceName)

                Select Case scsState
                    Case ServiceProcess.ServiceControllerStatus.Stopped, _
                         ServiceProcess.ServiceControllerStatus.StopPending
                        scController.Close()
                        Return False
                    Case ServiceProcess.ServiceControllerStatus.StartPending, _
                         ServiceProcess.ServiceControllerStatus.Running, _
                         ServiceProcess.ServiceControllerStatus.ContinuePending
                        If (scController.CanPauseAndContinue = True) Then
                            scController.Pause()
                        Else
                            scController.Close()
                            Return False
                        End If
                    Case ServiceProcess.ServiceControllerStatus.PausePending
                    Case ServiceProcess.ServiceControllerStatus.Paused
                        scController.Close()
                        Return True
                End Select
            Catch ex As Exception
                ' The controller may still be Nothing here if its constructor threw, hence the
                ' check before Close.
                If Not (scController Is Nothing) Then
                    scController.Close()
                End If
                Throw ex
            End Try

            ' Give enough time until it enter a ServiceControllerStatus.Paused
            Do While (intTimer < 20)
                Thread.Sleep(500)
                scsState = GetServiceState(sLocalComputerName, ServiceName)
                If (scsState = ServiceProcess.ServiceControllerStatus.Paused) Then
                    Return True
                End If
                intTimer += 1
            Loop

            ' Reached after 20 polls without Paused; the service may still finish pausing later,
            ' but the caller sees False.
            scController.Close()
            Return False
        End Function
    End Class
End Namespace
