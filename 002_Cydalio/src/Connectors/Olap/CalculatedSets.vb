' Holds the calculated sets of one hierarchy as an ordered list whose entries are looked up by
' name without regard to letter case. The Add overloads call CheckingExistingItem before
' appending. On a name clash they return the position found through the string Item indexer
' instead of adding a second entry. The owning hierarchy is fixed at construction and supplies the
' cube, database and server, while the collection's identifier is generated once per instance.
Imports Cydalio.Common.Interfaces
Imports Cydalio.Common.Strings

Namespace Connectors.Olap
Public Class CalculatedSets
    Inherits List(Of CalculatedSet)
    Implements IBaseCollection

    Private mvarHierarchy As Hierarchy
    Private mvarObjectID As String
    Private mvarShortTooltip As String

    Public Sub New(ByVal MyHierarchy As Hierarchy)
        MyBase.New()
        ' Set only here and nothing shown reassigns it, so ObjectID returns the same value for
        ' this instance's lifetime.
        mvarObjectID = GuidHelper.GetGUID(False, True)
        mvarShortTooltip = String.Empty
        mvarHierarchy = MyHierarchy
    End Sub

    Public ReadOnly Property Hierarchy() As Hierarchy
        Get
            Return mvarHierarchy
        End Get
    End Property
    Public ReadOnly Property Cube() As Cube
        Get
            ' These properties read through the stored hierarchy on every call, so they reflect
            ' what the hierarchy reports at that moment rather than a cached value.
            Return CType(mvarHierarchy.Cube, Connectors.Olap.Cube)
        End Get
    End Property
    Public ReadOnly Property Database() As Database
        Get
            Return CType(mvarHierarchy.Database, Database)
        End Get
    End Property
    Public ReadOnly Property Server() As Server
        Get
            Return CType(mvarHierarchy.Server, Server)
        End Get
    End Property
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


    Public Shadows Function Add(ByVal MyCategory As CalculatedSet) As Integer
        Dim AddedItem As Integer
        Dim Exist As Boolean
        Exist = Me.CheckingExistingItem(MyCategory.Name)
        If Not Exist Then
            ' Inserting at Count appends, so with three items the new set goes to index 3 and 3 is
            ' returned.
            MyBase.Insert(MyBase.Count, MyCategory)
            AddedItem = MyBase.Count - 1
        Else
            ' On a name clash the index comes from the existing item whose name matched.
            AddedItem = MyBase.IndexOf(Me.Item(MyCategory.Name))
        End If

        Return AddedItem

    End Function
    Public Shadows Function Add(ByVal MyCategory As CalculatedSet, ByVal MyCheck As Boolean) As Integer
        Dim AddedItem As Integer
        Dim Exist As Boolean
        Dim Check As Boolean
        Check = MyCheck
        If Check Then
            Exist = Me.CheckingExistingItem(MyCategory.Name)
            If Not Exist Then
                MyBase.Insert(MyBase.Count, MyCategory)
                AddedItem = MyBase.Count - 1
            Else
                AddedItem = MyBase.IndexOf(Me.Item(MyCategory.Name))
            End If
        Else
            ' Skipping the check allows duplicate names; later name lookups see only the first of
            ' them, because both scans stop at the earliest match.
            MyBase.Insert(MyBase.Count, MyCategory)
            AddedItem = MyBase.Count - 1
        End If

        Return AddedItem

    End Function
    ''' <summary>
    ''' Linear scan comparing upper-cased names, so "Sales" and "SALES" count as the same key; an
    ''' empty list gives False.
    ''' </summary>
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim blnBack As Boolean
        If Me.Count <= 0 Then
            blnBack = False
        Else
            For Each itm As CalculatedSet In Me
                If itm.Name.ToUpper.Equals(Key.ToUpper) Then
                    blnBack = True
                    Return blnBack
                End If
            Next
            blnBack = False
        End If
        Return blnBack
    End Function

    ''' <summary>
    ''' Returns the first set whose name matches regardless of case, or Nothing when none matches or
    ''' the list is empty; integer indexing still comes from the base list.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As CalculatedSet
        Get
            Dim Obj As CalculatedSet
            If Me.Count > 0 Then
                For Each Obj In Me
                    If Obj.Name.ToUpper.Equals(Mykey.ToUpper) Then
                        Return CType(Obj, CalculatedSet)
                    End If
                Next
                Return Nothing
            Else
                Return Nothing
            End If
        End Get
    End Property

End Class
End Namespace
