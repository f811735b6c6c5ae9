' Handles the context-menu actions that add or edit a note on a pivot grid cell, and fills a note
' with the measure and members that locate a cell. Each handler takes the PivotCellNote from the
' clicked menu item's Tag and raises a property-changed event so a listener can supply the
' comments. It stores the note in PivotData and redraws the cell only when comments are present
' and the cell holds a StaticCell or an ADOMD Cell. SetCellNoteMembers reads the header cells in
' the fixed rows and columns to collect member unique names.
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports System.Windows.Forms

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Private Methods "

    Private Sub OnAddCellNote(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim menuItem As ToolStripMenuItem
        Dim pivotCellNote As PivotCellNote
        Dim CellObect As Object

        If MySender Is Nothing Then Return
        ' GetType Is compares exact types, so a subclass of ToolStripMenuItem is rejected here.
        If Not MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
            Return
        End If

        menuItem = DirectCast(MySender, System.Windows.Forms.ToolStripMenuItem)

        If menuItem.Tag Is Nothing Then Return
        If Not menuItem.Tag.GetType() Is GetType(PivotCellNote) Then Return

        ' Comments are read from the Tag after this event, so whatever the listener leaves on the
        ' note decides whether it is stored.
        OnPropertyChanged(Me, PivotTableEvents.AddComments, menuItem.Tag)

        ' The Tag is validated again after the event because a listener may have changed or
        ' cleared it.
        If Not menuItem.Tag Is Nothing Then
            If Not menuItem.Tag.GetType() Is GetType(PivotCellNote) Then Return
            pivotCellNote = DirectCast(menuItem.Tag, PivotCellNote)
        Else
            Return
        End If

        ' A note with null or empty Comments is dropped without touching PivotData or redrawing.
        If String.IsNullOrEmpty(pivotCellNote.Comments) Then
            Exit Sub
        End If

        CellObect = Me.GetUserData(pivotCellNote.Row, pivotCellNote.Col)
        If CellObect Is Nothing Then Return

        ' Select Case True runs the first Case whose condition is True; cell objects of any other
        ' type leave the note unstored.
        Select Case True
            Case CellObect.GetType Is GetType(StaticCell)
                If Me.PivotData Is Nothing Then Return
                Me.PivotData.PivotCellNotes.Add(pivotCellNote)
                Me.RefreshCell(pivotCellNote.Row, pivotCellNote.Col)

            Case CellObect.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell)
                Me.PivotData.PivotCellNotes.Add(pivotCellNote)
                Me.RefreshCell(pivotCellNote.Row, pivotCellNote.Col)
        End Select

    End Sub

    Private Sub OnEditCellNote(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim menuItem As ToolStripMenuItem
        Dim pivotCellNote As PivotCellNote
        Dim CellObect As Object

        If MySender Is Nothing Then Return
        If Not MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
            Return
        End If

        menuItem = DirectCast(MySender, System.Windows.Forms.ToolStripMenuItem)

        If menuItem.Tag Is Nothing Then Return
        If Not menuItem.Tag.GetType() Is GetType(PivotCellNote) Then Return

        ' The steps match OnAddCellNote; only the event raised differs (EditComments).
        OnPropertyChanged(Me, PivotTableEvents.EditComments, menuItem.Tag)

        If Not menuItem.Tag Is Nothing Then
            If Not menuItem.Tag.GetType() Is GetType(PivotCellNote) Then Return
            pivotCellNote = DirectCast(menuItem.Tag, PivotCellNote)
        Else
            Return
        End If

        If String.IsNullOrEmpty(pivotCellNote.Comments) Then
            Exit Sub
        End If

        CellObect = Me.GetUserData(pivotCellNote.Row, pivotCellNote.Col)
        If CellObect Is Nothing Then Return

        Select Case True
            Case CellObect.GetType Is GetType(StaticCell)
                If Me.PivotData Is Nothing Then Return
                Me.PivotData.PivotCellNotes.Add(pivotCellNote)
                Me.RefreshCell(pivotCellNote.Row, pivotCellNote.Col)

            Case CellObect.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell)
                Me.PivotData.PivotCellNotes.Add(pivotCellNote)
                Me.RefreshCell(pivotCellNote.Row, pivotCellNote.Col)
        End Select

    End Sub


    ''' <summary>
    ''' The note comes ByRef and is filled in place. For example, with 2 fixed rows and 1 fixed
    ''' column, cell (5,3) reads headers at (0,3) and (1,3), then at (5,0).
    ''' </summary>
    Private Sub SetCellNoteMembers(ByVal MyRow As Integer, ByVal MyColumn As Integer, ByRef MyPivotCellNote As PivotCellNote)

        Dim i As Integer
        Dim j As Integer
        Dim VTDimensionCount As Integer
        Dim HZDimensionCount As Integer
        Dim newMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim ActiveCell As PivotMeasure

        ' Any exception ends the method silently and keeps whatever measure and members were
        ' already added.
        Try

            ActiveCell = CType(Me.GetPivotMeasure(MyRow, MyColumn), PivotMeasure)

            'pivot measure value
            If ActiveCell Is Nothing Then Return
            ' The note records only the measure's name, not the PivotMeasure object.
            MyPivotCellNote.PivotMeasure = ActiveCell.Name

            HZDimensionCount = Me.Rows.Fixed
            VTDimensionCount = Me.Cols.Fixed

            ' With no fixed rows the method returns before scanning fixed columns, so row headers
            ' are read only when at least one fixed row exists.
            If HZDimensionCount <= 0 Then Return

            'hz dimensions value
            For i = 0 To HZDimensionCount - 1
                If Not Me.GetUserData(i, MyColumn) Is Nothing Then
                    If Me.GetUserData(i, MyColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        newMember = DirectCast(Me.GetUserData(i, MyColumn), Microsoft.AnalysisServices.AdomdClient.Member)
                        ' Measure-level members are skipped because the measure is already held in
                        ' PivotMeasure; every other member adds its unique name.
                        If newMember.LevelName.Equals("[Measures].[MeasuresLevel]") Then
                            'ignore measures member
                        Else
                            MyPivotCellNote.Members.Add(newMember.UniqueName)
                        End If
                    End If
                End If
            Next

            ' Column-header members are appended after the row-header members, so Members lists
            ' the row headers first.
            If VTDimensionCount <= 0 Then Return

            'vt dimensions member value
            For j = 0 To VTDimensionCount - 1
                If Not Me.GetUserData(MyRow, j) Is Nothing Then
                    If Me.GetUserData(MyRow, j).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        newMember = DirectCast(Me.GetUserData(MyRow, j), Microsoft.AnalysisServices.AdomdClient.Member)
                        If newMember.LevelName.Equals("[Measures].[MeasuresLevel]") Then
                            'ignore measures member
                        Else
                            MyPivotCellNote.Members.Add(newMember.UniqueName)
                        End If
                    End If
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
