' Keeps a list of CalculatedRowCol entries keyed by the pair of Index and PivotShowMode, and Add
' appends only pairs not already present. Lookups, existence checks and filters are linear scans
' in list order, so when several entries match, the first one added wins. MinIndex and MaxIndex
' report the Index range. The two Clone functions build new lists of cloned entries: one keeps a
' single entry per PivotShowMode, the other drops a given mode.
Imports Cydalio.Olap.Data

Namespace Win.OLAP

''' <summary>
''' Because the class inherits List, base members such as Insert still place entries without the
''' pair check that Add performs.
''' </summary>
Public Class CalculatedRowCols
    Inherits List(Of CalculatedRowCol)

#Region "Functions"
    ''' <summary>
    ''' Appends only when no entry has the same Index and PivotShowMode; otherwise the list is
    ''' unchanged and the index of the stored entry that matched is returned.
    ''' </summary>
    Public Function Add(ByVal MyCategory As CalculatedRowCol) As Integer
        If Not CheckingExistingItem(MyCategory) Then
            ' Inserting at position Count appends to the end, so the new entry sits at Count - 1
            ' once the insert is done.
            Insert(Count, MyCategory)
            Return Count - 1
        Else
            ' Me(MyCategory) resolves to the Item property that takes a CalculatedRowCol, which
            ' yields the first stored entry with the same pair; IndexOf then finds where that
            ' entry sits.
            Return IndexOf(Me(MyCategory))
        End If
    End Function

    Public Function CheckingExistingItem(ByVal MyCategory As CalculatedRowCol) As Boolean
        If Count <= 0 Then Return False
        For Each item As CalculatedRowCol In Me
            If item.Index = MyCategory.Index AndAlso item.PivotShowMode = MyCategory.PivotShowMode Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Matches on PivotShowMode alone, ignoring Index; Clone() relies on this to keep one entry per
    ''' mode.
    ''' </summary>
    Public Function CheckingExistingItem(ByVal MyPivotShowMode As PivotShowMode) As Boolean
        If Count <= 0 Then Return False
        For Each item As CalculatedRowCol In Me
            If item.PivotShowMode = MyPivotShowMode Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Matches on Index alone, whatever the PivotShowMode of the entry.
    ''' </summary>
    Public Function CheckingExistingIteminRow(ByVal MyIndex As Integer) As Boolean
        If Count <= 0 Then Return False
        For Each item As CalculatedRowCol In Me
            If item.Index = MyIndex Then
                Return True
            End If
        Next
        Return False
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal MyCategory As CalculatedRowCol) As CalculatedRowCol
        Get
            If Count <= 0 Then Return Nothing
            For Each item In Me
                If item.Index = MyCategory.Index AndAlso item.PivotShowMode = MyCategory.PivotShowMode Then
                    Return item
                End If
            Next
            Return Nothing
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal MyIndex As Integer, ByVal MyPivotShowMode As PivotShowMode) As CalculatedRowCol
        Get
            If Count <= 0 Then Return Nothing
            For Each item In Me
                If item.Index = MyIndex AndAlso item.PivotShowMode = MyPivotShowMode Then
                    Return item
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns the first entry in list order with this mode, or Nothing when none matches or the
    ''' list is empty.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal MyPivotShowMode As PivotShowMode) As CalculatedRowCol
        Get
            If Count <= 0 Then Return Nothing
            For Each item In Me
                If item.PivotShowMode = MyPivotShowMode Then
                    Return item
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Items(ByVal MyPivotShowMode As PivotShowMode) As CalculatedRowCols
        Get
            ' Filling through this class's Add means entries of this mode that share an Index
            ' collapse to the first one.
            Dim MyCalculatedRowCols As New CalculatedRowCols
            If Count <= 0 Then Return MyCalculatedRowCols
            For Each item As CalculatedRowCol In Me
                If item.PivotShowMode = MyPivotShowMode Then
                    MyCalculatedRowCols.Add(item)
                End If
            Next
            Return MyCalculatedRowCols
        End Get
    End Property

    Public ReadOnly Property MinIndex() As Integer
        Get
            Dim MyMinIndex As Integer
            ' -1 marks an empty list; otherwise the scan starts from the first entry, so indices
            ' 3, 1, 5 give 1.
            If Count <= 0 Then Return -1
            MyMinIndex = MyBase.Item(0).Index
            For Each item As CalculatedRowCol In Me
                If item.Index < MyMinIndex Then
                    MyMinIndex = item.Index
                End If
            Next
            Return MyMinIndex
        End Get
    End Property

    Public ReadOnly Property MaxIndex() As Integer
        Get
            Dim MyMaxIndex As Integer
            ' Indices 3, 1, 5 give 5 here, and an empty list gives -1, as in MinIndex.
            If Count <= 0 Then Return -1
            MyMaxIndex = MyBase.Item(0).Index
            For Each item As CalculatedRowCol In Me
                If item.Index > MyMaxIndex Then
                    MyMaxIndex = item.Index
                End If
            Next
            Return MyMaxIndex
        End Get
    End Property

    Public Function Clone() As CalculatedRowCols
        Dim MyCalculatedRowCols As New CalculatedRowCols
        If Count <= 0 Then Return MyCalculatedRowCols
        For Each item As CalculatedRowCol In Me
            ' Only the first entry of each PivotShowMode is copied, so entries (2,A), (4,A), (1,B)
            ' give a clone holding (2,A) and (1,B).
            If Not MyCalculatedRowCols.CheckingExistingItem(item.PivotShowMode) Then
                MyCalculatedRowCols.Add(item.Clone)
            End If
        Next
        Return MyCalculatedRowCols
    End Function

    Public Function Clone(ByVal MyPivotShowMode As PivotShowMode) As CalculatedRowCols
        Dim MyCalculatedRowCols As New CalculatedRowCols
        If Count <= 0 Then Return MyCalculatedRowCols
        For Each item As CalculatedRowCol In Me
            ' Every entry whose mode differs is kept, so the result holds no entry of the given
            ' mode.
            If item.PivotShowMode <> MyPivotShowMode Then
                MyCalculatedRowCols.Add(item.Clone)
            End If
        Next
        Return MyCalculatedRowCols
    End Function
#End Region

End Class
End Namespace
