' Defines Parameter, a mutable name and value pair that carries a System.Data ParameterDirection
' and a nullability flag, and Parameters, a list of them keyed by Name. Parameters works like the
' named-set list: Add appends a parameter only if no parameter with the same name, ignoring case,
' is present, and otherwise returns the existing one's index. The string indexer finds the first
' name match or returns Nothing. Clone produces a separate Parameter object, so changing one
' copy's name, direction or flag later does not affect the other.
Imports System.Data

Namespace Connectors.Olap

    Public Class Parameter
        Implements IParameter

        Sub New()
            mvarName = String.Empty
            mvarValue = Nothing
            ' A new parameter defaults to input and not nullable, with an empty name and no value.
            mvarDirection = ParameterDirection.Input
            mvarIsNullable = False

        End Sub

        Dim mvarDirection As ParameterDirection
        Property Direction() As ParameterDirection Implements IParameter.Direction
            Get
                Return mvarDirection
            End Get
            Set(ByVal value As ParameterDirection)
                mvarDirection = value
            End Set
        End Property

        Dim mvarIsNullable As Boolean
        Property IsNullable() As Boolean Implements IParameter.IsNullable
            Get
                Return mvarIsNullable
            End Get
            Set(ByVal value As Boolean)
                mvarIsNullable = value
            End Set
        End Property

        ReadOnly Property IsValid() As Boolean Implements IParameter.IsValid
            Get

            End Get
        End Property

        Dim mvarName As String
        Property Name() As String Implements IParameter.Name
            Get
                Return mvarName
            End Get
            Set(ByVal value As String)
                mvarName = value
            End Set
        End Property

        Dim mvarValue As Object
        Property Value() As Object Implements IParameter.Value
            Get
                Return mvarValue
            End Get
            Set(ByVal value As Object)
                mvarValue = value
            End Set
        End Property
        ''' <summary>
        ''' Sets the private fields of the new instance directly, without going through the property
        ''' setters.
        ''' </summary>
        Function Clone() As Parameter Implements IParameter.Clone
            Dim MyParameter As Parameter
            MyParameter = New Parameter
            MyParameter.mvarName = mvarName
            MyParameter.mvarValue = mvarValue
            MyParameter.mvarDirection = mvarDirection
            MyParameter.mvarIsNullable = mvarIsNullable
            Return MyParameter

        End Function
    End Class

    Public Class Parameters
        Inherits List(Of Parameter)

        Sub New()

        End Sub
        Public Overloads Function Add(ByVal MyCategory As Parameter) As Integer

            Dim MyIndex As Integer
            ' Names are matched without regard to case, so adding "@ID" when "@id" already sits at
            ' index 0 returns 0 and stores nothing.
            If CheckingExistingItem(MyCategory.Name) = False Then
                ' Appending at Count makes Count - 1 the new item's index.
                Insert(Count, MyCategory)
                MyIndex = Count - 1
            Else
                MyIndex = IndexOf(Item(MyCategory.Name))
            End If
            Return MyIndex

        End Function
        Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean

            Dim MyValue As Parameter
            If (Me.Count > 0) Then
                For Each MyValue In Me
                    ' A Nothing Name or key raises an exception here, so a parameter needs a name
                    ' before it is added or looked up; the empty name set by the constructor is
                    ' accepted.
                    If (MyValue.Name.ToUpper().Equals(Key.ToUpper())) Then
                        Return True
                    End If
                Next MyValue
            End If
            Return False

        End Function
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As Parameter
            Get
                Dim MyValue As Parameter
                If (Me.Count > 0) Then
                    For Each MyValue In Me
                        If (MyValue.Name.ToUpper().Equals(Mykey.ToUpper())) Then
                            Return MyValue
                        End If
                    Next MyValue
                End If
                ' Returns Nothing when no parameter has that name, including when the list is
                ' empty.
                Return Nothing

            End Get
        End Property

    End Class
End Namespace
