' Keeps an ordered list of Hierarchy items and treats each item's UniqueName as a case-insensitive
' key. The single-argument Add asks CheckingExistingItem whether that name is already present; if
' it is, the item is not appended and the index of the existing match, found through the string
' Item lookup, is returned. The inherited integer indexer and list order still work.
' GetHierarchyByOrdinal returns one item by its Ordinal, and GetHierarchiesByOrdinal builds a new
' collection ordered by Ordinal through that same duplicate-checking Add.
Imports Cydalio.Common
Imports Cydalio.Common.Strings

Namespace Connectors.Olap
Public Class Hierarchies
    Inherits List(Of Hierarchy)
    Implements Cydalio.Common.IBaseCollection

    Protected mvarObjectID As String
    Protected mvarShortTooltip As String

    ''' <summary>
    ''' Each instance gets its own ID from GuidHelper, so a collection built by
    ''' GetHierarchiesByOrdinal carries a different ObjectID from its source.
    ''' </summary>
    Public Sub New()
        'deault values
        mvarObjectID = GuidHelper.GetGUID(False, True)
        mvarShortTooltip = String.Empty
    End Sub
    Public ReadOnly Property ObjectID() As String Implements Cydalio.Common.IBaseCollection.ObjectID
        Get
            ObjectID = mvarObjectID
        End Get
    End Property
    Public ReadOnly Property ObjectType() As ObjectTypeEnum Implements Common.IBaseCollection.ObjectType
        Get
            ObjectType = ObjectTypeEnum.BaseCollection
        End Get
    End Property

    Public ReadOnly Property LongTooltip() As String Implements Common.IBaseCollection.LongTooltip
        Get
            LongTooltip = String.Empty
        End Get
    End Property

    Public ReadOnly Property ShortTooltip() As String Implements Common.IBaseCollection.ShortTooltip
        Get
            ShortTooltip = mvarShortTooltip
        End Get
    End Property

    Public Sub SetToolTip() Implements Common.IBaseCollection.SetToolTip
    End Sub

    ''' <summary>
    ''' Returns a zero-based index: the position of the first item whose UniqueName matches
    ''' regardless of case, or Count - 1 after appending a new item.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As Hierarchy) As Integer
        Dim iretval As Integer
        Dim bExisting As Boolean
        ' bExisting is True when no match exists, so the Else branch is the one that appends.
        bExisting = Not Me.CheckingExistingItem(MyCategory.UniqueName)
        If Not bExisting Then
            iretval = Me.IndexOf(Me.Item(MyCategory.UniqueName))
        Else
            Me.Insert(Me.Count, MyCategory)
            iretval = Me.Count - 1
        End If
        Add = iretval
    End Function

    ''' <summary>
    ''' When MyCheck is False the name check is skipped, so items with the same UniqueName can be
    ''' stored side by side.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As Hierarchy, ByVal MyCheck As Boolean) As Integer
        Dim iretval As Integer
        Dim bExisting, bCheck As Boolean

        bCheck = MyCheck
        If bCheck Then
            bExisting = Not Me.CheckingExistingItem(MyCategory.UniqueName)
            If Not bExisting Then
                iretval = Me.IndexOf(Me.Item(MyCategory.UniqueName))
            Else
                Me.Insert(Me.Count, MyCategory)
                iretval = Me.Count - 1
            End If
        Else
            Me.Insert(Me.Count, MyCategory)
            iretval = Me.Count - 1
        End If
        Add = iretval
    End Function
    ''' <summary>
    ''' Both names are upper-cased before the comparison, so "Time" and "TIME" count as the same
    ''' key.
    ''' </summary>
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim strKey As String
        Dim bFound As Boolean
        Dim ocategory As Hierarchy

        If Me.Count <= 0 Then
            CheckingExistingItem = False
        Else
            For Each ocategory In Me
                strKey = Key.ToUpper
                bFound = ocategory.UniqueName.ToUpper.Equals(strKey)
                If bFound Then
                    CheckingExistingItem = True
                    Exit Function
                End If
            Next ocategory
            CheckingExistingItem = False
        End If
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As Hierarchy
        Get
            Dim oobjectclass As Hierarchy
            Dim bFound As Boolean
            Dim oretvalue As Hierarchy

            If Me.Count <= 0 Then
                oretvalue = Nothing
            Else
                For Each oobjectclass In Me
                    bFound = oobjectclass.UniqueName.ToUpper.Equals(Mykey.ToUpper)
                    If bFound Then Exit For
                Next oobjectclass
            End If
            ' On an empty list the loop never runs and bFound keeps its default False, so Nothing
            ' is returned.
            If Not bFound Then
                oretvalue = Nothing
            Else
                oretvalue = oobjectclass
            End If
            Item = oretvalue
        End Get
    End Property
    Public Function GetHierarchyByOrdinal(ByVal MyOrdinal As Integer) As Hierarchy
        Dim oRetVal As Hierarchy
        Dim oMember As Hierarchy
        Dim MyCurrentOrdinal As Integer
        Dim bFind As Boolean

        If Me.Count <= 0 Then
            oRetVal = Nothing
        Else
            For Each oMember In Me
                ' Ordinal is converted to Integer before the comparison, and the first item in
                ' list order that matches wins.
                MyCurrentOrdinal = CType(oMember.Ordinal, Integer)
                bFind = MyCurrentOrdinal.Equals(MyOrdinal)
                If bFind Then
                    oRetVal = oMember
                    Exit For
                End If
            Next
            If bFind = False Then oRetVal = Nothing
        End If
        GetHierarchyByOrdinal = oRetVal
    End Function
    Public Function GetHierarchiesByOrdinal() As Hierarchies
        Dim i As Integer
        Dim j As Integer
        Dim Swap As Integer
        Dim values() As Integer

        Dim oHierarchy As Hierarchy
        Dim oHierarchies As Hierarchies

        If Me.Count <= 0 Then
            GetHierarchiesByOrdinal = Nothing
            Exit Function
        End If

        ' A single-item list returns this same instance rather than a new collection.
        If Me.Count <= 1 Then
            GetHierarchiesByOrdinal = Me
            Exit Function
        End If

        ReDim values(Me.Count - 1)
        For i = 0 To Me.Count - 1
            ' Only the ordinals are sorted; the hierarchies are matched back to them afterwards.
            values(i) = Me.Item(i).Ordinal
        Next
        ' Exchange sort into ascending order, for example [3,1,2]: at i=0 3 and 1 are swapped,
        ' giving [1,3,2]; at i=1 3 and 2 are swapped, giving [1,2,3].
        For i = values.GetLowerBound(0) To values.GetUpperBound(0) - 1
            For j = i + 1 To values.GetUpperBound(0)
                If values(i) > values(j) Then
                    Swap = values(i)
                    values(i) = values(j)
                    values(j) = Swap
                End If
            Next
        Next

        ' Going through this collection's Add makes a later item whose UniqueName matches an
        ' earlier one collapse into that earlier entry.
        oHierarchies = New Hierarchies

        ' Each sorted ordinal is looked up again. Every hierarchy with that ordinal is added in
        ' list order, and Add's name check keeps each one from being added twice.
        For i = values.GetLowerBound(0) To values.GetUpperBound(0)
            For Each oHierarchy In Me
                If oHierarchy.Ordinal.Equals(values(i)) Then
                    oHierarchies.Add(oHierarchy)
                End If
            Next oHierarchy
        Next i

        GetHierarchiesByOrdinal = oHierarchies

    End Function
End Class
End Namespace
