' Keeps an ordered list of KPIMember objects keyed by UniqueName, with names compared
' case-insensitively through ToUpper. Add appends a member only when its name is not already
' present, unless the caller turns the check off. It returns the index where that name now lives,
' so callers can use the result the same way for a new member or an existing one. Lookups by name
' or by member type scan from the start and return the first match, or Nothing.
Namespace Connectors.Olap
    Public Class KPIMembers
        Inherits List(Of KPIMember)
        Implements IBaseCollection

        ''' <summary>
        ''' Set once in the constructor from GuidHelper.GetGUID and never changed afterwards; it is
        ''' exposed read-only through ObjectID.
        ''' </summary>
        Protected mvarObjectID As String
        Protected mvarShortTooltip As String

        Public Sub New()
            mvarObjectID = Cydalio.Common.Strings.GuidHelper.GetGUID(False, True)
            mvarShortTooltip = String.Empty
        End Sub

#Region "Implements"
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
#End Region
        ''' <summary>
        ''' Adds a member only if no member has the same UniqueName in any letter case; otherwise
        ''' nothing is inserted and the existing index is returned. Example: with
        ''' "[Measures].[Sales]" at index 0, adding "[measures].[sales]" returns 0 and Count stays
        ''' 1.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As KPIMember) As Integer
            Dim IndexToInsert As Integer
            Dim ItemNotFound As Boolean
            ItemNotFound = Not Me.CheckingExistingItem(MyCategory.UniqueName)
            If ItemNotFound Then
                ' Inserting at Count is an append, so the new member's index is Count - 1.
                Insert(Me.Count, MyCategory)
                IndexToInsert = Me.Count - 1
            Else
                ' Item returns the first member whose name matches, so this is that member's
                ' existing position, not a new slot.
                IndexToInsert = Me.IndexOf(Me.Item(MyCategory.UniqueName))
            End If
            Return IndexToInsert
        End Function
        ''' <summary>
        ''' Behaves like the one-argument Add when MyCheck is True. With False it appends
        ''' unconditionally, so duplicate names can be stored, and later name lookups only ever
        ''' reach the first of them.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As KPIMember, ByVal MyCheck As Boolean) As Integer
            Dim IndexToInsert As Integer
            Dim CheckItem As Boolean
            Dim ItemNotFound As Boolean
            CheckItem = MyCheck
            If CheckItem Then
                ItemNotFound = Not Me.CheckingExistingItem(MyCategory.UniqueName)
                If ItemNotFound Then
                    'The Level doesnt exist and must be added to the list
                    Insert(Me.Count, MyCategory)
                    IndexToInsert = Me.Count - 1
                Else
                    'The Level already exist, there is no need to add it to the list
                    IndexToInsert = Me.IndexOf(Me.Item(MyCategory.UniqueName))
                End If
            Else
                Insert(Me.Count, MyCategory)
                IndexToInsert = Me.Count - 1
            End If
            Return IndexToInsert
        End Function
        ''' <summary>
        ''' Overridable and called by both Add overloads, so an override changes the duplicate rule
        ''' used when adding. On an empty list it returns False without reading Key; otherwise a
        ''' Nothing Key or a member with a Nothing UniqueName raises NullReferenceException at
        ''' ToUpper.
        ''' </summary>
        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim EmptyCollection As Boolean
            Dim Item As KPIMember
            EmptyCollection = Me.Count <= 0
            If EmptyCollection Then Return False
            For Each Item In Me
                If (Item.UniqueName.ToUpper.Equals(Key.ToUpper)) Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Default property, so members(key) scans in list order and returns the first
        ''' case-insensitive UniqueName match, or Nothing when the name is absent or the list is
        ''' empty.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As KPIMember
            Get
                Dim EmptyCollection As Boolean
                Dim Member As KPIMember
                EmptyCollection = Me.Count <= 0
                If EmptyCollection Then Return Nothing
                For Each Member In Me
                    EmptyCollection = Member.UniqueName.ToUpper.Equals(Mykey.ToUpper)
                    If EmptyCollection Then
                        Return Member
                    End If
                Next
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Returns the first member whose Type equals MyOption, or Nothing; any later members of
        ''' the same type are never reached.
        ''' </summary>
        Public ReadOnly Property ItembyOption(ByVal MyOption As KPIMemberTypeEnum) As KPIMember
            Get
                Dim EmptyCollection As Boolean
                Dim Item As KPIMember
                EmptyCollection = Me.Count <= 0
                If EmptyCollection Then Return Nothing
                For Each Item In Me
                    EmptyCollection = (Item.Type = MyOption)
                    If EmptyCollection Then
                        Return Item
                    End If
                Next
                Return Nothing
            End Get
        End Property
    End Class
End Namespace
