' Removes a cell note when its context-menu item is clicked: the item's Tag carries the
' PivotCellNote, whose position is passed to ClearCellNote before the note leaves
' PivotData.PivotCellNotes. If that collection is empty, the tagged note itself is removed;
' otherwise the note GetPivotCellNote finds at the same position is removed. Exceptions are caught
' and not rethrown, so failures end the action silently.
Imports System.Windows.Forms
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapServer.Data
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub OnRemoveCellNote(ByVal MySender As Object, ByVal e As EventArgs)
        Dim mnuItem As ToolStripMenuItem
        Dim mvarCN As PivotCellNote
        Dim mvarCell As Object
        Dim mvarAsCell As Boolean
        ' The handler does nothing unless the sender is a ToolStripMenuItem whose Tag holds a
        ' PivotCellNote.
        If MySender Is Nothing Then Exit Sub
        If TypeOf MySender Is ToolStripMenuItem = False Then Exit Sub
        mnuItem = MySender
        If mnuItem Is Nothing Then Exit Sub
        If TypeOf mnuItem.Tag Is PivotCellNote = False Then Exit Sub
        Try
            mvarCN = mnuItem.Tag
            ' The cell is cleared first, whichever note object is removed from the collection
            ' afterwards.
            Me.ClearCellNote(mvarCN.Row, mvarCN.Col)
            mvarAsCell = False
            If Me.QueryUsageMode = QueryUsageMode.OLAP Then
                If Me.PivotData.PivotCellNotes Is Nothing Then
                    mvarAsCell = True
                Else
                    If Me.PivotData.PivotCellNotes.Count <= 0 Then
                        mvarAsCell = True
                    End If
                End If
            Else
                If Me.PivotData.PivotCellNotes Is Nothing Then
                    mvarAsCell = True
                Else
                    If Me.PivotData.PivotCellNotes.Count <= 0 Then
                        mvarAsCell = True
                    End If
                End If
            End If
            If mvarAsCell = True Then
                If Me.QueryUsageMode = QueryUsageMode.OLAP Then
                    Me.PivotData.PivotCellNotes.Remove(mvarCN)
                Else
                    Me.PivotData.PivotCellNotes.Remove(mvarCN)
                End If
            Else
                Dim mvarCellNote As PivotCellNote
                ' GetPivotCellNote takes the column first, the reverse of the ClearCellNote call
                ' above.
                mvarCellNote = Me.GetPivotCellNote(mvarCN.Col, mvarCN.Row)
                If Not mvarCellNote Is Nothing Then
                    If Me.QueryUsageMode = QueryUsageMode.OLAP Then
                        Me.PivotData.PivotCellNotes.Remove(mvarCellNote)
                    Else
                        Me.PivotData.PivotCellNotes.Remove(mvarCellNote)
                    End If
                End If
            End If
        Catch ex As Exception
            ' The exception is only kept in a local; nothing is reported or rethrown.
            Dim xx As Exception = ex

        End Try
    End Sub

End Class
