' Keeps an ordered, serializable list of strings on top of CollectionBase. Add, Insert, Remove and
' the Item setter pass through the inner List, which triggers the overridden hooks, and each hook
' rejects any value whose runtime type name is not "String".
Imports System
Imports System.Collections
Imports System.Collections.Generic

Imports Cydalio.Common.Strings

Namespace Strings
    <Serializable()> _
    Public Class StringCollection
        Inherits System.Collections.CollectionBase

        ''' <summary>
        ''' The getter casts the stored object back to String, and an index outside 0 to Count - 1
        ''' throws ArgumentOutOfRangeException.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As String
            Get
                Return CType(List.Item(index), String)
            End Get
            Set(ByVal Value As String)
                List.Item(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the new entry's index, and duplicates are allowed; adding Nothing fails in
        ''' OnValidate with NullReferenceException.
        ''' </summary>
        Public Function Add(ByVal Value As String) As Integer
            Return List.Add(Value)
        End Function

        ''' <summary>
        ''' Strings compare by value, so a search is case-sensitive: after adding "abc",
        ''' IndexOf("ABC") returns -1.
        ''' </summary>
        Public Function IndexOf(ByVal Value As String) As Integer
            Return List.IndexOf(Value)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal Value As String)
            List.Insert(index, Value)
        End Sub

        ''' <summary>
        ''' CollectionBase throws ArgumentException when the string is not present.
        ''' </summary>
        Public Sub Remove(ByVal Value As String)
            List.Remove(Value)
        End Sub

        Public Function Contains(ByVal Value As String) As Boolean
            Return List.Contains(Value)
        End Function

        Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal Value As [Object])
            If Value.GetType().Name <> "String" Then
                Throw New ArgumentException("Value must be of type String.", "Value")
            End If
        End Sub

        Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal Value As [Object])
            If Value.GetType().Name <> "String" Then
                Throw New ArgumentException("Value must be of type String.", "Value")
            End If
        End Sub

        Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As [Object], ByVal newValue As [Object])
            If newValue.GetType().Name <> "String" Then
                Throw New ArgumentException("newValue must be of type String.", "newValue")
            End If
        End Sub

        ''' <summary>
        ''' Runs before every change to the list; because the base method is not called, Nothing is
        ''' not reported as ArgumentNullException.
        ''' </summary>
        Protected Overrides Sub OnValidate(ByVal Value As [Object])
            If Value.GetType().Name <> "String" Then
                Throw New ArgumentException("Value must be of type String.")
            End If
        End Sub
    End Class 'StringCollection
End Namespace
