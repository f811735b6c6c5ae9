Imports PowerPanels.Common

''' <summary>
''' Represent the value of database property (specific fields in DB as server name, user ID, properties of fields ....
''' </summary>
Public Class DBPropertyValue
    Inherits Common.KeyedItem

    Private mvarValue As Object

#Region " Public Properties "

    Public Property Value() As Object
        Get
            Return mvarValue
        End Get
        Set(ByVal Value As Object)
            mvarValue = Value
        End Set
    End Property

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Name is set before Value. The value is stored as given, with no type check or conversion.
    ''' </summary>
    Sub New(ByVal MyName As String, ByVal MyValue As Object)
        Me.Name = MyName
        Me.Value = MyValue

    End Sub

#End Region

End Class
