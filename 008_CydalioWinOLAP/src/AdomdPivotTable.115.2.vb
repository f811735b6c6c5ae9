' Finds the note for the grid cell under the mouse pointer and returns CellNote filled with that
' note's comments, or Nothing when the mode, data, position or note rules it out.
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable




    Private Function GetCellNoteAtMouse() As CellNote
        Dim MyColumn As Integer
        Dim MyRow As Integer
        Dim MyPivotCellNote As PivotCellNote

        ' Clearing comes before every check, so even a lookup that returns Nothing leaves
        ' mvarCellNote emptied.
        If mvarCellNote IsNot Nothing Then
            mvarCellNote.Clear()
        End If

        ' Only Pivot and SnapShot modes can yield a note, and both need a non-empty PivotCellNotes
        ' collection; any other mode returns Nothing.
        If Me.QueryUsageMode = QueryUsageMode.Pivot Then
            If Me.PivotData Is Nothing Then
                Return Nothing
            End If

            If Me.PivotData.PivotCellNotes Is Nothing Then
                Return Nothing
            End If

            If Me.PivotData.PivotCellNotes.Count <= 0 Then
                Return Nothing
            End If
        ElseIf Me.QueryUsageMode = QueryUsageMode.SnapShot Then
            If Me.PivotData Is Nothing Then
                Return Nothing
            End If

            If Me.PivotData.PivotCellNotes Is Nothing Then
                Return Nothing
            End If

            If Me.PivotData.PivotCellNotes.Count <= 0 Then
                Return Nothing
            End If
        Else
            Return Nothing
        End If

        MyRow = Me.MouseRow
        MyColumn = Me.MouseCol

        ' Fixed header cells never carry notes; with one fixed row, MouseRow 0 returns Nothing.
        If MyRow < Me.Rows.Fixed Then
            Return Nothing
        End If

        If MyColumn < Me.Cols.Fixed Then
            Return Nothing
        End If

        MyPivotCellNote = Nothing

        If Me.QueryUsageMode = QueryUsageMode.Pivot Then
            ' MouseRow and MouseCol are passed unchanged, so notes are keyed by grid indexes that
            ' count the fixed headers.
            MyPivotCellNote = Me.PivotData.PivotCellNotes.Item(MyRow, MyColumn)
        ElseIf Me.QueryUsageMode = QueryUsageMode.SnapShot Then
            MyPivotCellNote = Me.PivotData.PivotCellNotes.Item(MyRow, MyColumn)
        End If

        If MyPivotCellNote Is Nothing Then
            Return Nothing
        End If

        ' An entry whose Comments is null or empty is treated as having no note.
        If String.IsNullOrEmpty(MyPivotCellNote.Comments) Then
            Return Nothing
        End If

        ' Only NoteText is set here.
        Me.CellNote.NoteText = MyPivotCellNote.Comments

        Return Me.CellNote

    End Function

End Class
