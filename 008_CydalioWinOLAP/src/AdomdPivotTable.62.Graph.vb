' Builds the tooltip text for one graph point from the pivot cell at a row and column index. In
' DrillDown mode it reads ADOMD members, and in Snapshot mode it reads static members. It writes a
' Rows line and then a Columns line, putting each extra caption on its own indented line. A
' measure line and a value line follow. If the cell is exactly a Cell or a StaticCell, the text
' from GetToolStripString becomes the whole tooltip instead.
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Solutions
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' The result is the empty string for any QueryUsageMode other than DrillDown or Snapshot,
    ''' since only those two cases add to strCellValue.
    ''' </summary>
    Friend Function GetToolTipForGraph(ByVal MyRowIndex As Integer, ByVal MyColIndex As Integer) As String

        Dim str As String
        Dim strColMembers As String
        Dim strRowMembers As String
        Dim strCellValue As String

        Dim xMems As AdomdMembers
        Dim xRowMem As Member
        Dim xColMem As Member

        Dim xcell As Cell

        Dim fMeas As PivotMeasure

        Dim objStcMems As StaticMembers
        Dim objStcRowMem As StaticMember
        Dim objStcColMem As StaticMember

        Dim objStcCell As StaticCell

        Dim fStcMeas As PivotMeasure

        strCellValue = ""

        strRowMembers = ""
        strColMembers = ""

        ' is drill down or snapshot?
        Select Case QueryUsageMode

            Case QueryUsageMode.DrillDown

                ' Row members are gathered before column members, so the Rows line always comes
                ' before the Columns line. A -1 index still reaches this call, because the guard
                ' further down covers only the measure and value.
                xMems = GetDrillDownElements_Row(MyRowIndex, False)

                If xMems IsNot Nothing AndAlso xMems.Count > 0 Then

                    For Each xRowMem In xMems

                        ' Each caption is followed by "|", so the text always ends with one extra
                        ' separator that is cut off below.
                        strRowMembers = strRowMembers & xRowMem.Caption & "|"

                    Next

                    If Not String.IsNullOrEmpty(strRowMembers) Then

                        ' Drops the trailing "|" before it becomes a line break. For captions
                        ' North and Paris, "North|Paris|" becomes "Rows  : North" then a
                        ' newline and twelve spaces before "Paris".
                        strRowMembers = Strings.Left(strRowMembers, Len(strRowMembers) - 1)
                        strRowMembers = PivotCaptions.Rows & "  : " & strRowMembers
                        ' The "|" separators must not appear inside captions, or a caption
                        ' would be split across lines too.
                        strRowMembers = Replace(strRowMembers, "|", vbCrLf & "            ")
                        strCellValue = strCellValue & strRowMembers & vbCrLf

                    End If

                End If

                xMems = GetDrillDownElements_Column(MyColIndex, False)

                If xMems IsNot Nothing AndAlso xMems.Count > 0 Then

                    ' Column captions go through the same build, trim and split steps as the rows,
                    ' under the Columns caption.
                    For Each xColMem In xMems

                        strColMembers = strColMembers & xColMem.Caption & "|"

                    Next

                    If Not String.IsNullOrEmpty(strColMembers) Then

                        strColMembers = Strings.Left(strColMembers, Len(strColMembers) - 1)
                        strColMembers = PivotCaptions.Columns & "  : " & strColMembers
                        strColMembers = Replace(strColMembers, "|", vbCrLf & "            ")
                        ' Both member blocks end in vbCrLf, so the measure line that may follow
                        ' starts on a new line.
                        strCellValue = strCellValue & strColMembers & vbCrLf

                    End If

                End If

                ' A -1 on either index skips the measure and value, so the tooltip holds only
                ' the member lines gathered above.
                If MyRowIndex > -1 AndAlso MyColIndex > -1 Then

                    xcell = Nothing

                    ' The measure line is added before the cell type is checked, so it appears
                    ' only when the tooltip is not replaced by the cell's own text.
                    fMeas = GetPivotMeasure(MyRowIndex, MyColIndex)

                    If fMeas IsNot Nothing Then

                        strCellValue = strCellValue & PivotCaptions.Measure & "  : " & fMeas.Caption & vbCrLf

                    End If

                    ' When the cell is exactly an ADOMD Cell (a subclass fails GetType Is),
                    ' its own tooltip text is returned and the row, column and measure text
                    ' built so far is dropped.
                    If Me.GetUserData(MyRowIndex, MyColIndex) IsNot Nothing AndAlso Me.GetUserData(MyRowIndex, MyColIndex).GetType Is GetType(Cell) Then

                        ' In drill-down mode the cell is read through GetUserData. The row and
                        ' column indices are passed on with it to GetToolStripString.
                        xcell = Me.GetUserData(MyRowIndex, MyColIndex)

                        str = GetToolStripString(xcell, MyRowIndex, MyColIndex)

                        Return str

                    ElseIf xcell IsNot Nothing AndAlso xcell.FormattedValue IsNot Nothing Then

                        strCellValue = strCellValue & PivotCaptions.Value & "  : " & xcell.FormattedValue

                    End If

                End If

            Case QueryUsageMode.Snapshot

                ' Snapshot mode uses the same layout as drill-down, but its members come from the
                ' snapshot accessors instead of the ADOMD ones.
                objStcMems = GetSnapshotElements_Row(MyRowIndex, False)

                ' Snapshot members expose their caption as CP, so this mirrors the drill-down
                ' loop above.
                If objStcMems IsNot Nothing AndAlso objStcMems.Count > 0 Then

                    For Each objStcRowMem In objStcMems

                        strRowMembers = strRowMembers & objStcRowMem.CP & "|"

                    Next

                    If Not String.IsNullOrEmpty(strRowMembers) Then

                        strRowMembers = Strings.Left(strRowMembers, Len(strRowMembers) - 1)
                        strRowMembers = PivotCaptions.Rows & "  : " & strRowMembers
                        strRowMembers = Replace(strRowMembers, "|", vbCrLf & "            ")
                        strCellValue = strCellValue & strRowMembers & vbCrLf

                    End If

                End If

                objStcMems = GetSnapshotElements_Column(MyColIndex, False)

                If objStcMems IsNot Nothing AndAlso objStcMems.Count > 0 Then

                    For Each objStcColMem In objStcMems

                        strColMembers = strColMembers & objStcColMem.CP & "|"

                    Next

                    If Not String.IsNullOrEmpty(strColMembers) Then

                        strColMembers = Strings.Left(strColMembers, Len(strColMembers) - 1)
                        strColMembers = PivotCaptions.Columns & "  : " & strColMembers
                        strColMembers = Replace(strColMembers, "|", vbCrLf & "            ")
                        strCellValue = strCellValue & strColMembers & vbCrLf

                    End If

                End If

                If MyRowIndex > -1 AndAlso MyColIndex > -1 Then

                    objStcCell = Nothing

                    ' The measure is looked up with the same GetPivotMeasure call in both modes,
                    ' so its caption does not depend on the query mode.
                    fStcMeas = GetPivotMeasure(MyRowIndex, MyColIndex)

                    If fStcMeas IsNot Nothing Then

                        strCellValue = strCellValue & PivotCaptions.Measure & "  : " & fStcMeas.Caption & vbCrLf

                    End If

                    ' Same rule as drill-down mode: an exact StaticCell makes
                    ' GetToolStripString's text the whole tooltip.
                    If Me.GetData(MyRowIndex, MyColIndex) IsNot Nothing AndAlso Me.GetData(MyRowIndex, MyColIndex).GetType Is GetType(StaticCell) Then

                        ' Snapshot cells are read through GetData rather than GetUserData.
                        ' GetToolStripString gets only the cell here, without the indices.
                        objStcCell = Me.GetData(MyRowIndex, MyColIndex)

                        str = GetToolStripString(objStcCell)

                        Return str

                    ElseIf objStcCell IsNot Nothing AndAlso objStcCell.FV IsNot Nothing Then

                        strCellValue = strCellValue & PivotCaptions.Value & "  : " & objStcCell.FV

                    End If

                End If

        End Select

        ' This point is reached when no exact cell type was found or the mode matched no case. For
        ' example, with one row caption, one column caption and a measure, the result is three
        ' lines, each ending in vbCrLf.
        str = strCellValue

        Return str

    End Function

End Class
