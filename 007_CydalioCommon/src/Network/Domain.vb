' Wraps one network resource that stands for a domain and exposes its UNC name, display name and
' comment, plus a list of servers. The server list is built on first read by enumerating the
' resource with server display type, then cached. ResourceFound events from the enumeration object
' are re-raised as this class's own ResourceFound event.
Option Explicit On

Namespace Network
    Public Class Domain
        Friend Event ResourceFound(ByVal Resource As NetResource)
        Private WithEvents mvarNetworkEnumeration As NetworkEnumeration
        Private mvarNetworkResource As NetResource
        Private mvarServers As ArrayList
        ''' <summary>
        ''' Set only after the enumeration loop completes, so an exception mid-loop leaves it False
        ''' and the next read of Servers rebuilds the list from scratch.
        ''' </summary>
        Private mvarIsServerEnumerated As Boolean
        Friend Sub New(ByVal NetworkResource As NetResource)
            Me.mvarNetworkResource = NetworkResource
            Me.mvarServers = New ArrayList
        End Sub
        Public ReadOnly Property NetworkName() As String
            Get
                ' Prefixes two backslashes to the remote name, e.g. "WORKGROUP" becomes
                ' "\\WORKGROUP".
                Return "\\" & mvarNetworkResource.ToStructure.RemoteName
            End Get
        End Property
        Public ReadOnly Property DisplayName() As String
            Get
                Dim Name As String
                Dim ResourceStructure As NetResource.NetResourceStructure
                Dim NameStructure As NetResource.NetResourceStructure
                Dim IsUncName As Boolean
                ResourceStructure = mvarNetworkResource.ToStructure
                ' Left and Mid are 1-based, so "\\CORP" gives Mid(...,3) = "CORP". Names without
                ' the prefix, including ones shorter than two characters, are returned unchanged.
                IsUncName = (Left(ResourceStructure.RemoteName, 2) = "\\")
                If IsUncName Then
                    NameStructure = mvarNetworkResource.ToStructure
                    Name = Mid(NameStructure.RemoteName, 3)
                Else
                    NameStructure = mvarNetworkResource.ToStructure
                    Name = NameStructure.RemoteName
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
                Dim ResourceScope As ResourceScopeEnum
                Dim ResourceType As ResourceTypeEnum
                Dim ResourceUsage As ResourceUsageEnum
                Dim ResourceDisplayType As ResourceDisplayTypeEnum
                Dim ResourceEnumerator As IEnumerator
                Dim ResourceStructure As NetResource.NetResourceStructure
                Dim Server As Server
                ' Later reads return the same ArrayList instance, so callers that modify it also
                ' change the cache.
                If Not Me.mvarIsServerEnumerated Then
                    Me.mvarServers = New ArrayList
                    ResourceScope = ResourceScopeEnum.RESOURCE_GLOBALNET
                    ResourceType = ResourceTypeEnum.RESOURCETYPE_ANY
                    ResourceUsage = ResourceUsageEnum.RESOURCEUSAGE_CONTAINER
                    ResourceDisplayType = ResourceDisplayTypeEnum.RESOURCEDISPLAYTYPE_SERVER
                    ' Assigning to the WithEvents field wires this enumeration's ResourceFound
                    ' event to the handler below.
                    Me.mvarNetworkEnumeration = New NetworkEnumeration(Me.mvarNetworkResource, ResourceScope, ResourceType, ResourceUsage, ResourceDisplayType)
                    ResourceEnumerator = CType(mvarNetworkEnumeration.GetEnumerator, IEnumerator)
                    Do While ResourceEnumerator.MoveNext()
                        ResourceStructure = CType(ResourceEnumerator.Current, NetResource.NetResourceStructure)
                        ' Each enumerated structure is converted back to a NetResource through
                        ' ToObject before it is wrapped in a Server.
                        Server = New Server(ResourceStructure.ToObject)
                        Me.mvarServers.Add(Server)
                    Loop
                    Me.mvarIsServerEnumerated = True
                End If
                Return Me.mvarServers
            End Get
        End Property
        ''' <summary>
        ''' Re-raises each resource reported by the current enumeration.
        ''' </summary>
        Private Sub mvarNetworkEnumeration_ResourceFound(ByVal Resource As NetResource) Handles mvarNetworkEnumeration.ResourceFound
            RaiseEvent ResourceFound(Resource)
        End Sub
    End Class
End Namespace
