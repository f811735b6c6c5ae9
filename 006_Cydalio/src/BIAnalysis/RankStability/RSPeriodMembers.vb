' Keeps an ordered list of period members that can optionally be kept unique by UniqueName. Add
' either appends every member or first scans for one with the same UniqueName. When such a member
' exists, Add returns that earlier member instead of appending. Lookups by name use the string
' indexer, a linear scan that returns the first match or Nothing.
Namespace BIAnalysis.RankStability
Public Class RSPeriodMembers
    Inherits List(Of IRSPeriodMember)

#Region "Methods"

#Region "Overload of Add Method"

    ''' <summary>
    ''' With MyCheckUniqueName False, duplicates are kept; with True, adding two members named "A"
    ''' keeps one entry, and the second call returns the first member.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As IRSPeriodMember, _
                                  ByVal MyCheckUniqueName As Boolean) _
                                  As IRSPeriodMember
        Dim AddNewItem As Boolean
        Dim CheckingUniqueName As Boolean
        '' check for the first method: checking UniqueName
        CheckingUniqueName = MyCheckUniqueName

        If CheckingUniqueName Then
            '' checking what was the uniquename
            AddNewItem = Not CheckingExistingItem(MyCategory)
            If AddNewItem Then
                ' Inserting at Count appends, so the new member sits at Count - 1 and is the one
                ' returned.
                Insert(Me.Count, MyCategory)
                Return Me.Item(Me.Count - 1)
            Else
                '' get the exist item and return it
                Return (Me.Item(MyCategory.UniqueName))
            End If
        Else
            Insert(Me.Count, MyCategory)
            Return Me.Item(Me.Count - 1)
        End If

    End Function

#End Region

#Region "Checking First UniqueName Existing"
    Private Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim Index As Integer
        Dim EachItems As IRSPeriodMember
        Dim IsTrue As Boolean

        If Me.Count <= 0 Then
            Return False
        End If

        For Index = 0 To Me.Count - 1

            EachItems = Me.Item(Index)
            IsTrue = EachItems.UniqueName.Equals(Key)
            If IsTrue Then
                '' already exists
                Return True
            End If
        Next

        '' new item
        Return False

    End Function

    Private Function CheckingExistingItem(ByVal MyCategory As IRSPeriodMember) As Boolean
        Dim Index As Integer
        Dim EachItems As IRSPeriodMember
        Dim IsTrue As Boolean

        If Me.Count <= 0 Then
            Return False
        End If

        For Index = 0 To Me.Count - 1

            EachItems = Me.Item(Index)
            ' String.Equals is ordinal and case-sensitive, so "a" and "A" count as different
            ' members.
            IsTrue = EachItems.UniqueName.Equals(MyCategory.UniqueName)
            If IsTrue Then
                '' already exists
                Return True
            End If
        Next

        '' new item
        Return False

    End Function
#End Region

#End Region

#Region "Properties"

#Region "Default Property"

    ''' <summary>
    ''' Overloads the integer indexer by parameter type only, so Item(index) below still calls the
    ''' List indexer; an empty list or no match yields Nothing.
    ''' </summary>
    Default Overloads ReadOnly Property Item(ByVal MyKey As String) As IRSPeriodMember

        Get
            Dim index As Integer
            Dim myMember, newMember As IRSPeriodMember
            Dim Isfalse As Boolean

            If MyBase.Count <= 0 Then
                Return Nothing

            End If

            For index = 0 To Me.Count - 1
                newMember = Me.Item(index)
                Isfalse = newMember.UniqueName.Equals(MyKey)

                If Isfalse = True Then
                    myMember = newMember
                    Return myMember
                End If

            Next
            Return Nothing

        End Get

    End Property
#End Region

#End Region
End Class
End Namespace
