' Keeps pivot cell comments so that Add stores each Row and Col pair at most once. Add asks
' CheckingExistingItem whether the pair exists, and the default properties find the stored entry,
' all by linear scan.
Imports System.Collections.Generic

Namespace Olap.Data
Public Class PivotCellComments
    Inherits List(Of PivotCellComment)


    ''' <summary>
    ''' Returns the list index for the comment's cell; with a (1,2) entry at index 0, adding another
    ''' (1,2) comment returns 0 and leaves Count at 1.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As PivotCellComment) As Integer
        Dim newId As Integer = 0

        If Not Me.CheckingExistingItem(MyCategory) Then
            ' Inserting at Count appends, so the new index is Count minus one.
            Me.Insert(Me.Count, MyCategory)
            newId = Me.Count - 1
        Else
            ' IndexOf gets the stored entry found by Row and Col, not the passed object.
            newId = Me.IndexOf(Me(MyCategory))
        End If

        Return newId
    End Function
    ''' <summary>
    ''' Compares only Row and Col, not any other field.
    ''' </summary>
    Public Function CheckingExistingItem(ByVal MyCategory As PivotCellComment) As Boolean
        If Me.Count <= 0 Then
            Return False
        Else
            For Each mo As PivotCellComment In Me
                If mo.Row = MyCategory.Row AndAlso mo.Col = MyCategory.Col Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns the first entry with matching Row and Col, or Nothing if none or empty.
    ''' </summary>
    Default Public ReadOnly Property OlapCellComment(ByVal MyCategory As PivotCellComment) As PivotCellComment
        Get
            If Me.Count <= 0 Then
                Return Nothing
            Else
                For Each mo As PivotCellComment In Me
                    If mo.Row = MyCategory.Row AndAlso mo.Col = MyCategory.Col Then
                        Return mo
                    End If
                Next
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Same lookup as above, taking the coordinates directly.
    ''' </summary>
    Default Public ReadOnly Property OlapCellComment(ByVal MyRow As Integer, ByVal MyCol As Integer) As PivotCellComment
        Get
            If Me.Count <= 0 Then
                Return Nothing
            Else
                For Each mo As PivotCellComment In Me
                    If mo.Row = MyRow AndAlso mo.Col = MyCol Then
                        Return mo
                    End If
                Next
            End If
            Return Nothing
        End Get
    End Property

End Class
End Namespace
