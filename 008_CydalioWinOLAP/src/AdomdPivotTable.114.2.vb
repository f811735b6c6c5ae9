' Shows hover tooltips and cell notes for a pivot grid built on C1FlexGrid. When the mouse enters
' a cell, the object stored in that cell's UserData decides what appears: a tooltip text built by
' a GetToolStripString overload, a member property name, or a cell note. When the mouse leaves,
' the tooltip is hidden and the note held in mvarCellNote is passed to DestroyCellNote. Both
' handlers share the ToolStripMouseHover tooltip, and both do nothing while ShowToolTips is off.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' The branches compare the exact runtime type with GetType() Is, not TypeOf. A subclass of
    ''' Member, Cell and the others matches no case, reaches Case Else and shows nothing.
    ''' </summary>
    Protected Overrides Sub OnMeMouseEnterCell(ByVal MySnder As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        Dim lngCol As Integer
        Dim lngRow As Integer
        Dim oblnCell As Object
        Dim ostrToolStripText As String
        Dim PointToolStrip As Point
        Dim ostrColumnToolStripText As String
        Dim PointColumnToolStrip As Point
        Dim ostrRowToolStripText As String
        Dim PointRowToolStrip As Point
        Dim ppwith As PivotWithMember
        Dim mstrCellToolStripText As String
        Dim PointCellToolStrip As Point
        Dim mstrFilterToolStripText As String
        Dim PointFilterToolStrip As Point
        Dim mNote As CellNote
        Dim mRect As Rectangle
        Dim mCellNote As CellNote
        Dim mCellRect As Rectangle
        Dim mStrAttribute As String
        Dim pPointAttribute As Point
        Dim mStrColComp As String
        Dim pPointColComp As Point
        Dim mStrRowComp As String
        Dim pPointRowComp As Point

        ' These checks stop work in the designer, when tooltips are turned off, when no tooltip
        ' control is set, and when the mouse is over no cell (a negative row or column).
        If Me.DesignMode Then Exit Sub
        If Not Me.ShowToolTips Then Exit Sub
        If Me.ToolStripMouseHover Is Nothing Then Exit Sub
        If Me.MouseRow < 0 Then Exit Sub
        If Me.MouseCol < 0 Then Exit Sub

        lngRow = Me.MouseRow
        lngCol = Me.MouseCol
        If lngRow < 0 Then Exit Sub
        If lngCol < 0 Then Exit Sub

        ' A cell whose UserData is Nothing shows nothing. Any tooltip already on screen is left as
        ' it is and is not hidden.
        oblnCell = Me.GetCellRange(lngRow, lngCol).UserData
        If oblnCell Is Nothing Then Exit Sub

        ' Select Case True runs only the first case whose type test is True, so the order of the
        ' cases matters only if two tests could match the same object.
        Select Case True
            Case oblnCell.GetType() Is GetType(Member)
                If Me.ToolStripMouseHover Is Nothing Then Exit Sub
                ostrToolStripText = GetToolStripString(CType(oblnCell, Member))
                If String.IsNullOrEmpty(ostrToolStripText) Then
                    Me.ToolStripMouseHover.Hide(Me)
                    Exit Sub
                End If
                ' The tooltip is placed in client coordinates 10 pixels right of and below the
                ' cursor, and it shows for 5000 ms. For example, a cursor at client point (200,
                ' 50) puts the tooltip at (210, 60).
                PointToolStrip = Me.PointToClient(Cursor.Position)
                PointToolStrip.Offset(10, 10)
                Me.ToolStripMouseHover.Show(ostrToolStripText, Me, PointToolStrip, 5000)

            Case oblnCell.GetType() Is GetType(PivotMember)
                If Me.ToolStripMouseHover Is Nothing Then Exit Sub
                ostrColumnToolStripText = GetToolStripString(CType(oblnCell, PivotMember))
                If String.IsNullOrEmpty(ostrColumnToolStripText) Then
                    Me.ToolStripMouseHover.Hide(Me)
                    Exit Sub
                End If
                PointColumnToolStrip = Me.PointToClient(Cursor.Position)
                PointColumnToolStrip.Offset(10, 10)
                Me.ToolStripMouseHover.Show(ostrColumnToolStripText, Me, PointColumnToolStrip, 5000)

            Case oblnCell.GetType() Is GetType(MemberProperty)
                If Me.ToolStripMouseHover Is Nothing Then Exit Sub
                ostrRowToolStripText = GetToolStripString(CType(oblnCell, MemberProperty))
                If String.IsNullOrEmpty(ostrRowToolStripText) Then
                    Me.ToolStripMouseHover.Hide(Me)
                    Exit Sub
                End If
                PointRowToolStrip = Me.PointToClient(Cursor.Position)
                PointRowToolStrip.Offset(10, 10)
                Me.ToolStripMouseHover.Show(ostrRowToolStripText, Me, PointRowToolStrip, 5000)

            ' Text is shown only when the wrapped Member is exactly of type Member. Any other
            ' wrapped type, or a Nothing member, leaves the current tooltip unchanged.
            Case oblnCell.GetType() Is GetType(PivotWithMember)
                If Me.ToolStripMouseHover Is Nothing Then Exit Sub
                ppwith = CType(oblnCell, PivotWithMember)
                If Not ppwith.Member Is Nothing Then
                    If ppwith.Member.GetType() Is GetType(Member) Then
                        mstrCellToolStripText = GetToolStripString(CType(ppwith.Member, Member))
                        If String.IsNullOrEmpty(mstrCellToolStripText) Then
                            Me.ToolStripMouseHover.Hide(Me)
                            Exit Sub
                        End If
                        PointCellToolStrip = Me.PointToClient(Cursor.Position)
                        PointCellToolStrip.Offset(10, 10)
                        Me.ToolStripMouseHover.Show(mstrCellToolStripText, Me, PointCellToolStrip, 5000)
                    End If
                End If

            Case oblnCell.GetType() Is GetType(StaticMember)
                If Me.ToolStripMouseHover Is Nothing Then Exit Sub
                ' A StaticMember tooltip depends on StaticPivot. Without StaticPivot, the tooltip
                ' is hidden instead.
                If Me.StaticPivot Is Nothing Then
                    Me.ToolStripMouseHover.Hide(Me)
                    Exit Sub
                End If
                mstrFilterToolStripText = GetToolStripString(CType(oblnCell, StaticMember))
                If String.IsNullOrEmpty(mstrFilterToolStripText) Then
                    Me.ToolStripMouseHover.Hide(Me)
                    Exit Sub
                End If
                PointFilterToolStrip = Me.PointToClient(Cursor.Position)
                PointFilterToolStrip.Offset(10, 10)
                Me.ToolStripMouseHover.Show(mstrFilterToolStripText, Me, PointFilterToolStrip, 5000)

            ' When StaticPivot has at least one note, a note is created from CreateCellNote and
            ' shown over the cell. GetCellRect returns grid coordinates, so the rectangle is
            ' converted to screen coordinates first. Exit Sub then skips the tooltip further down.
            ' With no notes, execution falls through to the StaticCell tooltip block after End
            ' Select.
            Case oblnCell.GetType() Is GetType(StaticCell)
                If Not Me.StaticPivot Is Nothing AndAlso Not Me.StaticPivot.Notes Is Nothing Then
                    If Me.StaticPivot.Notes.Count > 0 Then
                        mNote = CType(Me.CreateCellNote(), CellNote)
                        If Not mNote Is Nothing Then
                            mRect = Me.GetCellRect(lngRow, lngCol)
                            mRect = Me.RectangleToScreen(mRect)
                            mNote.Show(mRect)
                            Exit Sub
                        End If
                    End If
                End If

            ' This uses the same note logic as StaticCell, but against Pivot.Notes. If no note is
            ' shown, control falls through to the Cell tooltip block below.
            Case oblnCell.GetType() Is GetType(Cell)
                If Not Me.Pivot Is Nothing Then
                    If Not Me.Pivot.Notes Is Nothing Then
                        If Me.Pivot.Notes.Count > 0 Then
                            mCellNote = CType(Me.CreateCellNote(), CellNote)
                            If Not mCellNote Is Nothing Then
                                mCellRect = Me.GetCellRect(lngRow, lngCol)
                                mCellRect = Me.RectangleToScreen(mCellRect)
                                mCellNote.Show(mCellRect)
                                Exit Sub
                            End If
                        End If
                    End If
                End If

            ' For a ParserMemberProperty, the tooltip shows the property Name directly and does
            ' not call GetToolStripString.
            Case oblnCell.GetType() Is GetType(ParserMemberProperty)
                If Me.ToolStripMouseHover Is Nothing Then Exit Sub
                mStrAttribute = CType(oblnCell, ParserMemberProperty).Name
                If String.IsNullOrEmpty(mStrAttribute) Then
                    Me.ToolStripMouseHover.Hide(Me)
                    Exit Sub
                End If
                pPointAttribute = Me.PointToClient(Cursor.Position)
                pPointAttribute.Offset(10, 10)
                Me.ToolStripMouseHover.Show(mStrAttribute, Me, pPointAttribute, 5000)

            ' An unrecognised UserData type exits without hiding, so an earlier tooltip stays
            ' until the mouse leaves the cell.
            Case Else
                Exit Sub
        End Select

        ' Only a Cell that got no note reaches this block. This GetToolStripString overload also
        ' receives the current mouse row and column, so the text can depend on the cell's position
        ' in the grid.
        If oblnCell.GetType() Is GetType(Cell) Then
            If Me.ToolStripMouseHover Is Nothing Then Exit Sub
            mStrColComp = GetToolStripString(CType(oblnCell, Cell), Me.MouseRow, Me.MouseCol)
            If String.IsNullOrEmpty(mStrColComp) Then
                Me.ToolStripMouseHover.Hide(Me)
                Exit Sub
            End If
            pPointColComp = Me.PointToClient(Cursor.Position)
            pPointColComp.Offset(10, 10)
            Me.ToolStripMouseHover.Show(mStrColComp, Me, pPointColComp, 5000)
        End If

        ' Only a StaticCell that got no note reaches this block. Every other type has already
        ' exited or finished its own case and matches neither test here.
        If oblnCell.GetType() Is GetType(StaticCell) Then
            If Me.StaticPivot Is Nothing Then
                Me.ToolStripMouseHover.Hide(Me)
                Exit Sub
            End If
            mStrRowComp = GetToolStripString(CType(oblnCell, StaticCell))
            If String.IsNullOrEmpty(mStrRowComp) Then
                Me.ToolStripMouseHover.Hide(Me)
                Exit Sub
            End If
            pPointRowComp = Me.PointToClient(Cursor.Position)
            pPointRowComp.Offset(10, 10)
            Me.ToolStripMouseHover.Show(mStrRowComp, Me, pPointRowComp, 5000)
        End If
    End Sub

    ''' <summary>
    ''' Because this returns early when ShowToolTips is off, a note created while tooltips were on
    ''' is not destroyed if they were switched off before the mouse left.
    ''' </summary>
    Protected Overrides Sub OnMeMouseLeaveCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        If Not Me.ShowToolTips Then Exit Sub
        If Not Me.ToolStripMouseHover Is Nothing Then
            Me.ToolStripMouseHover.Hide(Me)
        End If
        ' The tooltip is hidden first, then the current note in mvarCellNote is handed to
        ' DestroyCellNote. This way neither is left on screen after the mouse leaves the cell.
        If Not Me.mvarCellNote Is Nothing Then
            DestroyCellNote(Me.mvarCellNote)
        End If
    End Sub
End Class
