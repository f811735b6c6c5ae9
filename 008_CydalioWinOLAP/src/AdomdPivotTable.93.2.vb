' Removes the calculated standard-deviation rows or columns that match one show mode from the
' pivot grid. It scans the non-fixed rows or columns, then drops each match from the fixed pivot
' ranges and from the grid. Afterwards it re-runs the offset adjustment and removes that mode from
' the calculated row/column list.
Imports Cydalio.Win.OLAP.Cydalio.Win.OLAP
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Common
Imports Cydalio.Olap.Data.DataGrid
Imports Cydalio.Win.OLAP.C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.OLAP.Cydalio.Olap.Data
Imports System.IO.File

Partial Public Class AdomdPivotTable
  Inherits PivotTable

#Region "Methods"
  ''' <summary>
  ''' MyMode chooses the axis: the row Stdev modes scan rows, the column Stdev modes scan columns,
  ''' and any other mode does nothing.
  ''' </summary>
  Private Sub OnRemoveStdev(ByVal MyMode As PivotShowMode)
    Dim RowStart, ColStart, ColCounter, ColIndex, ColPos, RowCounter, RowIndex, RowPos As Integer
    Dim DeleteColList As List(Of Integer)
    Dim DeleteRowList As List(Of Integer)

    ' Scanning starts after the fixed header rows and columns, so header cells are never collected
    ' for deletion.
    ColStart = FixedColCount
    RowStart = FixedRowCount

    Select Case MyMode
      Case PivotShowMode.RowStdev, PivotShowMode.RowStdevP
        If PivotGrid.Rows.Count > RowStart Then
          DeleteRowList = New List(Of Integer)
          For RowCounter = RowStart To PivotGrid.Rows.Count - 1
            If PivotGrid.Rows(RowCounter).UserData IsNot Nothing Then
              ' The type check is an exact match, so a subclass of CalculatedRowCol stored in
              ' UserData is not collected.
              If PivotGrid.Rows(RowCounter).UserData.GetType Is GetType(CalculatedRowCol) Then
                If DirectCast(PivotGrid.Rows(RowCounter).UserData, CalculatedRowCol).Mode = MyMode Then
                  DeleteRowList.Add(RowCounter)
                End If
              End If
            End If
          Next

          ' With a single match, its index stays valid after removal, so removal order does not
          ' matter.
          If DeleteRowList.Count = 1 Then
            For Each RowIndex In DeleteRowList
              If FixedRowPivotRanges.Count > 0 Then
                mvarFixedRowPivotRanges = RemovePivotRange(mvarFixedRowPivotRanges, RowIndex, MyMode, True)
              End If
              PivotGrid.Rows.Remove(RowIndex)
            Next
            AdjustRowOffset()
            mvarCalculatedRowCols = RemoveCalculatedRowCols(mvarCalculatedRowCols, MyMode)
          ElseIf DeleteRowList.Count >= 1 Then
            ' Indices were collected in ascending order and are removed from last to first. For
            ' matches {5,7,9}, removing 9, then 7, then 5 keeps each index valid, whereas removing
            ' 5 first would shift 7 to 6.
            For RowPos = DeleteRowList.Count - 1 To 0 Step -1
              If FixedRowPivotRanges.Count > 0 Then
                mvarFixedRowPivotRanges = RemovePivotRange(mvarFixedRowPivotRanges, DeleteRowList(RowPos), MyMode, True)
              End If
              PivotGrid.Rows.Remove(DeleteRowList(RowPos))
            Next
            ' This runs once after all removals, so the offsets are adjusted against the final
            ' grid.
            AdjustRowOffset()
            mvarCalculatedRowCols = RemoveCalculatedRowCols(mvarCalculatedRowCols, MyMode)
          End If
        End If

      Case PivotShowMode.ColStdev, PivotShowMode.ColStdevP
        ' If no columns exist beyond the fixed ones, nothing is collected and nothing changes.
        If PivotGrid.Cols.Count > ColStart Then
          DeleteColList = New List(Of Integer)
          For ColCounter = ColStart To PivotGrid.Cols.Count - 1
            If PivotGrid.Cols(ColCounter).UserData IsNot Nothing Then
              If PivotGrid.Cols(ColCounter).UserData.GetType Is GetType(CalculatedRowCol) Then
                If DirectCast(PivotGrid.Cols(ColCounter).UserData, CalculatedRowCol).Mode = MyMode Then
                  DeleteColList.Add(ColCounter)
                End If
              End If
            End If
          Next

          If DeleteColList.Count = 1 Then
            For Each ColIndex In DeleteColList
              If FixedColPivotRanges.Count > 0 Then
                mvarFixedColPivotRanges = RemovePivotRange(mvarFixedColPivotRanges, ColIndex, MyMode, True)
              End If
              PivotGrid.Cols.Remove(ColIndex)
            Next
            AdjustColOffset()
            mvarCalculatedRowCols = RemoveCalculatedRowCols(mvarCalculatedRowCols, MyMode)
          ElseIf DeleteColList.Count > 1 Then
            ' Columns are removed in descending index order for the same reason as rows, so
            ' earlier removals don't shift later targets.
            For ColPos = DeleteColList.Count - 1 To 0 Step -1
              If FixedColPivotRanges.Count > 0 Then
                mvarFixedColPivotRanges = RemovePivotRange(mvarFixedColPivotRanges, DeleteColList(ColPos), MyMode, True)
              End If
              PivotGrid.Cols.Remove(DeleteColList(ColPos))
            Next
            AdjustColOffset()
            mvarCalculatedRowCols = RemoveCalculatedRowCols(mvarCalculatedRowCols, MyMode)
          End If
        End If
    End Select

  End Sub
#End Region

End Class
