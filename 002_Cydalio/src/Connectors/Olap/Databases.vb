' Holds the databases of one server as a list looked up by name, ignoring letter case. The server
' and a generated object ID are set once, in the constructor. Add appends a database only when no
' entry of the same name exists; otherwise it returns the index of that entry.
' CheckingExistingItem and the string Item property scan the list in order and use the same
' upper-cased name comparison.
Imports Cydalio.Common.Strings

Namespace Connectors.Olap
Public Class Databases
    Inherits List(Of Database)
    Implements IBaseCollection
    Protected mvarObjectID As String
    Protected mvarShortTooltip As String
    Protected mvarServer As Server

    Public Sub New(ByRef MyServer As Server)
        mvarObjectID = GuidHelper.GetGUID(False, True)
        mvarShortTooltip = String.Empty
        mvarServer = MyServer
    End Sub
    Public ReadOnly Property ObjectID() As String Implements IBaseCollection.ObjectID
        Get
            Return mvarObjectID
        End Get
    End Property
    Public ReadOnly Property ObjectType() As ObjectTypeEnum Implements IBaseCollection.ObjectType
        Get
            Return ObjectTypeEnum.BaseCollection
        End Get
    End Property
    Public ReadOnly Property LongTooltip() As String Implements IBaseCollection.LongTooltip
        Get
            Return String.Empty
        End Get
    End Property
    Public ReadOnly Property ShortTooltip() As String Implements IBaseCollection.ShortTooltip
        Get
            Return mvarShortTooltip
        End Get
    End Property
    Public Sub SetToolTip() Implements IBaseCollection.SetToolTip

    End Sub
    ''' <summary>
    ''' Shadows hides List.Add only for callers typed as Databases; a call through a List(Of
    ''' Database) reference appends without the name check.
    ''' </summary>
    Public Shadows Function Add(ByVal MyCategory As Database) As Integer
        If Not Me.CheckingExistingItem(MyCategory.Name) Then
            MyBase.Insert(MyBase.Count, MyCategory)
            ' Inserting at Count appends, so with three items the new database lands at index 3,
            ' which is returned.
            Add = MyBase.Count - 1
        Else
            ' A name match leaves the list unchanged and gives the position of the matching
            ' database.
            Add = MyBase.IndexOf(Me.Item(MyCategory.Name))
        End If
    End Function

    Public Shadows Function Add(ByVal MyCategory As Database, ByVal MyCheck As Boolean) As Integer
        If MyCheck Then
            If Not Me.CheckingExistingItem(MyCategory.Name) Then
                MyBase.Insert(MyBase.Count, MyCategory)
                Add = MyBase.Count - 1
            Else
                Add = MyBase.IndexOf(Me.Item(MyCategory.Name))
            End If
        Else
            ' With MyCheck False a same-named database is still appended, and name lookups then
            ' return only the earlier one.
            MyBase.Insert(MyBase.Count, MyCategory)
            Add = MyBase.Count - 1
        End If
    End Function

    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Me.Count <= 0 Then
            Return False
        End If
        For Each itObj As Database In Me
            ' Both sides are upper-cased, so "Sales" matches "SALES"; a Nothing name or key raises
            ' an exception.
            If itObj.Name.ToUpper.Equals(Key.ToUpper) Then
                Return True
            End If
        Next
        Return False
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As Database
        Get
            If Me.Count <= 0 Then
                Return Nothing
            End If
            ' The first match in list order wins; Nothing means no match.
            For Each itObj As Database In Me
                If itObj.Name.ToUpper.Equals(Mykey.ToUpper) Then
                    Return itObj
                End If
            Next
            Return Nothing
        End Get
    End Property

End Class
End Namespace
