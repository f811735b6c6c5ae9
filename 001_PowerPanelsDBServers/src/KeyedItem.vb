Namespace Common
    ''' <summary>
    ''' An item that is known by its Name.
    ''' </summary>
    Public MustInherit Class KeyedItem
        Public Property Name As String
    End Class
End Namespace
