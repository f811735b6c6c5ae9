Option Explicit On

Namespace Network
    ''' <summary>
    ''' Describes one server and classifies its name as a domain, a workgroup or another network.
    ''' Classification happens once in the constructor and the properties are read-only, so it never
    ''' changes afterwards.
    ''' </summary>
    Public Class ServerInfo

        Private mvarDomain As String
        Private mvarServer As String
        Private mvarInstance As String
        Private mvarIsWorkgroup As Boolean
        Private mvarIsOnOtherNetwork As Boolean

        ''' <summary>
        ''' Domains are checked before workgroups, so a name on both lists counts as a domain. The
        ''' instance is always "(default)" here.
        ''' </summary>
        Public Sub New(ByVal DomainName As String, ByVal ServerName As String)
            Dim domains() As String
            Dim blnFound As Boolean
            Dim helper As Helper
            Dim strDomain As String
            Dim workgroups() As String

            ' Both lists are fetched again on every construction.
            helper = New Helper
            domains = CType(helper.GetDomains, String())
            workgroups = CType(helper.GetWorkgroups, String())
            'loop through domains to find 
            'the one that matches
            For Each strDomain In domains
                If strDomain = DomainName Then
                    Me.mvarDomain = DomainName
                    Exit For
                End If
            Next
            'if it is not a domain, look for it
            'among the workgroups
            If Me.mvarDomain = "" Then
                ' An unset string compares equal to "" in VB, so workgroups are searched only when
                ' no domain matched.
                For Each strDomain In workgroups
                    If strDomain = DomainName Then
                        Me.mvarDomain = ""
                        blnFound = True
                        Me.mvarIsWorkgroup = True
                        Me.mvarIsOnOtherNetwork = False
                        Exit For
                    End If
                Next
                'if it is not found yet then it must
                'be on another network
                If Not blnFound Then
                    ' Any name on neither list, including an empty name, is treated as being on
                    ' another network.
                    Me.mvarIsOnOtherNetwork = True
                End If
            Else
                Me.mvarIsWorkgroup = False
                Me.mvarIsOnOtherNetwork = False
            End If
            Me.mvarServer = ServerName
            Me.mvarInstance = "(default)"
        End Sub

        ''' <summary>
        ''' Same classification as the two-argument constructor, plus an explicit instance name.
        ''' </summary>
        Public Sub New(ByVal DomainName As String, ByVal ServerName As String, ByVal Instance As String)
            Dim domains() As String
            Dim blnFound As Boolean
            Dim helper As Helper
            Dim strDomain As String
            Dim workgroups() As String

            helper = New Helper
            domains = CType(helper.GetDomains, String())
            workgroups = CType(helper.GetWorkgroups, String())
            'loop through domains to find 
            'the one that matches
            For Each strDomain In domains
                If strDomain = DomainName Then
                    Me.mvarDomain = DomainName
                    Exit For
                End If
            Next
            'if it is not a domain, look for it
            'among the workgroups
            If Me.mvarDomain = "" Then
                For Each strDomain In workgroups
                    If strDomain = DomainName Then
                        Me.mvarDomain = ""
                        blnFound = True
                        Me.mvarIsWorkgroup = True
                        Me.mvarIsOnOtherNetwork = False
                        Exit For
                    End If
                Next
                'if it is not found yet then it must
                'be on another network
                If Not blnFound Then
                    Me.mvarIsOnOtherNetwork = True
                End If
            Else
                Me.mvarIsWorkgroup = False
                Me.mvarIsOnOtherNetwork = False
            End If
            'set instance 
            If Instance = "" Then
                ' Empty or Nothing becomes "(default)", the marker that DataConnectionName
                ' recognises as the default instance.
                Instance = "(default)"
            End If
            Me.mvarServer = ServerName
            Me.mvarInstance = Instance
        End Sub

        Public ReadOnly Property Domain() As String
            Get
                Return mvarDomain
            End Get
        End Property

        Public ReadOnly Property Server() As String
            Get
                Return mvarServer
            End Get
        End Property

        Public ReadOnly Property Instance() As String
            Get
                Return mvarInstance
            End Get
        End Property

        Public ReadOnly Property IsWorkgroup() As Boolean
            Get
                Return mvarIsWorkgroup
            End Get
        End Property

        Public ReadOnly Property IsOnOtherNetwork() As Boolean
            Get
                Return mvarIsOnOtherNetwork
            End Get
        End Property

        Public ReadOnly Property QualifiedName() As String
            Get
                Dim strQualifiedName As String
                If Not (Me.mvarDomain = "") Then
                    ' Only a found domain is kept, and it is never on another network.
                    strQualifiedName = Me.mvarDomain & "\" & Me.mvarServer
                Else
                    ' With no domain, the bare server name is used.
                    strQualifiedName = Me.mvarServer
                End If
                Return strQualifiedName
            End Get
        End Property

        ''' <summary>
        ''' The result is the server name, with the instance appended only for a named instance.
        ''' </summary>
        Public ReadOnly Property DataConnectionName() As String
            Get
                Dim strDataConnectionName As String
                'if not using the default instance,
                'we must specify the instance name.
                'otherwise, we do not need to specify the
                'instance name in the connection, we just
                'default to the server. So, if we are
                'using the default instance, only use the
                'server name as the connection name
                If Not (Me.mvarInstance = "") Then
                    ' For example, server "SQL01" with "(default)" gives "SQL01", and with
                    ' instance "REPORTS" gives "SQL01\REPORTS".
                    If Me.mvarInstance = "(default)" Then
                        strDataConnectionName = Me.mvarServer
                    Else
                        strDataConnectionName = Me.mvarServer & "\" & Me.mvarInstance
                    End If
                Else
                    strDataConnectionName = Me.mvarServer
                End If
                Return strDataConnectionName
            End Get
        End Property

        ''' <summary>
        ''' Resolution failures return "" instead of throwing, so callers must allow for an empty
        ''' name.
        ''' </summary>
        Public ReadOnly Property DnsName() As String
            Get
                Dim strDnsName As String
                'check if mvarserver is dns name
                If DnsHelper.IsValidDnsName(Me.mvarServer) Then
                    'check to see if server is ip address
                    If IsNumeric(Left(Me.mvarServer, 3)) Then
                        Try
                            strDnsName = DnsHelper.GetRemoteHostName(Me.mvarServer)
                        Catch ex As Exception
                            strDnsName = ""
                        End Try
                    Else
                        strDnsName = Me.mvarServer
                    End If
                Else
                    'if not a dns name, try and resolve
                    Try
                        strDnsName = DnsHelper.GetRemoteHostName(Me.mvarServer)
                    Catch ex As Exception
                        strDnsName = ""
                    End Try
                End If
                Return strDnsName
            End Get
        End Property

        ''' <summary>
        ''' Always returns at least one element. On failure this is a single "" rather than an
        ''' exception or an empty array.
        ''' </summary>
        Public ReadOnly Property IPAddress() As String()
            Get
                Dim addresses() As String
                Dim address() As String
                If DnsHelper.IsValidDnsName(Me.mvarServer) Then
                    'if server is already an ip address, use it
                    If IsNumeric(Left(Me.mvarServer, 3)) Then
                        ReDim address(0)
                        address(0) = Me.mvarServer
                        addresses = address
                    Else
                        Try
                            addresses = DnsHelper.GetRemoteHostIPAddress(Me.mvarServer)
                        Catch ex As Exception
                            ReDim address(0)
                            address(0) = ""
                            addresses = address
                        End Try
                    End If
                Else
                    Try
                        addresses = DnsHelper.GetRemoteHostIPAddress(Me.mvarServer)
                    Catch ex As Exception
                        ReDim address(0)
                        address(0) = ""
                        addresses = address
                    End Try
                End If
                Return addresses
            End Get
        End Property

    End Class
End Namespace
