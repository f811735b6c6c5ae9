' Keeps an ordered list of ServerInfo objects on top of CollectionBase. Each public member passes
' straight through to the inner List. The overridden hooks check every value's type before
' CollectionBase stores, replaces or removes it, so a wrong type raises ArgumentException.
Namespace Network
    Public Class ServerInfoCollection
        Inherits CollectionBase

        Public Sub New()
        End Sub

        Default Public Property Item(ByVal index As Integer) As ServerInfo
            Get
                Return CType(List(index), ServerInfo)
            End Get
            Set(ByVal Value As ServerInfo)
                List(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the zero-based position of the new item, so the first Add returns 0.
        ''' </summary>
        Public Function Add(ByVal Value As ServerInfo) As Integer
            Return List.Add(Value)
        End Function

        Public Function IndexOf(ByVal Value As ServerInfo) As Integer
            Return List.IndexOf(Value)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal Value As ServerInfo)
            List.Insert(index, Value)
        End Sub

        ''' <summary>
        ''' ServerInfo defines no Equals, so Remove, IndexOf and Contains match the same object
        ''' reference, not an equal server name.
        ''' </summary>
        Public Sub Remove(ByVal Value As ServerInfo)
            List.Remove(Value)
        End Sub

        Public Function Contains(ByVal Value As ServerInfo) As Boolean
            Return List.Contains(Value)
        End Function

        Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal Value As Object)
            If Value.GetType().Name <> "ServerInfo" Then
                Throw New ArgumentException("Value must be of type ServerInfo.", "Value")
            End If
        End Sub

        Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal Value As Object)
            If Value.GetType().Name <> "ServerInfo" Then
                Throw New ArgumentException("Value must be of type ServerInfo.", "Value")
            End If
        End Sub

        Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
            If newValue.GetType().Name <> "ServerInfo" Then
                Throw New ArgumentException("newValue must be of type ServerInfo.", "newValue")
            End If
        End Sub

        ''' <summary>
        ''' CollectionBase runs OnValidate before each insert, set and remove. The test compares
        ''' only the short type name, so any class named ServerInfo passes.
        ''' </summary>
        Protected Overrides Sub OnValidate(ByVal Value As Object)
            If Value.GetType().Name <> "ServerInfo" Then
                Throw New ArgumentException("Value must be of type ServerInfo.")
            End If
        End Sub
    End Class
End Namespace
