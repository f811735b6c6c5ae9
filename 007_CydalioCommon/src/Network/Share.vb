' Presents a NetResource as a read-only network share (Share) or shared printer (Printer), each
' keeping the resource passed to its Friend constructor. Every property calls ToStructure again on
' each access and reads a field from the result. NetworkName returns the full remote name.
' DisplayName keeps only the text after the last directory separator. Description returns the
' structure's comment.
Option Explicit On
Option Strict On

Namespace Network

    ''' <summary>
    ''' Represents a shared resource on the network
    ''' </summary>
    Public Class Share
        'Event Declarations
        Friend Event ResourceFound(ByVal Resource As NetResource)

        'Local variable(s) to hold property value(s)
        Private mvarNetworkResource As NetResource 'local copy

        ''' <summary>
        ''' Callers must pass a resource that is not Nothing, because every property dereferences
        ''' it.
        ''' </summary>
        Friend Sub New(ByVal NetworkResource As NetResource)
            mvarNetworkResource = NetworkResource
        End Sub

        Public ReadOnly Property NetworkName() As String
            Get
                Return mvarNetworkResource.ToStructure.RemoteName
            End Get
        End Property

        Public ReadOnly Property DisplayName() As String
            Get
                Dim temp As NetResource.NetResourceStructure = mvarNetworkResource.ToStructure
                Dim szName As String
                Dim nIndex As Integer
                Dim blnNNode As Boolean

                ' DirectorySeparatorChar is a backslash on Windows. Testing for an index above
                ' zero, rather than zero or more, means a name with no separator, or with only a
                ' leading one, is returned whole.
                nIndex = temp.RemoteName.LastIndexOf(System.IO.Path.DirectorySeparatorChar)
                blnNNode = (nIndex > 0)

                If blnNNode Then
                    temp = mvarNetworkResource.ToStructure
                    ' Mid is 1-based, so nIndex + 2 starts just after the separator. For
                    ' "\\srv\docs", nIndex is 5, Mid starts at 7 and the result is "docs". For
                    ' "\\srv", nIndex is 1 and the result is "srv".
                    szName = CStr(Mid(temp.RemoteName, nIndex + 2))
                Else
                    temp = mvarNetworkResource.ToStructure
                    szName = temp.RemoteName
                End If
                Return szName
            End Get
        End Property

        ''' <summary>
        ''' Comment field of the structure, re-read through ToStructure on each access.
        ''' </summary>
        Public ReadOnly Property Description() As String
            Get
                Return mvarNetworkResource.ToStructure.Comment
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Represents a shared printer on the network
    ''' </summary>
    Public Class Printer
        'Local variable(s) to hold property value(s)
        Private mvarNetworkResource As NetResource 'local copy

        Friend Sub New(ByVal NetworkResource As NetResource)
            mvarNetworkResource = NetworkResource
        End Sub

        Public ReadOnly Property NetworkName() As String
            Get
                Return mvarNetworkResource.ToStructure.RemoteName
            End Get
        End Property

        Public ReadOnly Property DisplayName() As String
            Get
                Dim temp As NetResource.NetResourceStructure
                Dim nIndex As Integer
                Dim blnINode As Boolean
                Dim szName As String

                temp = mvarNetworkResource.ToStructure
                ' Trims the name the same way as Share.DisplayName. An index of -1 or 0 leaves
                ' RemoteName unchanged.
                nIndex = temp.RemoteName.LastIndexOf(System.IO.Path.DirectorySeparatorChar)
                blnINode = nIndex > 0

                If blnINode Then
                    temp = mvarNetworkResource.ToStructure
                    ' Mid's 1-based start of nIndex + 2 skips the separator itself.
                    szName = CStr(Mid(temp.RemoteName, nIndex + 2))
                Else
                    temp = mvarNetworkResource.ToStructure
                    szName = temp.RemoteName
                End If

                Return szName
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                Return mvarNetworkResource.ToStructure.Comment
            End Get
        End Property

    End Class
End Namespace
