' Stores dimension members, each paired with a level, a pivot axis, a caption and an optional tag,
' in a list keyed by unique name. ActionMembers.Add uses CheckingExistingItem and the string Item
' lookup so that a second member with the same name, compared case-insensitively, is not inserted
' and its existing index is returned instead. All lookups are linear scans that stop at the first
' match.
Namespace Connectors.Olap
''' <summary> Represents a single Dimension member. </summary>
Public Class ActionMember
    Dim mvarLevel As Level
    Dim mvarTableAxis As Cydalio.Olap.Data.PivotAxisIndex
    Dim mvarUniqueName As String
    Dim mvarCaption As String
    Dim mvarTag As Object
    ''' <summary>
    ''' The level is stored as passed and cannot be replaced afterwards, since Level has no setter;
    ''' Tag starts as Nothing until a caller assigns it.
    ''' </summary>
    Public Sub New(MyUniqueName As String, MyCaption As String, MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex, ByRef MyLevel As Level)
        MyBase.New()
        With Me
            .mvarLevel = MyLevel
            .mvarUniqueName = MyUniqueName
            .mvarCaption = MyCaption
            .mvarTableAxis = MyPivotAxisIndex
            .mvarTag = Nothing
        End With
    End Sub
    Public Property Axis() As Cydalio.Olap.Data.PivotAxisIndex
        Get
            Axis = Me.mvarTableAxis
        End Get
        Set(value As Cydalio.Olap.Data.PivotAxisIndex)
            Me.mvarTableAxis = value
        End Set
    End Property
    Public ReadOnly Property Level() As Level
        Get
            Level = Me.mvarLevel
        End Get
    End Property
    Public Property UniqueName() As String
        Get
            UniqueName = Me.mvarUniqueName
        End Get
        Set(value As String)
            Me.mvarUniqueName = value
        End Set
    End Property
    Public Property Caption() As String
        Get
            Caption = Me.mvarCaption
        End Get
        Set(value As String)
            Me.mvarCaption = value
        End Set
    End Property
    Public Property Tag() As Object
        Get
            Tag = Me.mvarTag
        End Get
        Set(value As Object)
            Me.mvarTag = value
        End Set
    End Property
End Class
''' <summary> Represents a collection of Dimension members. </summary>
Public Class ActionMembers
    Inherits List(Of ActionMember)
    ''' <summary>
    ''' Returns the position of the member with this name rather than always appending. For example,
    ''' with "A" and "B" stored, adding "b" inserts nothing and returns 1, while adding "C" appends
    ''' it and returns 2.
    ''' </summary>
    Public Function Add(MyCategory As ActionMember) As Integer
        Dim Index As Integer
        If CheckingExistingItem(MyCategory.UniqueName) Then
            ' The string Item lookup finds the first case-insensitive match, and IndexOf then
            ' gives that stored member's position.
            Index = Me.IndexOf(Me.Item(MyCategory.UniqueName))
        Else
            ' Inserting at Count appends, so the new index is Count - 1.
            Me.Insert(Me.Count, MyCategory)
            Index = Me.Count - 1
        End If
        Add = Index
    End Function
    ''' <summary>
    ''' Overridable, so a subclass that changes the matching rule also changes which members Add
    ''' treats as duplicates.
    ''' </summary>
    Public Overridable Function CheckingExistingItem(Key As String) As Boolean
        Dim CurrentItem As ActionMember
        Dim CheckingValue As Boolean
        If Me.Count > 0 Then
            Dim Enumerator As Generic.List(Of ActionMember).Enumerator = Me.GetEnumerator
            CheckingValue = Enumerator.MoveNext
            Try
                Do While CheckingValue
                    CurrentItem = Enumerator.Current
                    ' Both names are upper-cased before comparing, so "abc" and "ABC" count as the
                    ' same key.
                    CheckingValue = (CurrentItem.UniqueName.ToUpper.Equals(Key.ToUpper))
                    If CheckingValue Then Exit Do
                    CheckingValue = Enumerator.MoveNext
                Loop
            Finally
                Enumerator.Dispose()
            End Try
            ' If the scan ends because MoveNext returned False, CheckingValue is False, so the
            ' result is True only on a match.
            CheckingExistingItem = CheckingValue
        Else
            CheckingExistingItem = False
        End If
    End Function
    ''' <summary>
    ''' Shadows the integer indexer by name and returns Nothing when the list is empty or no name
    ''' matches.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(Mykey As String) As ActionMember
        Get
            Dim CheckingValue As Boolean
            If Not Me.Count <= 0 Then
                Dim CurrentItem As ActionMember
                Dim Enumerator As Generic.List(Of ActionMember).Enumerator = Me.GetEnumerator
                CheckingValue = Enumerator.MoveNext
                Try
                    Do While CheckingValue
                        CurrentItem = Enumerator.Current
                        CheckingValue = (CurrentItem.UniqueName.ToUpper.Equals(Mykey.ToUpper))
                        If CheckingValue Then
                            Item = CurrentItem
                            Exit Property
                        End If
                        CheckingValue = Enumerator.MoveNext
                    Loop
                Finally
                    Enumerator.Dispose()
                End Try
                Item = Nothing
            Else
                Item = Nothing
            End If
        End Get
    End Property
End Class
End Namespace
