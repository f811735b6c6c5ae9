' Builds the list of top-level networks the first time Networks is read, then keeps returning that
' same cached list. Resources reported by the running enumeration are re-raised through this
' class's own event.
Namespace Network
Public Class Root

    ' Enumerates the top of the network provider side of the tree, Global Network,
    ' and passes on the events raised while resources are found.
    Friend Event ResourceFound(ByVal Resource As NetResource)

    Private WithEvents mvarNetworkEnumeration As NetworkEnumeration
    Private mvarNetworks As ArrayList
    ''' <summary>
    ''' Set only after the loop finishes, so if enumeration throws, the next read starts again with
    ''' a fresh list.
    ''' </summary>
    Private mvarIsNetworkEnumerated As Boolean

    Public Sub New()

        mvarNetworks = New ArrayList

    End Sub

    Public ReadOnly Property Networks() As ArrayList
        Get
            If mvarIsNetworkEnumerated = False Then
                Dim Network As Network
                mvarNetworks = New ArrayList
                Dim Resource As New NetResource
                With Resource
                    .Scope = ResourceScopeEnum.RESOURCE_GLOBALNET
                    .Type = ResourceTypeEnum.RESOURCETYPE_ANY
                    .Usage = ResourceUsageEnum.RESOURCEUSAGE_CONTAINER
                    .DisplayType = ResourceDisplayTypeEnum.RESOURCEDISPLAYTYPE_ROOT
                End With
                ' Assigning this WithEvents field attaches the handler below before MoveNext runs,
                ' so resources found during the loop are passed on.
                mvarNetworkEnumeration = New NetworkEnumeration(Resource, Resource.Scope, Resource.Type, Resource.Usage, Resource.DisplayType)
                Dim [Enum] As System.Collections.IEnumerator = mvarNetworkEnumeration.GetEnumerator()
                Dim Resource1 As NetResource.NetResourceStructure
                While [Enum].MoveNext()
                    ' Each item is cast back to the structure and wrapped in a Network, keeping
                    ' enumeration order.
                    Resource1 = CType([Enum].Current, NetResource.NetResourceStructure)
                    Network = New Network(Resource1.ToObject())
                    mvarNetworks.Add(Network)
                End While
                mvarIsNetworkEnumerated = True
                Return mvarNetworks
            Else
                Return mvarNetworks
            End If

        End Get
    End Property

    ''' <summary>
    ''' Forwards the resource unchanged.
    ''' </summary>
    Private Sub mvarEnumerateNetwork_ResourceFound(ByVal Resource As NetResource) Handles mvarNetworkEnumeration.ResourceFound
        RaiseEvent ResourceFound(Resource)
    End Sub

End Class
End Namespace
