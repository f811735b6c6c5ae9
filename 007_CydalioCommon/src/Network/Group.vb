' Wraps one network resource that stands for a group of computers, exposing its name and comment,
' and builds the list of servers beneath it on first request. Servers runs a NetworkEnumeration
' and turns each result into a Server, caching the list for later calls. While it runs, each
' ResourceFound event from the enumeration is passed out as this group's own ResourceFound.
Namespace Network
    Public Class Group
        'A group represents an administrator-defined collection of computers
        'that can be managed as a unit.
#Region " Events "
        ''' <summary>
        ''' Raised only while Servers is enumerating, once per resource the enumeration reports.
        ''' </summary>
        Friend Event ResourceFound(ByVal Resource As NetResource)
#End Region

        ''' <summary>
        ''' Declared WithEvents so the handler at the bottom receives the enumeration's
        ''' ResourceFound.
        ''' </summary>
        Private WithEvents mvarNetworkEnumeration As NetworkEnumeration
        Private mvarNetworkResource As NetResource
        Private mvarServers As ArrayList
        ''' <summary>
        ''' Once True, Servers returns the cached list and never enumerates again.
        ''' </summary>
        Private mvarIsServerEnumerated As Boolean

        Friend Sub New(ByVal NetworkResource As NetResource)
            mvarNetworkResource = NetworkResource
            mvarServers = New ArrayList
        End Sub

        Public ReadOnly Property NetworkName() As String
            Get
                NetworkName = mvarNetworkResource.ToStructure.RemoteName
            End Get
        End Property

        Public ReadOnly Property DisplayName() As String
            Get
                'Retrieve a network name.
                Dim Name As String

                'Get the base name of the server.
                If Left(mvarNetworkResource.ToStructure.RemoteName, 2) = "\\" Then
                    'Take anything but the leading "\\".
                    Name = CStr(Mid(mvarNetworkResource.ToStructure.RemoteName, 3))
                Else
                    Name = mvarNetworkResource.ToStructure.RemoteName
                End If

                Return Name
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                Return mvarNetworkResource.ToStructure.Comment
            End Get
        End Property

        Public ReadOnly Property Servers() As ArrayList
            Get
                If mvarIsServerEnumerated Then
                    ' The same ArrayList is returned each time, so changes a caller makes to it
                    ' persist in the cache.
                    Return mvarServers
                Else
                    'if servers have not already been enumerated then do it now.
                    mvarServers = New ArrayList
                    ' These filters ask for server containers anywhere on the global network.
                    Dim ResourceScope As ResourceScopeEnum = ResourceScopeEnum.RESOURCE_GLOBALNET
                    Dim ResourceType As ResourceTypeEnum = ResourceTypeEnum.RESOURCETYPE_ANY
                    Dim ResourceUsage As ResourceUsageEnum = ResourceUsageEnum.RESOURCEUSAGE_CONTAINER
                    Dim ResourceDisplayType As ResourceDisplayTypeEnum = ResourceDisplayTypeEnum.RESOURCEDISPLAYTYPE_SERVER

                    mvarNetworkEnumeration = New NetworkEnumeration(mvarNetworkResource, ResourceScope, ResourceType, ResourceUsage, ResourceDisplayType)

                    For Each NetResource As NetResource.NetResourceStructure In Me.mvarNetworkEnumeration

                        'Add the servers.
                        Dim Server As New Server(NetResource.ToObject)
                        mvarServers.Add(Server)
                    Next

                    ' Set only after the loop finishes, so an exception during enumeration leaves
                    ' it False and the next access starts again.
                    mvarIsServerEnumerated = True
                    Return mvarServers
                End If
            End Get
        End Property


        Private Sub mvarNetworkEnumeration_ResourceFound(ByVal Resource As NetResource) _
        Handles mvarNetworkEnumeration.ResourceFound
            'Pass the event out.
            RaiseEvent ResourceFound(Resource)
        End Sub
    End Class

End Namespace
