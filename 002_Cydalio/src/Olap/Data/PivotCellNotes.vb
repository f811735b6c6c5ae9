' Keeps a list of pivot cell notes in which each row and column position is meant to appear once.
' Add asks CheckingExistingItem whether a note already holds that position; if so it appends
' nothing and returns the index of the listed note that the Item lookup finds. The Item lookups
' scan the list in order and return Nothing when no note matches. GetItemsByPivotMeasure builds a
' new collection from the notes for one measure.
Namespace Olap.Data
Public Class PivotCellNotes
    Inherits List(Of PivotCellNote)

#Region "METHOD"
    Public Overloads Function Add(ByVal MyCategory As PivotCellNote) As Integer
        If Not Me.CheckingExistingItem(MyCategory) Then
            ' Inserting at Count appends, so with three notes the new one lands at index 3, which
            ' Count - 1 then returns.
            Me.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        Else
            ' A note already at this position is not added again; the result is the index of
            ' the listed note with the same row and column.
            Return Me.IndexOf(Me.Item(MyCategory))
        End If
    End Function

    Public Function CheckingExistingItem(ByVal MyCategory As PivotCellNote) As Boolean
        ' An empty list gives False straight away; the loop below would reach the same result.
        If Me.Count <= 0 Then
            Return False
        Else
            For Each P As PivotCellNote In Me
                If P.Row = MyCategory.Row AndAlso P.Col = MyCategory.Col Then
                    Return True
                End If
            Next
            Return False
        End If
    End Function
#End Region

#Region "PROPERTY"
    Public Overloads ReadOnly Property GetItemsByPivotMeasure(ByVal MyPivotMeasure As PivotMeasure) As PivotCellNotes
        Get
            Dim MyObj As PivotCellNotes
            MyObj = New PivotCellNotes
            If Me.Count <= 0 Then
                Return MyObj
            Else
                For Each P As PivotCellNote In Me
                    ' Both names are uppercased, so "Sales" matches "SALES". Notes whose
                    ' IsCellFound is True are skipped. MyObj.Add is this class's Add, so the
                    ' result also keeps one note per position.
                    If P.PivotMeasure.ToUpper.Equals(MyPivotMeasure.Name.ToUpper) = True AndAlso P.IsCellFound = False Then
                        MyObj.Add(P)
                    End If
                Next
                Return MyObj
            End If
        End Get
    End Property
#End Region

#Region "PROPERTY"
    Public Overloads ReadOnly Property Item(ByVal MyCategory As PivotCellNote) As PivotCellNote
        Get
            If Me.Count <= 0 Then
                Return Nothing
            Else
                ' The first note in list order with the same row and column is returned, even if
                ' later notes share that position.
                For Each P As PivotCellNote In Me
                    If P.Row = MyCategory.Row AndAlso P.Col = MyCategory.Col Then
                        Return P
                    End If
                Next
                Return Nothing
            End If
        End Get
    End Property

    Public Overloads ReadOnly Property Item(ByVal MyRow As Integer, ByVal MyCol As Integer) As PivotCellNote
        Get
            If Me.Count <= 0 Then
                Return Nothing
            Else
                For Each P As PivotCellNote In Me
                    If P.Row = MyRow AndAlso P.Col = MyCol Then
                        Return P
                    End If
                Next
                Return Nothing
            End If
        End Get
    End Property
#End Region

End Class
End Namespace
