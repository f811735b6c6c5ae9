' Keeps an ordered list of StaticMember items keyed case-insensitively by their UN value, and
' offers lookups, de-duplicating adds and comparisons built on that key. Add and Clone go through
' CheckingExistingItem, so a UN appears only once unless the two-argument Add is called with
' MyCheck False. GetCaption and GetUniqueName join the CP or UN values with "|", and IsSame and
' IsSameUN compare those joined strings case-insensitively. RowMembers and ColMembers build new
' filtered collections by TP code and leave out members whose UN starts with "[Measures]".
Imports Cydalio.Common

Namespace Olap.Data

    ''' <summary>Static Member collection.</summary>
    Public Class StaticMembers : Inherits List(Of StaticMember)

#Region "Boolean Properties"

        ''' <summary>Determine if the provided Static Members Collection is the same.</summary>
        Public Shadows ReadOnly Property IsSame(ByVal MyStaticMembers As StaticMembers) As Boolean
            Get
                Dim mySub As String
                Dim mydim1 As String
                ' A null argument, or an empty joined caption on either side, gives False, so two
                ' empty collections are never the same.
                If MyStaticMembers Is Nothing Then
                    Return False
                End If
                mySub = Me.GetCaption(True)
                mydim1 = MyStaticMembers.GetCaption(True)
                If String.IsNullOrEmpty(mySub) Then
                    Return False
                End If
                If String.IsNullOrEmpty(mydim1) Then
                    Return False
                End If
                ' The comparison ignores case but not order: CPs "A","B" against "b","a" give
                ' "A|B" and "B|A", so the result is False.
                Return mySub.ToUpper().Equals(mydim1.ToUpper())
            End Get
        End Property

        ''' <summary>Determine if the provided static members have the same unique names.</summary>
        Public Overloads ReadOnly Property IsSameUN(ByVal MyStaticMembers As StaticMembers) As Boolean
            Get
                Dim mySub As String
                Dim mydim1 As String
                If MyStaticMembers Is Nothing Then
                    Return False
                End If
                If Me.Count <> MyStaticMembers.Count Then
                    Return False
                End If
                mySub = Me.GetUniqueName()
                mydim1 = MyStaticMembers.GetUniqueName()
                If String.IsNullOrEmpty(mySub) Then
                    Return False
                End If
                If String.IsNullOrEmpty(mydim1) Then
                    Return False
                End If
                ' A matching joined string is the fast path. Otherwise the loop below accepts the
                ' same UNs in any order: "[A]|[B]" against "[B]|[A]" fails here, but each UN is
                ' found by the string indexer, so the result is True.
                If mySub.ToUpper().Equals(mydim1.ToUpper()) Then
                    Return True
                End If
                For Each member As StaticMember In Me
                    ' The string indexer matches UN ignoring case and returns Nothing when no
                    ' member matches.
                    If MyStaticMembers(member.UN) Is Nothing Then
                        Return False
                    End If
                Next
                Return True
            End Get
        End Property

#End Region

#Region "Public Constructors"

        ''' <summary>Initializes a new instance of the StaticMembers class with default values.</summary>
        Sub New()
            MyBase.New()
        End Sub

#End Region

