Imports C1.Win.C1FlexGrid

Partial Public Class SegmentationTableSource

    ''' <summary>
    ''' Sets up the grid's display for the constructor: the row and column number header styles that
    ''' DisplayGridNumbers reads by name, on the grid's fixed-cell style.
    ''' </summary>
    Private Sub InitialiseDisplay()
        For Each MyName As String In New String() {"FixedRowHeaderStyleLine", "FixedColumnHeaderStyleLine"}
            If Not Me.Styles.Contains(MyName) Then Me.Styles.Add(MyName, Me.Styles.Fixed)
        Next
    End Sub
End Class
