' Wraps one network resource, exposing its name and comment and lazily listing the domain and
' group containers beneath it. Domains and Groups each build a NetworkEnumeration over the wrapped
' resource with a different display type, wrap each returned structure as a Domain or Group, and
' cache the list behind a flag. Resource notifications from the current enumeration are re-raised
' as this class's own ResourceFound event.
Imports Cydalio.Common.Network.NetResource
Namespace Network
Public Class Network
	Friend Event ResourceFound(ByVal Resource As NetResource)
	Private WithEvents mvarNetworkEnumeration As NetworkEnumeration
	Private mvarNetworkResource As NetResource
	Private mvarDomains As ArrayList
	Private mvarGroups As ArrayList
	Private mvarIsDomainEnumerated As Boolean
	Private mvarIsGroupEnumerated As Boolean
	Friend Sub New(ByVal NetworkResource As NetResource)
		mvarNetworkResource = NetworkResource
		mvarDomains = New System.Collections.ArrayList
		mvarGroups = New System.Collections.ArrayList
	End Sub

	Public ReadOnly Property DisplayName() As String
		Get
		
			Dim lResource As NetResourceStructure = mvarNetworkResource.ToStructure
			' A UNC-style name such as \\SERVER is returned as SERVER, because Mid is 1-based and
			' position 3 skips both backslashes; other names are returned unchanged.
			If Left(lResource.RemoteName, 2) = "\\" Then
				lResource = mvarNetworkResource.ToStructure
				Return CType(Mid(lResource.RemoteName, 3), String)
			Else
				lResource = mvarNetworkResource.ToStructure
				Return lResource.RemoteName
			End If
		
		End Get
	End Property
	Public ReadOnly Property Description() As String
		Get
			Return CType(mvarNetworkResource.ToStructure.Comment, String)
		End Get
	End Property
	Public ReadOnly Property Domains() As System.Collections.ArrayList
		Get
		
			Dim lResource As NetResourceStructure
			Dim lScope As ResourceScopeEnum
			Dim lType As ResourceTypeEnum
			Dim lUsage As ResourceUsageEnum
			Dim lDisplay As ResourceDisplayTypeEnum
			Dim lDomain As Domain
			Dim lEnumerator As IEnumerator
			' The first call enumerates and later calls return the same cached list. The flag is
			' set only after the loop ends, so if enumeration throws, the next call starts over
			' with a fresh list.
			If mvarIsDomainEnumerated = False Then
				mvarDomains = New System.Collections.ArrayList
				lScope = ResourceScopeEnum.RESOURCE_GLOBALNET
				lType = ResourceTypeEnum.RESOURCETYPE_ANY
				lUsage = ResourceUsageEnum.RESOURCEUSAGE_CONTAINER
				lDisplay = ResourceDisplayTypeEnum.RESOURCEDISPLAYTYPE_DOMAIN
				' Enumerate all the domains.
				mvarNetworkEnumeration = New NetworkEnumeration(mvarNetworkResource, lScope, lType, lUsage, lDisplay)
				' Because the field is WithEvents, assigning a new enumeration just above moved
				' the ResourceFound handler onto it, so events from any earlier enumeration are no
				' longer relayed.
				lEnumerator = mvarNetworkEnumeration.GetEnumerator
				Do While lEnumerator.MoveNext
					lResource = CType(lEnumerator.Current, NetResourceStructure)
					' Domain receives the object form produced by ToObject, not the raw structure.
					lDomain = New Domain(lResource.ToObject())
					mvarDomains.Add(lDomain)
				Loop
				mvarIsDomainEnumerated = True
			
			End If

	
			Return mvarDomains
			
		
		End Get
	End Property
	Public ReadOnly Property Groups() As System.Collections.ArrayList
		Get

			Dim lResource As NetResourceStructure
			Dim lScope As ResourceScopeEnum
			Dim lType As ResourceTypeEnum
			Dim lUsage As ResourceUsageEnum
			Dim lDisplay As ResourceDisplayTypeEnum
			Dim lGroup As Group
			Dim lEnumerator As IEnumerator
			' Groups uses the same caching and retry behaviour as Domains, but filters to group
			' containers.
			If mvarIsGroupEnumerated = False Then
				mvarGroups = New System.Collections.ArrayList
				lScope = ResourceScopeEnum.RESOURCE_GLOBALNET
				lType = ResourceTypeEnum.RESOURCETYPE_ANY
				lUsage = ResourceUsageEnum.RESOURCEUSAGE_CONTAINER
				lDisplay = ResourceDisplayTypeEnum.RESOURCEDISPLAYTYPE_GROUP
				' Enuemrate all the groups within all the domains.
				mvarNetworkEnumeration = New NetworkEnumeration(mvarNetworkResource, lScope, lType, lUsage, lDisplay)
				lEnumerator = mvarNetworkEnumeration.GetEnumerator
				Do While lEnumerator.MoveNext
					lResource = CType(lEnumerator.Current, NetResourceStructure)
					lGroup = New Group(lResource.ToObject())
					mvarGroups.Add(lGroup)
				Loop
				mvarIsGroupEnumerated = True

			End If


			Return mvarGroups
		End Get
	End Property
	Private Sub mvarNetworkEnumeration_ResourceFound(ByVal Resource As NetResource) Handles mvarNetworkEnumeration.ResourceFound
         
		' The event is Friend, so only code in the same assembly can handle the relayed
		' notification.
		RaiseEvent ResourceFound(Resource)
        
	End Sub
End Class
End Namespace
