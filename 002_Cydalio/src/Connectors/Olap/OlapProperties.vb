' Keeps a list of OlapProperty entries keyed by name, ignoring case, on top of List(Of
' OlapProperty). Add appends an entry unless one with the same name is already there, and returns
' a list position either way. The default Item property finds an entry by name, and SetProperty
' uses it to create a missing entry before assigning its value. Clone rebuilds the list from
' copies of each entry.
Option Explicit On
Option Strict On

Imports System
Imports System.Linq
Imports System.Collections.Generic


Namespace Connectors.Olap

    Public Class OlapProperties
        Inherits List(Of OlapProperty)

        Public Sub New()
            MyBase.new()
        End Sub

        ''' <summary>
        ''' The returned index lets callers reach the entry that now holds the name, whether it was
        ''' new or already there.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As OlapProperty) As Integer
            Dim MyResult As Integer
            Dim MyExists As Boolean
            ' MyExists is True when the name is absent. On a clash nothing is added, and the result
            ' is the position of the entry whose name matched.
            MyExists = Not Me.CheckingExistingItem(MyCategory.Name)
            If MyExists = False Then
                MyResult = Me.IndexOf(Me.Item(MyCategory.Name))
            Else
                ' Inserting at Count appends, so the new entry's index is Count - 1 after the
                ' insert.
                Me.Insert(Me.Count, MyCategory)
                MyResult = Me.Count - 1
            End If
            Return MyResult
        End Function
        ''' <summary>
        ''' When MyCheck is False, the name test is skipped and entries with the same name can pile
        ''' up. Lookups by name then return only the first of them.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As OlapProperty, ByVal MyCheck As Boolean) As Integer
            Dim MyExists As Boolean
            Dim MyResult As Integer
            If MyCheck = True Then
                MyExists = Not Me.CheckingExistingItem(MyCategory.Name)
                If MyExists = False Then
                    MyResult = Me.IndexOf(Me.Item(MyCategory.Name))
                Else
                    Me.Insert(Me.Count, MyCategory)
                    MyResult = Me.Count - 1
                End If
            Else
                Me.Insert(Me.Count, MyCategory)
                MyResult = Me.Count - 1
            End If
            Return MyResult
        End Function


        ''' <summary>
        ''' Names are compared after ToUpper, so "Sales" and "SALES" match. Because this is
        ''' Overridable, a subclass can change the test that both Add overloads use.
        ''' </summary>
        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean

            If Me.Count > 0 Then
                For Each Item As OlapProperty In Me
                    If Item.Name.ToUpper.Equals(Key.ToUpper) Then
                        Return True
                    End If
                Next Item
                Return False
            End If
            Return False

        End Function

        ''' <summary>
        ''' Returns the first entry whose name matches without regard to case, or Nothing when none
        ''' does. The Integer indexer from List still gives access by position.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As OlapProperty
            Get
                If Me.Count > 0 Then
                    For Each Obj As OlapProperty In Me
                        If Obj.Name.ToUpper.Equals(Mykey.ToUpper) Then
                            Return Obj
                        End If
                    Next Obj
                End If
                Return Nothing
            End Get
        End Property

        Public Shadows Function Clone() As OlapProperties
            Dim MyCopyObject As OlapProperties

            MyCopyObject = New OlapProperties
            If Me.Count > 0 Then
                For Each Item As OlapProperty In Me
                    ' This Add checks names, so entries that share a name in the source become one
                    ' entry in the copy.
                    MyCopyObject.Add(Item.Clone)
                Next Item
            End If

            Clone = MyCopyObject

        End Function

        Public Sub SetProperty(ByVal MyName As String, ByVal MyType As System.Type, ByVal MyValue As Object)
            Dim MyItem As OlapProperty
            Dim MyResult As Boolean
            MyItem = Me.Item(MyName)
            MyResult = (MyItem Is Nothing)
            If MyResult = True Then
                MyItem = New OlapProperty(MyName, MyType, String.Empty)
                Me.Add(MyItem)
            End If
            MyItem.Value = MyValue
        End Sub

        Public Sub SetProperty(ByVal MyName As String, ByVal MyValue As Object)
            Dim MyItem As OlapProperty
            Dim MyResult As Boolean
            MyItem = Me.Item(MyName)
            MyResult = (MyItem Is Nothing)
            If MyResult = True Then
                ' Entries made through this overload are typed as Object.
                MyItem = New OlapProperty(MyName, GetType(Object), String.Empty)
                Me.Add(MyItem)
            End If
            MyItem.Value = MyValue

        End Sub

    End Class

End Namespace
