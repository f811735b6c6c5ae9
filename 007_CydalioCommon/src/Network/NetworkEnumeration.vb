' Enumerates network resources below a parent resource, or at the top of the network, through the
' mpr.dll enumeration functions. The constructor only stores the parent and the filters.
' GetEnumerator runs the whole enumeration at once, raises ResourceFound for each entry it keeps,
' and returns an enumerator over the collected NetResourceStructure values. Each call to
' GetEnumerator queries the network again.
Imports System.Runtime.InteropServices

Namespace Network
    ''' <summary>
    ''' Lists the resources inside a network resource through WNetOpenEnum and WNetEnumResource
    ''' (mpr.dll), keeping those of the display type asked for; for RESOURCEDISPLAYTYPE_ROOT it lists
    ''' the top of the network. Raises ResourceFound for each resource it keeps.
    ''' </summary>
    Public Class NetworkEnumeration
        Implements IEnumerable

        Public Event ResourceFound(ByVal Resource As NetResource)

        ''' <summary>
        ''' Declared Auto so the character-set variant of each function matches the CharSet.Auto
        ''' layout of NetResourceStructure.
        ''' </summary>
        Private Declare Auto Function WNetOpenEnum Lib "mpr.dll" (ByVal dwScope As ResourceScopeEnum, ByVal dwType As ResourceTypeEnum, _
            ByVal dwUsage As ResourceUsageEnum, ByVal lpNetResource As IntPtr, ByRef lphEnum As IntPtr) As Integer
        Private Declare Auto Function WNetEnumResource Lib "mpr.dll" (ByVal hEnum As IntPtr, ByRef lpcCount As Integer, _
            ByVal lpBuffer As IntPtr, ByRef lpBufferSize As Integer) As Integer
        Private Declare Auto Function WNetCloseEnum Lib "mpr.dll" (ByVal hEnum As IntPtr) As Integer

        Private mvarResource As NetResource
        Private mvarScope As ResourceScopeEnum
        Private mvarType As ResourceTypeEnum
        Private mvarUsage As ResourceUsageEnum
        Private mvarDisplayType As ResourceDisplayTypeEnum

        Public Sub New(ByVal Resource As NetResource, ByVal Scope As ResourceScopeEnum, ByVal Type As ResourceTypeEnum, _
                       ByVal Usage As ResourceUsageEnum, ByVal DisplayType As ResourceDisplayTypeEnum)
            mvarResource = Resource
            mvarScope = Scope
            mvarType = Type
            mvarUsage = Usage
            mvarDisplayType = DisplayType
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim Found As New ArrayList
            Dim Parent As IntPtr = IntPtr.Zero
            Dim Handle As IntPtr
            ' One fixed 16384-byte buffer receives each batch of entries and is reused for every
            ' WNetEnumResource call.
            Dim Buffer As IntPtr = Marshal.AllocHGlobal(16384)
            Try
                ' A Zero parent pointer makes WNetOpenEnum start at the top of the network, and
                ' both the root display type and a missing resource leave it at Zero.
                If mvarDisplayType <> ResourceDisplayTypeEnum.RESOURCEDISPLAYTYPE_ROOT AndAlso mvarResource IsNot Nothing Then
                    Parent = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(NetResource.NetResourceStructure)))
                    Marshal.StructureToPtr(mvarResource.ToStructure, Parent, False)
                End If
                ' If opening fails, the empty list is returned, and the outer Finally still frees
                ' the buffer and the parent.
                If WNetOpenEnum(mvarScope, mvarType, mvarUsage, Parent, Handle) <> ErrorCodesEnum.SUCCESS Then Return Found.GetEnumerator
                Try
                    Do
                        ' A count of -1 asks for as many entries as fit. Size is reset on each
                        ' pass because the call may rewrite it. Any result other than success,
                        ' including the end of the list, ends the loop.
                        Dim Count As Integer = -1
                        Dim Size As Integer = 16384
                        If WNetEnumResource(Handle, Count, Buffer, Size) <> ErrorCodesEnum.SUCCESS Then Exit Do
                        For Index As Integer = 0 To Count - 1
                            ' Entries lie back to back in the buffer, so if SizeOf gave 32 bytes,
                            ' entry 2 would be read at Buffer plus 64.
                            Dim Item As NetResource.NetResourceStructure = CType(Marshal.PtrToStructure( _
                                New IntPtr(Buffer.ToInt64 + Index * Marshal.SizeOf(GetType(NetResource.NetResourceStructure))), _
                                GetType(NetResource.NetResourceStructure)), NetResource.NetResourceStructure)
                            ' The root display type keeps every entry; otherwise only entries
                            ' whose display type equals the one asked for are kept and reported.
                            If mvarDisplayType = ResourceDisplayTypeEnum.RESOURCEDISPLAYTYPE_ROOT OrElse Item.DisplayType = mvarDisplayType Then
                                Found.Add(Item)
                                RaiseEvent ResourceFound(Item.ToObject)
                            End If
                        Next
                    Loop
                Finally
                    WNetCloseEnum(Handle)
                End Try
            Finally
                If Parent <> IntPtr.Zero Then Marshal.FreeHGlobal(Parent)
                Marshal.FreeHGlobal(Buffer)
            End Try
            Return Found.GetEnumerator
        End Function
    End Class
End Namespace
