' Keeps a list of pivot filters that avoids duplicates on insert, finds entries by unique name,
' returns filtered copies, and builds caption text. Add and AddbyMemberKey look for an existing
' matching entry first. If one exists, they return its index instead of appending. The GetItems
' and GetUserdefined methods fill a new PivotFilters through the same de-duplicating Add, so
' entries whose unique names differ only in case collapse into one. The caption methods join
' non-empty captions with ", " or collect them into a CPStrings.
Imports Cydalio.Common.Strings
Namespace Olap.Data
    Public Class PivotFilters
        Inherits List(Of PivotFilter)

        ''' <summary>
        ''' Appends only when no entry has the same UniqueName, compared case-insensitively. Returns
        ''' the new last index or the index of the existing entry. For example, with three entries
        ''' and a new name, the filter goes in at position 3 and 3 is returned.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As PivotFilter) As Integer
            Dim MyCheck As Boolean
            Dim i As Integer
            MyCheck = Not Me.CheckingExistingItem(MyCategory.UniqueName)
            If MyCheck Then
                Me.Insert(Me.Count, MyCategory)
                i = Me.Count - 1
            Else
                ' Item(String) returns the first case-insensitive match, and IndexOf then gives
                ' that object's position.
                i = MyBase.IndexOf(Me.Item(MyCategory.UniqueName))
            End If
            Return i
        End Function

        ''' <summary>
        ''' Passing False for MyCheck skips the duplicate test, so the filter is always appended,
        ''' even if its unique name is already present.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As PivotFilter, ByVal MyCheck As Boolean) As Integer
            Dim i As Integer
            Dim MyExisting As Boolean
            If MyCheck = True Then
                MyExisting = Not Me.CheckingExistingItem(MyCategory.UniqueName)
                If MyExisting Then
                    Me.Insert(Me.Count, MyCategory)
                    i = Me.Count - 1
                Else
                    i = MyBase.IndexOf(Me.Item(MyCategory.UniqueName))
                End If
            Else
                Me.Insert(Me.Count, MyCategory)
                i = Me.Count - 1
            End If
            Return i
        End Function

        ''' <summary>
        ''' Treats a filter as a duplicate when the dimension unique name matches case-sensitively
        ''' and the member key matches case-insensitively. An empty member key always appends. For
        ''' example, if key "abc" exists in dimension D, adding "ABC" in D returns the existing
        ''' index.
        ''' </summary>
        Public Function AddbyMemberKey(ByVal MyCategory As PivotFilter) As Integer
            Dim i As Integer
            Dim MyExistingKey As Boolean
            Dim MyCheckByKey As Boolean
            MyCheckByKey = MyCategory.MemberKey <> ""
            If MyCheckByKey = True Then
                MyExistingKey = Not Me.CheckingMemberKey(MyCategory.Dimension.UniqueName, MyCategory.MemberKey)
                If MyExistingKey Then
                    Me.Insert(Me.Count, MyCategory)
                    i = Me.Count - 1
                Else
                    ' The predicate repeats the test in CheckingMemberKey, so the index returned
                    ' is the first entry that made that check succeed.
                    i = MyBase.FindIndex(Function(f) f.Dimension.UniqueName.Equals(MyCategory.Dimension.UniqueName) AndAlso f.MemberKey.ToUpper.Equals(MyCategory.MemberKey.ToUpper))
                End If
            Else
                Me.Insert(Me.Count, MyCategory)
                i = Me.Count - 1
            End If
            Return i
        End Function


        ''' <summary>
        ''' Default indexer by name, used as filters("name"). It compares case-insensitively,
        ''' returns the first match, and returns Nothing when nothing matches or the list is empty.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotFilter
            Get
                If Me.Count <= 0 Then Return Nothing
                For Each Category In Me
                    If Category.UniqueName.ToUpper.Equals(Mykey.ToUpper) Then
                        Return Category
                    End If
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Case-insensitive on UniqueName, the same rule the Add overloads use.
        ''' </summary>
        Public Function CheckingExistingItem(ByVal Key As String) As Boolean
            If Me.Count <= 0 Then Return False
            For Each Category In Me
                If Category.UniqueName.ToUpper.Equals(Key.ToUpper) = True Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Compares the dimension name with exact case but the member key without regard to case.
        ''' </summary>
        Public Function CheckingMemberKey(ByVal MyUniqueName As String, ByVal Key As String) As Boolean
            Dim MyExisting As Boolean
            If Me.Count <= 0 Then Return False
            For Each Category In Me
                MyExisting = Category.Dimension.UniqueName.Equals(MyUniqueName) AndAlso Category.MemberKey.ToUpper.Equals(Key.ToUpper)
                If MyExisting Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Returns only user-defined filters for the given dimension. Entries are compared
        ''' case-sensitively here, but the result still drops later entries with a repeated
        ''' UniqueName.
        ''' </summary>
        Public Function GetItemsByDimension(ByVal MyUniqueName As String) As PivotFilters
            Dim MyFilters As New PivotFilters
            If Me.Count <= 0 Then Return MyFilters
            For Each dimFilter As PivotFilter In Me
                If dimFilter.Dimension.UniqueName.Equals(MyUniqueName) AndAlso dimFilter.IsUserDefined Then
                    MyFilters.Add(dimFilter)
                End If
            Next
            Return MyFilters
        End Function


        Public Function GetUserdefinedFilters() As PivotFilters
            Dim MyFilters As New PivotFilters
            If Me.Count <= 0 Then Return MyFilters
            For Each dimFilter As PivotFilter In Me
                If dimFilter.IsUserDefined Then
                    MyFilters.Add(dimFilter)
                End If
            Next
            Return MyFilters
        End Function

        ''' <summary>
        ''' Uses the same selection as GetUserdefinedFilters and returns an equivalent list.
        ''' </summary>
        Public Function GetUserdefinedFilterMembers() As PivotFilters
            Dim MyFilters As New PivotFilters
            If Me.Count <= 0 Then Return MyFilters
            For Each dimFilter As PivotFilter In Me
                If dimFilter.IsUserDefined Then
                    MyFilters.Add(dimFilter)
                End If
            Next
            Return MyFilters
        End Function

        ''' <summary>
        ''' Unlike CheckingMemberKey, the member key here must match with exact case.
        ''' </summary>
        Public Function GetItemsByDimension(ByVal MyUniqueName As String, ByVal MyMemberKey As String) As PivotFilters
            Dim MyFilters As New PivotFilters
            If Me.Count <= 0 Then Return MyFilters
            For Each dimFilter As PivotFilter In Me
                If dimFilter.Dimension.UniqueName.Equals(MyUniqueName) AndAlso dimFilter.IsUserDefined AndAlso dimFilter.MemberKey.Equals(MyMemberKey) Then
                    MyFilters.Add(dimFilter)
                End If
            Next
            Return MyFilters
        End Function

        ''' <summary>
        ''' Selects by the hierarchy's unique name instead of the dimension's, and again only
        ''' user-defined entries.
        ''' </summary>
        Public Function GetItemsByHeirarchy(ByVal MyUniqueName As String) As PivotFilters
            Dim MyFilters As New PivotFilters
            If Me.Count <= 0 Then Return MyFilters
            For Each dimFilter As PivotFilter In Me
                If dimFilter.Heirarchy.UniqueName.Equals(MyUniqueName) AndAlso dimFilter.IsUserDefined Then
                    MyFilters.Add(dimFilter)
                End If
            Next
            Return MyFilters
        End Function

        ''' <summary>
        ''' With the default True, filters that are not user-defined are skipped, and empty captions
        ''' are skipped in every case. For example, captions "A", "" and "B" give "A, B".
        ''' </summary>
        Public Function GetCaption(Optional ByVal MyCheckForUserdefined As Boolean = True) As String
            Dim MyCaption As String = ""
            Dim MyCheck As Boolean
            If Me.Count <= 0 Then Return ""
            For Each cItem As PivotFilter In Me
                If MyCheckForUserdefined = True Then
                    MyCheck = cItem.IsUserDefined AndAlso cItem.Caption <> ""
                Else
                    MyCheck = cItem.Caption <> ""
                End If
                If MyCheck Then
                    If MyCaption <> "" Then MyCaption += ", "
                    MyCaption += cItem.Caption
                End If
            Next
            Return MyCaption
        End Function


        ''' <summary>
        ''' Applies the same selection as GetCaption but keeps each caption as a separate entry
        ''' instead of joining them.
        ''' </summary>
        Public Function GetCaptions(Optional ByVal MyCheckForUserdefined As Boolean = True) As CPStrings
            Dim MyCaption As New CPStrings
            Dim MyCheck As Boolean

            If Me.Count <= 0 Then Return MyCaption

            For Each cItem As PivotFilter In Me
                If MyCheckForUserdefined = True Then
                    MyCheck = cItem.IsUserDefined AndAlso cItem.Caption <> ""
                Else
                    MyCheck = cItem.Caption <> ""
                End If
                If MyCheck Then MyCaption.Add(cItem.Caption)
            Next

            Return MyCaption

        End Function

        ''' <summary>
        ''' Prefixes each caption with its level's dimension name, and also with the hierarchy name
        ''' when the hierarchy's unique name differs from the dimension's. For example, dimension
        ''' "Time", hierarchy "Fiscal" and caption "Q1" give "Time.Fiscal - Q1".
        ''' </summary>
        Public Function GetPrintCaption(Optional ByVal MyCheckForUserdefined As Boolean = True) As String
            Dim MyCaption As String = ""
            Dim MyCheck As Boolean
            Dim MyCheck1 As Boolean
            If Me.Count <= 0 Then Return MyCaption
            For Each cItem As PivotFilter In Me
                If MyCheckForUserdefined = True Then
                    MyCheck = cItem.IsUserDefined AndAlso cItem.Caption <> ""
                Else
                    MyCheck = cItem.Caption <> ""
                End If
                If MyCheck Then
                    ' The separator is added only after the first kept item, so the result never
                    ' starts with ", ".
                    If MyCaption <> "" Then MyCaption += ", "
                    MyCheck1 = cItem.Level.Hierarchy.UniqueName <> cItem.Level.Dimension.UniqueName
                    If MyCheck1 Then
                        MyCaption = MyCaption & cItem.Level.Dimension.Name & "." & cItem.Level.Hierarchy.Name & " - " & cItem.Caption
                    Else
                        MyCaption = MyCaption & cItem.Level.Dimension.Name & " - " & cItem.Caption
                    End If
                End If
            Next
            Return MyCaption
        End Function


    End Class
End Namespace