#Region "Public Instance Methods"

        ''' <summary>Add item to the collection.</summary>
        Public Overloads Function Add(ByVal MyCategory As StaticMember) As Integer
            ' Inserting at Count appends the item. When the UN already exists (ignoring case),
            ' nothing is added and the index of the first matching member is returned instead.
            If Not Me.CheckingExistingItem(MyCategory.UN) Then
                Me.Insert(Me.Count, MyCategory)
                Return Me.Count - 1
            Else
                Return Me.IndexOf(Me(MyCategory.UN))
            End If
        End Function

        ''' <summary>Adding an item to collection.</summary>
        Public Overloads Function Add(ByVal MyCategory As StaticMember, ByVal MyCheck As Boolean) As Integer
            ' With MyCheck False the item is appended even if its UN is already present, so later
            ' lookups by UN still return only the first match.
            If Not MyCheck OrElse (MyCheck AndAlso Not Me.CheckingExistingItem(MyCategory.UN)) Then
                MyBase.Add(MyCategory)
                Return MyBase.Count - 1
            Else
                Return Me.IndexOf(Me(MyCategory.UN))
            End If
        End Function

        ''' <summary>Checking existing item.  Item is existing if it returns true.</summary>
        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
            If Me.Count <= 0 Then
                Return False
            End If
            For Each member As StaticMember In Me
                ' Both sides are upper-cased before comparing, so "[a]" and "[A]" count as the
                ' same item.
                If member.UN.ToUpper().Equals(Key.ToUpper()) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>Gets an item with the specified Key.</summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As StaticMember
            Get
                ' Performs a linear search that returns the first member whose UN matches ignoring
                ' case. The result is Nothing when nothing matches, and other members use that as
                ' an existence test.
                If Me.Count <= 0 Then
                    Return Nothing
                End If
                For Each member As StaticMember In Me
                    If member.UN.ToUpper().Equals(Mykey.ToUpper()) Then
                        Return member
                    End If
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>Cloning items.</summary>
        Public Function Clone() As StaticMembers
            Dim clonedMembers As StaticMembers = New StaticMembers()
            For Each member As StaticMember In Me
                ' Each item is cloned and added through the de-duplicating Add, so members that
                ' share a UN collapse to one in the copy.
                clonedMembers.Add(member.Clone())
            Next
            Return clonedMembers
        End Function

        ''' <summary>Get general caption of the collection.</summary>
        Public Function GetCaption(ByVal MyIncludeMeasureName As Boolean) As String
            Dim caption As String
            If Me.Count <= 0 Then
                Return String.Empty
            End If
            ' A single member returns its CP unchanged; with several members, the values are
            ' joined with "|".
            If Me.Count = 1 Then
                Return Me(0).CP
            End If
            caption = String.Empty
            For Each member As StaticMember In Me
                ' The separator is added only once the accumulated text is non-empty, so empty CPs
                ' at the start add no separator: CPs "", "B" give "B".
                If Not String.IsNullOrEmpty(caption) Then
                    caption = caption & "|"
                End If
                caption = caption & member.CP
            Next
            Return caption
        End Function

        ''' <summary>Get full unique name Summary various static members.</summary>
        Public Function GetUniqueName() As String
            Dim uniqueName As String
            If Me.Count <= 0 Then
                Return String.Empty
            End If
            ' Uses the same joining rule as GetCaption, applied to UN values.
            If Me.Count = 1 Then
                Return Me(0).UN
            End If
            uniqueName = String.Empty
            For Each member As StaticMember In Me
                If uniqueName <> "" Then
                    uniqueName = uniqueName & "|"
                End If
                uniqueName = uniqueName & member.UN
            Next
            Return uniqueName
        End Function

#End Region

#Region "Public Properties"

        ''' <summary>Gets static members that represents rows (Row Members).</summary>
        Public ReadOnly Property RowMembers() As StaticMembers
            Get
                Dim rows As StaticMembers = New StaticMembers()
                For Each member As StaticMember In Me
                    ' TP must equal "RSM" exactly, with case significant. The result is a new
                    ' collection filled through the de-duplicating Add and holds the same member
                    ' objects, not copies.
                    If member.TP.Equals("RSM") AndAlso Not member.UN.StartsWith("[Measures]") Then
                        rows.Add(member)
                    End If
                Next
                Return rows
            End Get
        End Property

        ''' <summary>Gets static members that represents columns (Column Members).</summary>
        Public ReadOnly Property ColMembers() As StaticMembers
            Get
                Dim columns As StaticMembers = New StaticMembers()
                For Each member As StaticMember In Me
                    ' Applies the same filter as RowMembers, with the code "CSM".
                    If member.TP.Equals("CSM") AndAlso Not member.UN.StartsWith("[Measures]") Then
                        columns.Add(member)
                    End If
                Next
                Return columns
            End Get
        End Property

#End Region

    End Class

End Namespace
