' Holds one network resource in two forms. NetResource is a class with plain fields for managed
' callers. NetResourceStructure is a sequential record that can be marshalled to and from
' unmanaged memory for the WNet functions. ToStructure and ToObject convert between the two field
' by field.
Imports System.Runtime.InteropServices

Namespace Network
    ''' <summary>
    ''' A network resource (network, domain, server, share or printer) as the WNet functions of
    ''' mpr.dll describe it. NetResourceStructure is the NETRESOURCE record those functions use.
    ''' </summary>
    Public Class NetResource
        Public Scope As ResourceScopeEnum
        Public Type As ResourceTypeEnum
        Public DisplayType As ResourceDisplayTypeEnum
        Public Usage As ResourceUsageEnum
        Public LocalName As String
        Public RemoteName As String
        Public Comment As String
        Public Provider As String

        ''' <summary>
        ''' Sequential layout makes the marshaller place the fields in declaration order, so the
        ''' order of these eight fields must match the native record. CharSet.Auto marshals the
        ''' strings in the platform's native character set, which matches the Auto declares that
        ''' read this record.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
        Public Structure NetResourceStructure
            Public Scope As ResourceScopeEnum
            Public Type As ResourceTypeEnum
            Public DisplayType As ResourceDisplayTypeEnum
            Public Usage As ResourceUsageEnum
            Public LocalName As String
            Public RemoteName As String
            Public Comment As String
            Public Provider As String

            Public Function ToObject() As NetResource
                Dim Resource As New NetResource
                With Resource
                    .Scope = Scope : .Type = Type : .DisplayType = DisplayType : .Usage = Usage
                    .LocalName = LocalName : .RemoteName = RemoteName : .Comment = Comment : .Provider = Provider
                End With
                Return Resource
            End Function
        End Structure

        Public Function ToStructure() As NetResourceStructure
            Dim Resource As New NetResourceStructure
            With Resource
                .Scope = Scope : .Type = Type : .DisplayType = DisplayType : .Usage = Usage
                .LocalName = LocalName : .RemoteName = RemoteName : .Comment = Comment : .Provider = Provider
            End With
            Return Resource
        End Function
    End Class
End Namespace
