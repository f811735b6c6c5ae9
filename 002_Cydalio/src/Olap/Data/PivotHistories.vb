' Keeps an ordered list of PivotHistory entries where the one-argument Add appends an entry only
' when no stored entry has the same ID, and otherwise returns the position found by IndexOf. Both
' Add overloads shadow List.Add rather than override it, so code holding the object as List(Of
' PivotHistory) calls the base method and skips the ID check. Every ID lookup is a linear scan.
Namespace Olap.Data
    Public Class PivotHistories
        Inherits List(Of PivotHistory)

#Region " Methods "

        Public Shadows Function Add(ByVal MyCategory As PivotHistory) As Integer

            Dim intIndex As Integer
            Dim bolIsNew As Boolean

            bolIsNew = Not CheckingExistingItem(MyCategory)

            If bolIsNew Then
                Insert(Count, MyCategory)
                ' Index is set after the insert, so it is one-based: adding to an empty list sets
                ' Index to 1, while the returned position is 0.
                MyCategory.Index = Count
                intIndex = Count - 1
            Else
                intIndex = IndexOf(MyCategory)
            End If

            Return intIndex

        End Function

        ''' <summary>
        ''' Passing False appends with no ID check, so duplicates can be stored, and neither branch
        ''' sets the entry's Index.
        ''' </summary>
        Public Shadows Function Add(ByVal MyCategory As PivotHistory, ByVal MyCheckUniqueName As Boolean) As Integer
            Dim intIndex As Integer
            Dim bolCheckUniqueName, bolIsExist As Boolean
            bolCheckUniqueName = MyCheckUniqueName

            If bolCheckUniqueName Then
                bolIsExist = CheckingExistingItem(MyCategory)
                If Not bolIsExist Then
                    Insert(Count, MyCategory)
                    intIndex = Count - 1
                Else
                    intIndex = IndexOf(MyCategory)
                End If
            Else
                Insert(Count, MyCategory)
                intIndex = Count - 1
            End If

            Return intIndex

        End Function

        Public Function CheckingExistingItem(ByVal MyID As String) As Boolean
            Dim bolFound As Boolean
            Dim bolCheck As Boolean
            Dim MyItem As PivotHistory

            ' An empty list returns False at once; otherwise the scan stops at the first match,
            ' using case-sensitive ordinal String.Equals.
            bolCheck = Count <= 0

            If bolCheck Then
                CheckingExistingItem = False
                Exit Function
            End If

            For Each MyItem In Me
                bolFound = MyItem.ID.Equals(MyID)
                If bolFound Then
                    CheckingExistingItem = True
                    Exit Function
                End If
            Next

            CheckingExistingItem = False

        End Function

        Public Function CheckingExistingItem(ByVal MyCategory As PivotHistory) As Boolean
            Dim bolFound As Boolean
            Dim bolCheck As Boolean
            Dim MyItem As PivotHistory

            bolCheck = Count <= 0

            If bolCheck Then
                CheckingExistingItem = False
                Exit Function
            End If

            For Each MyItem In Me
                ' MyCategory.ID is read on each pass, so a Nothing argument throws only when the
                ' list has entries.
                bolFound = MyItem.ID.Equals(MyCategory.ID)
                If bolFound Then
                    CheckingExistingItem = True
                    Exit Function
                End If
            Next

            CheckingExistingItem = False

        End Function 'CheckingExistingItem

#End Region

    End Class 'PivotHistories

End Namespace
