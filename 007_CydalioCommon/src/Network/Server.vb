' Wraps one network resource, reading its remote name and comment, and lists the disk shares and
' print shares reachable under it. Shares and Printers each build a NetworkEnumeration over the
' wrapped resource on first read. They turn every enumerated structure into a Share or Printer and
' cache the list behind a flag, so later reads return the same ArrayList. Both listings use one
' enumeration field, and its ResourceFound events are passed on as this class's own event.
Imports System.DirectoryServices
Namespace Network
Public Class Server


    ''' <summary>
    ''' Declared WithEvents so the handler at the end receives its events; it holds whichever
    ''' enumeration ran last, the share one or the printer one.
    ''' </summary>
    Private WithEvents mvarNetworkEnumeration As NetworkEnumeration
    Private mvarNetworkResource As NetResource
    Private mvarShares As ArrayList
    Private mvarPrinters As ArrayList
    ''' <summary>
    ''' Set only after a full enumeration loop completes, so a loop that throws leaves the flag
    ''' False and the next read rebuilds the list from empty.
    ''' </summary>
    Private mvarIsShareEnumerated As Boolean
    Private mvarIsPrinterEnumerated As Boolean
    Friend Event ResourceFound(ByVal Resource As NetResource)

    Friend Sub New(ByVal NetworkResource As NetResource)
        mvarShares = New ArrayList
        mvarPrinters = New ArrayList
        mvarNetworkResource = NetworkResource
    End Sub

    Public ReadOnly Property NetworkName() As String
        Get
            Dim NRS As NetResource.NetResourceStructure
            NRS = mvarNetworkResource.ToStructure
            Return NRS.RemoteName
        End Get
    End Property
    Public ReadOnly Property DisplayName() As String
        Get
            Dim NRS As NetResource.NetResourceStructure
            Dim bIsNetWork As Boolean
            NRS = mvarNetworkResource.ToStructure
            ' A name such as "\\HOST" loses its leading double backslash and yields "HOST"; any
            ' other name is returned unchanged.
            bIsNetWork = Left(NRS.RemoteName, 2) = "\\"
            If bIsNetWork Then
                NRS = mvarNetworkResource.ToStructure
                Return Mid(NRS.RemoteName, 3)
            Else
                NRS = mvarNetworkResource.ToStructure
                Return NRS.RemoteName
            End If
        End Get
    End Property
    Public ReadOnly Property Description() As String
        Get
            Dim NRS As NetResource.NetResourceStructure
            NRS = mvarNetworkResource.ToStructure
            Return NRS.Comment
        End Get
    End Property
    Public ReadOnly Property Shares() As ArrayList
        Get
            Dim ResourceDisplayType As ResourceDisplayTypeEnum
            Dim NetworkEnumeration As IEnumerator
            Dim NRS As NetResource.NetResourceStructure
            Dim ResourceScope As ResourceScopeEnum
            Dim NR As Share
            Dim ResourceType As ResourceTypeEnum
            Dim ResourceUsage As ResourceUsageEnum

            ' On the first read only, enumerate connectable disk shares under the wrapped
            ' resource; later reads skip straight to returning the cached list.
            If mvarIsShareEnumerated = False Then
                mvarShares = New ArrayList
                ResourceScope = ResourceScopeEnum.RESOURCE_GLOBALNET
                ResourceType = ResourceTypeEnum.RESOURCETYPE_DISK
                ResourceUsage = ResourceUsageEnum.RESOURCEUSAGE_CONNECTABLE
                ResourceDisplayType = ResourceDisplayTypeEnum.RESOURCEDISPLAYTYPE_SHARE
                mvarNetworkEnumeration = New NetworkEnumeration(mvarNetworkResource, ResourceScope, ResourceType, ResourceUsage, ResourceDisplayType)

                NetworkEnumeration = mvarNetworkEnumeration.GetEnumerator
                Do While NetworkEnumeration.MoveNext
                    ' Each item is unboxed to a NetResourceStructure and turned back into a
                    ' NetResource through ToObject before being wrapped as a Share.
                    NRS = CType(NetworkEnumeration.Current, NetResource.NetResourceStructure)
                    NR = New Share(NRS.ToObject)
                    mvarShares.Add(NR)
                Loop
                mvarIsShareEnumerated = True
            End If
            Return mvarShares
        End Get
    End Property
    Public ReadOnly Property Printers() As ArrayList
        Get
            Dim ResourceDisplayType As ResourceDisplayTypeEnum
            Dim NetworkEnumeration As IEnumerator
            Dim NRS As NetResource.NetResourceStructure
            Dim ResourceScope As ResourceScopeEnum
            Dim NR As Printer
            Dim ResourceType As ResourceTypeEnum
            Dim ResourceUsage As ResourceUsageEnum

            ' Same lazy pattern as Shares, but the enumeration is filtered to the print resource
            ' type and the items are wrapped as Printer objects.
            If mvarIsPrinterEnumerated = False Then
                mvarPrinters = New ArrayList
                ResourceScope = ResourceScopeEnum.RESOURCE_GLOBALNET
                ResourceType = ResourceTypeEnum.RESOURCETYPE_PRINT
                ResourceUsage = ResourceUsageEnum.RESOURCEUSAGE_CONNECTABLE
                ResourceDisplayType = ResourceDisplayTypeEnum.RESOURCEDISPLAYTYPE_SHARE
                mvarNetworkEnumeration = New NetworkEnumeration(mvarNetworkResource, ResourceScope, ResourceType, ResourceUsage, ResourceDisplayType)

                NetworkEnumeration = mvarNetworkEnumeration.GetEnumerator
                Do While NetworkEnumeration.MoveNext
                    NRS = CType(NetworkEnumeration.Current, NetResource.NetResourceStructure)
                    NR = New Printer(NRS.ToObject)
                    mvarPrinters.Add(NR)
                Loop
                mvarIsPrinterEnumerated = True
            End If
            Return mvarPrinters
        End Get
    End Property
    ''' <summary>
    ''' Passes each resource found by the current enumeration on to this class's listeners,
    ''' unchanged.
    ''' </summary>
    Private Sub mvarNetworkEnumeration_ResourceFound(ByVal Resource As NetResource) Handles mvarNetworkEnumeration.ResourceFound
        RaiseEvent ResourceFound(Resource)
    End Sub
End Class
End Namespace
