' Holds one named value together with a Type describing it, exposed through IDBProperty. Clone
' builds a separate DBProperty by taking a fresh default instance and setting its three properties
' from this one.
Option Explicit On
Option Strict On
Option Infer On

Public Class DBProperty
    Implements IDBProperty

    Dim mvarName As String
    Dim mvarType As Type
    Dim mvarValue As Object

    Public Sub New()

        MyBase.New()

        ' inicio las variables por defecto
        mvarName = String.Empty
        ' With no arguments the declared type is Object, the widest type, until a caller sets
        ' Type.
        mvarType = GetType(Object)
        mvarValue = Nothing

    End Sub

    Public Sub New(ByVal MyName As String, ByVal MyType As Type, ByVal MyValue As Object)

        MyBase.New()

        ' inicio las variables con los valores recibidos
        mvarName = MyName
        ' The given type is stored as is; nothing here compares it with the runtime type of
        ' MyValue.
        mvarType = MyType
        mvarValue = CObj(MyValue)

    End Sub

    Public Overloads Function Clone() As DBProperty

        ' The copy starts from the default constructor and then takes each field through the
        ' public property setters.
        Dim MyCopy As New DBProperty

        ' copio las propiedades especificas de la categoria
        MyCopy.Name = mvarName
        MyCopy.Type = mvarType
        MyCopy.Value = CObj(mvarValue)

        ' devuelvo la copia
        Clone = MyCopy

    End Function

    Public Property Name() As String Implements IDBProperty.Name
        Get
            Name = mvarName
        End Get
        Set(ByVal Value As String)
            mvarName = Value
        End Set
    End Property

    Public Property Type() As Type Implements IDBProperty.Type
        Get
            Type = mvarType
        End Get
        Set(ByVal Value As Type)
            mvarType = Value
        End Set
    End Property

    Public Property Value() As Object Implements IDBProperty.Value
        Get
            Value = mvarValue
        End Get
        Set(ByVal Value As Object)
            mvarValue = CObj(Value)
        End Set
    End Property

End Class
