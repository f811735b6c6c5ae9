Namespace Strings
''' <summary>
''' A text key with its text value, kept in a CVStringKeyValues list.
''' </summary>
Public Class CVStringKeyValue
    Private mvarKey As String
    Private mvarValue As String

    Public Sub New(ByVal MyKey As String, ByVal MyValue As String)
        mvarKey = MyKey
        mvarValue = MyValue
    End Sub

    Public ReadOnly Property Key() As String
        Get
            Return mvarKey
        End Get
    End Property

    Public ReadOnly Property Value() As String
        Get
            Return mvarValue
        End Get
    End Property
End Class
End Namespace
