Imports System.Windows.Forms
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapServer.Data
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Moves the note from the definition's list to the table's list and redraws it on the grid.
    ''' Grid and lists change only when the target is a data cell, but the EditCellNote event is
    ''' raised either way.
    ''' </summary>
    Private Sub OnEditCellNote(ByVal MySender As Object, ByVal e As EventArgs)
        Dim mnuItem As ToolStripMenuItem
        Dim mvarCN As PivotCellNote
        Dim mvarCell As Object
        If MySender Is Nothing Then Exit Sub
        If TypeOf MySender Is ToolStripMenuItem = False Then Exit Sub
        mnuItem = MySender
        If mnuItem Is Nothing Then Exit Sub
        If TypeOf mnuItem.Tag Is PivotCellNote = False Then Exit Sub
        mvarCN = mnuItem.Tag
        Dim mvarAsCell As Boolean
        ' Only a value of type Cell counts as a data cell here; any other value leaves the lists
        ' and grid unchanged.
        mvarCell = Me.GetCellValue(mvarCN.RowIndex, mvarCN.ColumnIndex)
        mvarAsCell = TypeOf mvarCell Is Cell
        If mvarAsCell Then
            If Me.CellNotes Is Nothing Then
                If Me.QueryUsageMode = QueryUsageMode.OLAPBased Then
                    Me.CellNotes = New List(Of PivotCellNote)
                Else
                    Me.CellNotes = New List(Of PivotCellNote)
                End If
            End If
            Me.PivotDefinition.CellNotes.Remove(mvarCN)
            mvarCN = Nothing
            ' This adds the menu item's Tag, so clearing mvarCN on the line above does not affect
            ' which note is added.
            Me.CellNotes.Add(mnuItem.Tag)
            Me.SetCellNote(mnuItem.Tag.RowIndex, mnuItem.Tag.ColumnIndex, mnuItem.Tag)
        End If
        Me.OnPropertyChanged(Me, PivotTableEvents.EditCellNote, mnuItem.Tag)
    End Sub
    Private Sub OnRemoveCellNote(ByVal MySender As Object, ByVal e As EventArgs)
        Dim mnuItem As ToolStripMenuItem
        Dim mvarCN As PivotCellNote
        Dim mvarCell As Object
        Dim mvarAsCell As Boolean
        If MySender Is Nothing Then Exit Sub
        If TypeOf MySender Is ToolStripMenuItem = False Then Exit Sub
        mnuItem = MySender
        If mnuItem Is Nothing Then Exit Sub
        If TypeOf mnuItem.Tag Is PivotCellNote = False Then Exit Sub
        Try
            mvarCN = mnuItem.Tag
            ' The grid note is cleared before the lists change, so it stays cleared even if the
            ' list update throws.
            Me.ClearCellNote(mvarCN.RowIndex, mvarCN.ColumnIndex)
            mvarAsCell = False
            If Me.QueryUsageMode = QueryUsageMode.OLAPBased Then
                If Me.CellNotes Is Nothing Then
                    mvarAsCell = True
                Else
                    If Me.CellNotes.Count <= 0 Then
                        mvarAsCell = True
                    End If
                End If
            Else
                If Me.PivotDefinition.CellNotes Is Nothing Then
                    mvarAsCell = True
                Else
                    If Me.PivotDefinition.CellNotes.Count <= 0 Then
                        mvarAsCell = True
                    End If
                End If
            End If
            ' When the mode's list is missing or empty, the tagged note itself is removed.
            ' Otherwise the note is looked up again by its grid position.
            If mvarAsCell = True Then
                If Me.QueryUsageMode = QueryUsageMode.OLAPBased Then
                    Me.CellNotes.Remove(mvarCN)
                Else
                    Me.PivotDefinition.CellNotes.Remove(mvarCN)
                End If
            Else
                Dim mvarCellNote As PivotCellNote
                ' GetPivotCellNote takes the column index first, then the row.
                mvarCellNote = Me.GetPivotCellNote(mvarCN.ColumnIndex, mvarCN.RowIndex)
                If Not mvarCellNote Is Nothing Then
                    If Me.QueryUsageMode = QueryUsageMode.OLAPBased Then
                        Me.CellNotes.Remove(mvarCellNote)
                    Else
                        Me.PivotDefinition.CellNotes.Remove(mvarCellNote)
                    End If
                End If
            End If
        Catch ex As Exception
            Dim xx As Exception = ex

        End Try
    End Sub
    ''' <summary>
    ''' Unlike editing, adding raises no property-changed event.
    ''' </summary>
    Private Sub OnAddCellNote(ByVal MySender As Object, ByVal e As EventArgs)
        Dim mnuItem As ToolStripMenuItem
        Dim mvarCN As PivotCellNote
        Dim mvarCell As Object
        Dim mvarAsCell As Boolean
        If MySender Is Nothing Then Exit Sub
        If TypeOf MySender Is ToolStripMenuItem = False Then Exit Sub
        mnuItem = MySender
        If mnuItem Is Nothing Then Exit Sub
        If TypeOf mnuItem.Tag Is PivotCellNote = False Then Exit Sub
        mvarCN = mnuItem.Tag
        mvarCell = Me.GetCellValue(mvarCN.RowIndex, mvarCN.ColumnIndex)
        mvarAsCell = TypeOf mvarCell Is Cell
        If mvarAsCell Then
            If Me.CellNotes Is Nothing Then
                If Me.QueryUsageMode = QueryUsageMode.OLAPBased Then
                    Me.CellNotes = New List(Of PivotCellNote)
                Else
                    Me.CellNotes = New List(Of PivotCellNote)
                End If
            End If
            Me.CellNotes.Add(mnuItem.Tag)
            Me.SetCellNote(mnuItem.Tag.RowIndex, mnuItem.Tag.ColumnIndex, mnuItem.Tag)
        End If
    End Sub

    Private Function GetCellNoteAtMouse() As CellNote
        Dim mvarRowIndex As Integer
        Dim mvarColumnIndex As Integer
        Dim mvarCN As PivotCellNote
        Dim mvarAsCell As Boolean
        Dim mvarCellNote As CellNote
        mvarCellNote = Nothing

        mvarRowIndex = Me.MouseHitCell.RowIndex
        mvarColumnIndex = Me.MouseHitCell.ColumnIndex
        If Me.QueryUsageMode = QueryUsageMode.OLAPBased Then
            If Me.CellNotes Is Nothing Then
                mvarAsCell = True
            Else
                If Me.CellNotes.Count <= 0 Then mvarAsCell = True
            End If
        Else
            If Me.PivotDefinition.CellNotes Is Nothing Then
                mvarAsCell = True
            Else
                If Me.PivotDefinition.CellNotes.Count <= 0 Then mvarAsCell = True
            End If
        End If
        mvarCN = Me.GetPivotCellNote(mvarColumnIndex, mvarRowIndex)
        If mvarCN Is Nothing Then
            mvarAsCell = True
        Else
            ' A note found at this position counts only if at least one of Top, Bottom, Right or
            ' Left is set.
            mvarAsCell = (mvarCN.Top = False And mvarCN.Bottom = False And mvarCN.Right = False And mvarCN.Left = False)
        End If

        If mvarRowIndex < Me.FlexGrid.Rows.Fixed Then
            If mvarCN Is Nothing Then mvarAsCell = True
        Else
            If mvarColumnIndex < Me.FlexGrid.Cols.Fixed Then
                If mvarCN Is Nothing Then mvarAsCell = True
            End If
        End If
        If mvarAsCell Then
            mvarCellNote = Nothing
        Else
            ' Returns the control's mvarCellNote field, not the PivotCellNote found above.
            mvarCellNote = Me.mvarCellNote
        End If
        Return mvarCellNote
    End Function
End Class
