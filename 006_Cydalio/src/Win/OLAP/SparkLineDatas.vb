' Holds SparkLineData items that are matched by UniqueName without regard to case, and appends new
' items while optionally skipping duplicates. Both Add overloads call CheckingExistingItem first.
' On a match they use the string indexer to fetch the stored item and IndexOf to return its
' position. MinValue and MaxValue scan the Data arrays of active items only, giving one value
' range across the list.
Namespace Win.OLAP
Public Class SparkLineDatas
    Inherits List(Of SparkLineData)

    ''' <summary>
    ''' Skips items whose UniqueName already matches, ignoring case. On a match nothing is inserted,
    ''' and the index of the stored item whose name matched is returned.
    ''' </summary>
    Public Shadows Function Add(ByVal MyCategory As SparkLineData) As Integer
        Dim MyIndex As Integer
        ' New items always go at the end, so Count - 1 is the index of the item just inserted.
        If Not Me.CheckingExistingItem(MyCategory.UniqueName) Then
            Me.Insert(Me.Count, MyCategory)
            MyIndex = Me.Count - 1
        Else
            MyIndex = Me.IndexOf(Me(MyCategory.UniqueName))
        End If
        Return MyIndex
    End Function

    ''' <summary>
    ''' When MyCheck is False no duplicate check is made, so one UniqueName can be stored twice; the
    ''' string indexer then finds only the first of them.
    ''' </summary>
    Public Shadows Function Add(ByVal MyCategory As SparkLineData, ByVal MyCheck As Boolean) As Integer
        Dim MyIndex As Integer
        Dim MyNew As Boolean = MyCheck
        If MyNew Then
            If Not Me.CheckingExistingItem(MyCategory.UniqueName) Then
                Me.Insert(Me.Count, MyCategory)
                MyIndex = Me.Count - 1
            Else
                MyIndex = Me.IndexOf(Me(MyCategory.UniqueName))
            End If
        Else
            Me.Insert(Me.Count, MyCategory)
            MyIndex = Me.Count - 1
        End If
        Return MyIndex
    End Function

    ''' <summary>
    ''' Runs a linear search that upper-cases both names, so the key "sales" finds an item named
    ''' "SALES"; it returns Nothing for an empty list or when nothing matches.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SparkLineData
        Get
            Dim MyCategory As SparkLineData
            If Me.Count > 0 Then
                Dim MyFlag As Boolean
                For Each MyCategory In Me
                    MyFlag = (MyCategory.UniqueName.ToUpper.Equals(Mykey.ToUpper()))
                    If MyFlag Then Exit For
                Next

                ' The flag is tested again because after a loop with no match MyCategory still
                ' holds the last item.
                If MyFlag Then
                    Return MyCategory
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Me.Count <= 0 Then
            Return False
        End If

        Dim MyFlag As Boolean

        For Each MyCategory As SparkLineData In Me
            MyFlag = (MyCategory.UniqueName.ToUpper.Equals(Key.ToUpper))
            If MyFlag = True Then Return True
        Next
        Return False
    End Function

    Public ReadOnly Property MinValue() As Single
        Get
            Dim MyData As SparkLineData
            ' If there are no active items or all arrays are empty, this start value is returned,
            ' narrowed to Single.
            Dim MyMinValue As Double = Double.MaxValue
            For Each MyData In Me
                If MyData.IsActive Then
                    ' The array's own bounds are used, so arrays that do not start at zero are
                    ' read in full, and each element is converted with CDbl.
                    For MyIndex As Integer = MyData.Data.GetLowerBound(0) To MyData.Data.GetUpperBound(0)
                        If MyMinValue > CDbl(MyData.Data.GetValue(MyIndex)) Then MyMinValue = CDbl(MyData.Data.GetValue(MyIndex))
                    Next
                End If
            Next
            Return MyMinValue
        End Get

    End Property

    Public ReadOnly Property MaxValue() As Single
        Get
            Dim MyData As SparkLineData
            ' Mirrors MinValue; with nothing to scan, Double.MinValue narrowed to Single is
            ' returned.
            Dim MyMaxValue As Double = Double.MinValue
            For Each MyData In Me
                If MyData.IsActive Then
                    For MyIndex As Integer = MyData.Data.GetLowerBound(0) To MyData.Data.GetUpperBound(0)
                        If MyMaxValue < CDbl(MyData.Data.GetValue(MyIndex)) Then MyMaxValue = CDbl(MyData.Data.GetValue(MyIndex))
                    Next
                End If
            Next
            Return MyMaxValue
        End Get

    End Property

End Class
End Namespace
