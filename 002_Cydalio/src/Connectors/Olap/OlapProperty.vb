' Holds one named value together with a declared Type. Nothing checks that the value fits that
' Type.
Option Explicit On
Option Strict On

Imports System

Namespace Connectors.Olap

    Public Class OlapProperty
        Implements IOlapProperty

        Private mvarName As String
        Private mvarType As Type
        Private mvarValue As Object

        Public Sub New()
            mvarName = String.Empty
            mvarType = GetType(Object)
            mvarValue = Nothing
        End Sub
        ''' <summary>
        ''' Stores the arguments as given, with no validation.
        ''' </summary>
        Public Sub New(ByVal MyName As String, ByVal MyType As Type, ByVal MyValue As Object)
            mvarName = MyName
            mvarType = MyType
            mvarValue = MyValue
        End Sub

        ''' <summary>
        ''' Makes a shallow copy: Value is assigned as it is, so a reference-type value is shared by
        ''' the original and the copy.
        ''' </summary>
        Public Function Clone() As OlapProperty
            Dim MyCopyObject As OlapProperty
            MyCopyObject = New OlapProperty
            With MyCopyObject
                .Name = mvarName
                .Type = mvarType
                .Value = mvarValue
            End With

            Clone = MyCopyObject

        End Function

        ''' <summary>
        ''' OlapProperties matches entries on this name without regard to case, so renaming an entry
        ''' after adding it changes how lookups find it.
        ''' </summary>
        Public Property Name() As String Implements IOlapProperty.Name
            Get
                Return mvarName
            End Get
            Set(ByVal Value As String)
                mvarName = Value
            End Set
        End Property
        Public Property Type() As Type Implements IOlapProperty.Type
            Get
                Return mvarType
            End Get
            Set(ByVal Value As Type)
                mvarType = Value
            End Set
        End Property
        Public Property Value() As Object Implements IOlapProperty.Value
            Get
                Return mvarValue
            End Get
            Set(ByVal Value As Object)
                mvarValue = Value
            End Set
        End Property

    End Class

End Namespace
