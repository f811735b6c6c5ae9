' Shows a tooltip for the grid cell under the mouse, choosing the text by the exact runtime type
' of the object stored in that cell. For sparklines, the cell style name picks a position.
' Members, pivot members, member properties, with-members and static members get their text from
' GetToolStripString overloads, and parser member properties use their Description. ADOMD Cell and
' StaticCell objects first look for a cell note under the mouse, which only receives its
' rectangle. Without a note, they fall through to the two blocks after the Select, which show the
' value tooltip. Every tooltip appears 10 pixels right of and below the mouse for 5000 ms, and
' empty text hides the tooltip instead.
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    'Define MeMouseEnterCell
    Protected Overrides Sub OnMeMouseEnterCell(ByVal MySender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        Dim iCol, iRow As Integer
        Dim MyTmpObject As Object
        Dim TooltipText As String
        Dim MyCellStyle As C1.Win.C1FlexGrid.CellStyle
        Dim MyTmpPoint As System.Drawing.Point
        Dim tmpS1 As String
        Dim tmpPt1 As System.Drawing.Point
        Dim tmpS2 As String
        Dim tmpPt2 As System.Drawing.Point
        Dim tmpS3 As String
        Dim tmpPt3 As System.Drawing.Point
        Dim MyTmpPcWM As Cydalio.Olap.Data.PivotWithMember
        Dim tmpS4 As String
        Dim tmpPt4 As System.Drawing.Point
        Dim tmpS5 As String
        Dim tmpPt5 As System.Drawing.Point
        Dim tmpNote1 As CellNote
        Dim tmpSlRect1 As System.Drawing.Rectangle
        Dim tmpNote2 As CellNote
        Dim tmpSlRect2 As System.Drawing.Rectangle
        Dim tmpS6 As String
        Dim tmpPt6 As System.Drawing.Point
        Dim tmpS7 As String
        Dim tmpPt7 As System.Drawing.Point
        Dim tmpS8 As String
        Dim tmpPt8 As System.Drawing.Point

        ' Nothing is shown while the table is updating, when tooltips are off, or when the mouse
        ' is outside the cells (negative row or column).
        If Me.IsUpdating Then Exit Sub
        If Not Me.ShowToolTips Then Exit Sub
        If Me.ToolTip Is Nothing Then Exit Sub
        If Me.MouseRow < 0 Then Exit Sub
        If Me.MouseCol < 0 Then Exit Sub

        ' The mouse cell is copied once here, but the cell overload of GetToolStripString further
        ' down still reads MouseRow and MouseCol directly.
        iRow = Me.MouseRow
        iCol = Me.MouseCol

        If iRow < 0 Then Exit Sub
        If iCol < 0 Then Exit Sub

        ' Me(iRow, iCol) supplies the object the type tests below run on. An empty cell returns
        ' and leaves any visible tooltip as it is.
        MyTmpObject = Me(iRow, iCol)
        If MyTmpObject Is Nothing Then Exit Sub

        '==Start
        Select Case True
            Case MyTmpObject.GetType() Is GetType(SparkLineDatas)
                MyCellStyle = Me.GetCellStyle(iRow, iCol)
                TooltipText = String.Empty

                ' The four style names are checked separately. A style that matches none leaves
                ' TooltipText empty, and the tooltip is hidden.
                If String.Equals(MyCellStyle.Name, "DataStyle_SparkLinesLeft") Then
                    TooltipText = Me.GetSparklineTooltip(SparklinePosition.Left, iRow, iCol)
                End If
                If String.Equals(MyCellStyle.Name, "DataStyle_SparkLinesRight") Then
                    TooltipText = Me.GetSparklineTooltip(SparklinePosition.Right, iRow, iCol)
                End If
                If String.Equals(MyCellStyle.Name, "DataStyle_SparkLinesTop") Then
                    TooltipText = Me.GetSparklineTooltip(SparklinePosition.Top, iRow, iCol)
                End If
                If String.Equals(MyCellStyle.Name, "DataStyle_SparkLinesBottom") Then
                    TooltipText = Me.GetSparklineTooltip(SparklinePosition.Bottom, iRow, iCol)
                End If

                If IsStrEmptyOrNothing(TooltipText) Then
                    Me.ToolTip.Hide(Me)
                    Exit Sub
                End If

                ' MousePosition is in screen coordinates, so it is converted to client coordinates
                ' before the offset. For example, client point (120, 40) shows the tip at (130,
                ' 50).
                MyTmpPoint = Me.PointToClient(MousePosition)
                MyTmpPoint.Offset(10, 10)
                ' The last argument is the display time in milliseconds.
                Me.ToolTip.Show(TooltipText, Me, MyTmpPoint, 5000)

            Case MyTmpObject.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                If Me.ToolTip Is Nothing Then Exit Sub

                tmpS1 = Me.GetToolStripString(DirectCast(MyTmpObject, Microsoft.AnalysisServices.AdomdClient.Member))

                If IsStrEmptyOrNothing(tmpS1) Then
                    Me.ToolTip.Hide(Me)
                    Exit Sub
                End If

                tmpPt1 = Me.PointToClient(MousePosition)
                tmpPt1.Offset(10, 10)
                Me.ToolTip.Show(tmpS1, Me, tmpPt1, 5000)

            Case MyTmpObject.GetType() Is GetType(Cydalio.Olap.Data.PivotMember)
                If Me.ToolTip Is Nothing Then Exit Sub

                tmpS2 = Me.GetToolStripString(DirectCast(MyTmpObject, Cydalio.Olap.Data.PivotMember))

                If IsStrEmptyOrNothing(tmpS2) Then
                    Me.ToolTip.Hide(Me)
                    Exit Sub
                End If

                tmpPt2 = Me.PointToClient(MousePosition)
                tmpPt2.Offset(10, 10)
                Me.ToolTip.Show(tmpS2, Me, tmpPt2, 5000)

            Case MyTmpObject.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.MemberProperty)
                If Me.ToolTip Is Nothing Then Exit Sub

                tmpS3 = Me.GetToolStripString(DirectCast(MyTmpObject, Microsoft.AnalysisServices.AdomdClient.MemberProperty))

                If IsStrEmptyOrNothing(tmpS3) Then
                    Me.ToolTip.Hide(Me)
                    Exit Sub
                End If

                tmpPt3 = Me.PointToClient(MousePosition)
                tmpPt3.Offset(10, 10)
                Me.ToolTip.Show(tmpS3, Me, tmpPt3, 5000)

            Case MyTmpObject.GetType() Is GetType(Cydalio.Olap.Data.PivotWithMember)
                If Me.ToolTip Is Nothing Then Exit Sub

                MyTmpPcWM = DirectCast(MyTmpObject, Cydalio.Olap.Data.PivotWithMember)

                ' A with-member whose Member is Nothing or is not an ADOMD Member shows nothing
                ' and leaves an existing tooltip visible.
                If MyTmpPcWM.Member IsNot Nothing AndAlso MyTmpPcWM.Member.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                    tmpS4 = Me.GetToolStripString(DirectCast(MyTmpPcWM.Member, Microsoft.AnalysisServices.AdomdClient.Member))

                    If IsStrEmptyOrNothing(tmpS4) Then
                        Me.ToolTip.Hide(Me)
                        Exit Sub
                    End If

                    tmpPt4 = Me.PointToClient(MousePosition)
                    tmpPt4.Offset(10, 10)
                    Me.ToolTip.Show(tmpS4, Me, tmpPt4, 5000)
                End If

            Case MyTmpObject.GetType() Is GetType(Cydalio.Olap.Data.StaticMember)
                If Me.ToolTip Is Nothing Then Exit Sub

                ' A static member's text is built only when a cube is present; without one the
                ' tooltip is hidden.
                If Me.Cube Is Nothing Then
                    Me.ToolTip.Hide(Me)
                    Exit Sub
                End If

                tmpS5 = Me.GetToolStripString(DirectCast(MyTmpObject, Cydalio.Olap.Data.StaticMember))

                If IsStrEmptyOrNothing(tmpS5) Then
                    Me.ToolTip.Hide(Me)
                    Exit Sub
                End If

                tmpPt5 = Me.PointToClient(MousePosition)
                tmpPt5.Offset(10, 10)
                Me.ToolTip.Show(tmpS5, Me, tmpPt5, 5000)

            Case MyTmpObject.GetType() Is GetType(Cydalio.Olap.Data.StaticCell)
                '------------============================***Start CellNote
                If Me.Cube.CellNotes IsNot Nothing Then
                    If Me.Cube.CellNotes.Count > 0 Then
                        tmpNote1 = Me.GetCellNoteAtMouse()

                        If Not tmpNote1 Is Nothing Then
                            tmpSlRect1 = Me.GetCellRect(iRow, iCol)
                            tmpSlRect1 = Me.FixSLRect(tmpSlRect1)
                            tmpNote1.NoteRect = tmpSlRect1
                            Exit Sub
                        End If
                    End If
                End If
                '------------============================***End CellNote

            Case MyTmpObject.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell)
                '------------============================***Start CellNote
                If Me.Data IsNot Nothing Then
                    If Me.Data.CellNotes IsNot Nothing Then
                        If Me.Data.CellNotes.Count > 0 Then
                            tmpNote2 = Me.GetCellNoteAtMouse()

                            If Not tmpNote2 Is Nothing Then
                                tmpSlRect2 = Me.GetCellRect(iRow, iCol)
                                tmpSlRect2 = Me.FixSLRect(tmpSlRect2)
                                tmpNote2.NoteRect = tmpSlRect2
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                '------------============================***End CellNote

            Case MyTmpObject.GetType() Is GetType(Cydalio.OlapParser.ParserMemberProperty)
                If Me.ToolTip Is Nothing Then Exit Sub

                'Member Properties
                tmpS6 = DirectCast(MyTmpObject, Cydalio.OlapParser.ParserMemberProperty).Description

                If IsStrEmptyOrNothing(tmpS6) Then
                    Me.ToolTip.Hide(Me)
                    Exit Sub
                End If

                tmpPt6 = Me.PointToClient(MousePosition)
                tmpPt6.Offset(10, 10)
                Me.ToolTip.Show(tmpS6, Me, tmpPt6, 5000)

            ' Any other stored type ends here without touching the tooltip.
            Case Else
                Exit Sub
        End Select
        '==End

        If MyTmpObject.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then
            If Me.ToolTip Is Nothing Then Exit Sub

            ' Unlike the member overloads, the cell overload also receives the mouse row and
            ' column.
            tmpS7 = Me.GetToolStripString(DirectCast(MyTmpObject, Microsoft.AnalysisServices.AdomdClient.Cell), Me.MouseRow, Me.MouseCol)

            If IsStrEmptyOrNothing(tmpS7) Then
                Me.ToolTip.Hide(Me)
                Exit Sub
            End If

            tmpPt7 = Me.PointToClient(MousePosition)
            tmpPt7.Offset(10, 10)
            Me.ToolTip.Show(tmpS7, Me, tmpPt7, 5000)
        End If

        If MyTmpObject.GetType() Is GetType(Cydalio.Olap.Data.StaticCell) Then
            ' Without a cube no text is built for a static cell, so any visible tooltip is hidden.
            If Me.Cube Is Nothing Then
                Me.ToolTip.Hide(Me)
                Exit Sub
            End If

            tmpS8 = Me.GetToolStripString(DirectCast(MyTmpObject, Cydalio.Olap.Data.StaticCell))

            If IsStrEmptyOrNothing(tmpS8) Then
                Me.ToolTip.Hide(Me)
                Exit Sub
            End If

            tmpPt8 = Me.PointToClient(MousePosition)
            tmpPt8.Offset(10, 10)
            Me.ToolTip.Show(tmpS8, Me, tmpPt8, 5000)
        End If
    End Sub

End Class
