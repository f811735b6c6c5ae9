Option Explicit On
Option Infer On
Option Strict On

Imports Cydalio.Common.BaseClasses

''' <summary>
''' List of DBFunction entries belonging to one database. Lookups by name ignore case, and the Add
''' overloads return the entry's index.
''' </summary>
Public Class DBFunctions
    Inherits List(Of DBFunction)

    Protected mvarDBDatabase As DBDatabase

    Public Sub New(ByVal MyServer As DBDatabase)

        MyBase.New()
        mvarDBDatabase = MyServer
    End Sub

    ''' <summary>
    ''' Always checks by name. When a same-named entry exists nothing is added, and the result is
    ''' IndexOf on the given object.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As DBFunction) As Integer

        If Not CheckingExistingItem(MyCategory.Name) Then
            ' Inserting at Count appends, so with 3 entries the new one lands at index 3 and 3 is
            ' returned.
            Insert(MyBase.Count, MyCategory)
            Add = MyBase.Count - 1
        Else
            Add = IndexOf(MyCategory)
        End If

    End Function

    ''' <summary>
    ''' With MyCheck False the entry is appended even if its name already exists.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As DBFunction, ByVal MyCheck As Boolean) As Integer

        Dim bCheck As Boolean
        Dim bResult As Boolean

        bCheck = MyCheck

        ' El resultado de la comprobacion dependera de la condicion de CHECK
        ' por si no se quiere comprobar la existencia de la categoria
        If bCheck Then
            ' se comprueba si la categoria ya existe
            bResult = Not CheckingExistingItem(MyCategory.Name)
            If bResult Then
                Insert(MyBase.Count, MyCategory)
                Add = MyBase.Count - 1
            Else
                Add = IndexOf(MyCategory)
            End If
        Else
            Insert(MyBase.Count, MyCategory)
            Add = MyBase.Count - 1
        End If

    End Function

    ''' <summary>
    ''' Returns False for an empty list or when no name matches.
    ''' </summary>
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean

        ' Variables que pide
        Dim MyCategory As DBFunction

        ' Comprobar si la tabla esta vacia
        If Not Me.Count > 0 Then Return False

        ' compara los nombres en mayusculas
        For Each MyCategory In Me
            ' Both names are upper-cased before comparing, so "abc" matches "ABC".
            If CStr(MyCategory.Name).ToUpper.Equals(Key.ToUpper) Then
                Return True
            End If
        Next

        ' Devuelve el resultado
        Return False

    End Function

    ''' <summary>
    ''' Returns the first entry whose name matches ignoring case, or Nothing.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As DBFunction
        Get
            Dim Category As DBFunction
            ' compruebo que todavia quedan funciones
            If Not Me.Count > 0 Then Return Nothing

            ' busco el elemento en la lista
            For Each Category In Me
                If CStr(Category.Name).ToUpper.Equals(Mykey.ToUpper) Then
                    Return Category
                End If
            Next

            ' en caso de no encontrar el elemento
            ' devuelvo Nothing
            Return Nothing
        End Get
    End Property

    ReadOnly Property DBDatabase() As DBDatabase
        Get
            DBDatabase = mvarDBDatabase
        End Get
    End Property
End Class
