' Keeps two name-keyed collections built on List: DBDatabases holds DBDatabase entries for one
' DBServer, and DBTables holds DBTable entries for one DBDatabase. Both classes follow the same
' pattern. Add appends only when CheckingExistingItem finds no entry with the same name, ignoring
' case. The string Item property returns the first entry whose name matches the same way. The
' owner passed to each constructor is kept for the collection's lifetime.
Imports System
Imports System.Data.SqlClient

Public Class DBDatabases
    Inherits List(Of DBDatabase)
    'local variable(s) to hold property value(s)
    Protected mvarServer As DBServer

    ''' <summary>
    ''' Friend, so only code in the same assembly can create this collection.
    ''' </summary>
    Friend Sub New(ByVal MyServer As DBServer)
        MyBase.New()
        mvarServer = MyServer
    End Sub
    Public Function Add(ByVal MyCategory As DBDatabase) As Integer
        ' The name check ignores case, so "Sales" and "SALES" count as the same name. Insert at
        ' Count appends, so the new index is Count - 1, for example 3 when the list held 3 items.
        If Not (Me.CheckingExistingItem(MyCategory.Name)) Then
            Me.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        End If
        ' When the name already exists, IndexOf looks for this exact object using the type's
        ' equality, not its name, so a different object with the same name may give -1.
        Return Me.IndexOf(MyCategory)
    End Function
    Public Function Add(ByVal MyCategory As DBDatabase, ByVal MyCheck As Boolean) As Integer
        If (MyCheck = True) Then
            If Not (Me.CheckingExistingItem(MyCategory.Name)) Then
                Me.Insert(Me.Count, MyCategory)
                Return Me.Count - 1
            End If
            Return Me.IndexOf(MyCategory)
        Else
            ' With MyCheck False the name check is skipped, so duplicate names can be added and
            ' Item(name) will return only the first of them.
            Me.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        End If
    End Function

#Region " Properties oF Collection "

    ''' <summary>
    ''' To checking the key is existed or not
    ''' </summary>
    ''' <param name="Key">
    ''' Like that:
    ''' <para>Assign the searching key value to this parameter</para>
    ''' </param>
    ''' <returns>
    ''' True - Existing
    ''' False - Not Existing
    ''' </returns>
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        ' An empty list returns False at once; otherwise each name is compared after upper-casing
        ' both sides.
        If (Me.Count <= 0) Then Return False
        For Each MyItem As DBDatabase In Me
            If (MyItem.Name.ToUpper.Equals(Key.ToUpper)) Then Return True
        Next
        Return False
    End Function
    Public Overloads ReadOnly Property Item(ByVal Mykey As String) As DBDatabase
        Get
            ' Overloads adds this string lookup next to the inherited integer indexer; a name that
            ' is not found gives Nothing rather than an exception.
            If (Me.Count <= 0) Then Return Nothing
            For Each MyItem As DBDatabase In Me
                If (MyItem.Name.ToUpper.Equals(Mykey.ToUpper)) Then Return MyItem
            Next
            Return Nothing
        End Get
    End Property
#End Region

End Class

Public Class DBTables
    Inherits List(Of DBTable)
    'local variable(s) to hold property value(s)
    Protected mvarDBDatabase As DBDatabase

    Public Sub New(ByVal MyServer As DBDatabase)
        MyBase.New()
        mvarDBDatabase = MyServer
    End Sub
    Public Function Add(ByVal MyCategory As DBTable) As Integer
        ' Works the same way as DBDatabases.Add: a case-insensitive name check, then an append or
        ' the IndexOf fallback.
        If Not (Me.CheckingExistingItem(MyCategory.Name)) Then
            Me.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        End If
        Return Me.IndexOf(MyCategory)
    End Function
    Public Function Add(ByVal MyCategory As DBTable, ByVal MyCheck As Boolean) As Integer
        If (MyCheck = True) Then
            If Not (Me.CheckingExistingItem(MyCategory.Name)) Then
                Me.Insert(Me.Count, MyCategory)
                Return Me.Count - 1
            End If
            Return Me.IndexOf(MyCategory)
        Else
            Me.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        End If
    End Function

#Region " Properties oF Collection "

    ''' <summary>
    ''' To checking the key is existed or not
    ''' </summary>
    ''' <param name="Key">
    ''' Like that:
    ''' <para>Assign the searching key value to this parameter</para>
    ''' </param>
    ''' <returns>
    ''' True - Existing
    ''' False - Not Existing
    ''' </returns>
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        If (Me.Count <= 0) Then Return False
        For Each MyItem As DBTable In Me
            If (MyItem.Name.ToUpper.Equals(Key.ToUpper)) Then Return True
        Next
        Return False
    End Function
    Public Overloads ReadOnly Property Item(ByVal Mykey As String) As DBTable
        Get
            If (Me.Count <= 0) Then Return Nothing
            For Each MyItem As DBTable In Me
                If (MyItem.Name.ToUpper.Equals(Mykey.ToUpper)) Then Return MyItem
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Returns the database given to the constructor, so callers can find a table list's owner.
    ''' </summary>
    Public ReadOnly Property DBDatabase() As DBDatabase
        Get
            Return mvarDBDatabase
        End Get
    End Property
#End Region

End Class
