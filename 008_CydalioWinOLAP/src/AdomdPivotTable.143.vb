' Hides the tooltip and any cell note when the pointer leaves a grid cell, and lazily creates one
' shared cell note.
Imports Cydalio.Olap.Data
Imports Cydalio.Win
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports System.Drawing


Partial Public Class AdomdPivotTable
    Inherits PivotTable
    Protected Overrides Sub OnMeMouseLeaveCell(ByVal sender As Object, ByVal e As RowColEventArgs)
        Dim blnIsNoteDefined As Boolean

        blnIsNoteDefined = Not Me.ShowToolTips
        If blnIsNoteDefined Then
            Exit Sub
        End If

        blnIsNoteDefined = (Me.C1SuperTooltip Is Nothing)
        If blnIsNoteDefined Then
            Exit Sub
        End If

        Me.C1SuperTooltip.Hide(Me)

        ' Uses the field rather than CellNote so that leaving a cell never creates a note just to
        ' hide it.
        blnIsNoteDefined = (mvarCellNote IsNot Nothing)
        If blnIsNoteDefined Then
            mvarCellNote.Hide()
        End If
    End Sub


    Private ReadOnly Property CellNote() As CellNote
        Get
            ' Built once with empty text; later reads return the same instance.
            If mvarCellNote Is Nothing Then
                mvarCellNote = New CellNote(String.Empty)
            End If

            Return mvarCellNote
        End Get
    End Property

End Class
