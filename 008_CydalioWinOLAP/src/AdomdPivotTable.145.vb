' Builds cell-note context for an Analysis Services pivot grid by collecting the unique names of
' the header members that locate a data cell. Both methods start from the measure displayed at the
' cell, then read the column-header members stacked above it and the row-header members to its
' left. They skip members of the measures level. One method writes the names into a PivotCellNote,
' and the other returns them only when the cell shows a given measure.
#Region " Imports "
Option Explicit On
Imports System
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Olap.Data
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Controls
#End Region
Partial Public Class AdomdPivotTable
  Inherits PivotTable
#Region " Other Worker Funcyions "
  ''' <summary>
  ''' Fills the note passed in with the displayed measure's unique name, then adds the member names
  ''' in column-then-row order.
  ''' </summary>
  Private Sub SetCellNoteMembers(ByVal MyRow As Integer, ByVal MyColumn As Integer, ByRef MyPivotCellNote As PivotCellNote)
    ' Any exception ends the fill silently, so the note keeps whatever was added before the
    ' failure.
    Try
      Dim MyMeasure As PivotMeasure = GetDisplayedMeasure(MyRow, MyColumn)
      Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member
      Dim RowIndex As Integer
      Dim ColumnIndex As Integer
      Dim RowLevelCount As Integer
      Dim ColumnLevelCount As Integer

      ' With no measure at the cell, the note is left entirely unchanged.
      If MyMeasure Is Nothing Then Exit Sub
      MyPivotCellNote.MeasureUniqueName = MyMeasure.UniqueName
      ColumnLevelCount = GetColumnLevelCount()
      RowLevelCount = GetRowLevelCount()
      If ColumnLevelCount > 0 Then
        ' Column headers are read down the first ColumnLevelCount grid rows of this column, so
        ' with two column levels rows 0 and 1 are checked.
        For ColumnIndex = 0 To ColumnLevelCount - 1
          If GetCellMember(ColumnIndex, MyColumn) Is Nothing = False Then
            ' The match is on the exact runtime type, so a member wrapped in a PivotMember is not
            ' collected here.
            If GetCellMember(ColumnIndex, MyColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
              MyMember = GetCellMember(ColumnIndex, MyColumn)
              ' The measure is already recorded in MeasureUniqueName, so the measures level is
              ' excluded from the member list.
              If MyMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                MyPivotCellNote.Members.Add(MyMember.UniqueName)
              End If
            End If
          End If
        Next
      End If
        If RowLevelCount > 0 Then
          ' Row headers are read across the first RowLevelCount grid columns of this row, and they
          ' are added after all column members.
          For RowIndex = 0 To RowLevelCount - 1
            If GetCellMember(MyRow, RowIndex) Is Nothing = False Then
              If GetCellMember(MyRow, RowIndex).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                MyMember = GetCellMember(MyRow, RowIndex)
                If MyMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                  MyPivotCellNote.Members.Add(MyMember.UniqueName)
                End If
              End If
            End If
          Next
        End If
    Catch ex As Exception
    End Try
  End Sub
  ''' <summary>
  ''' Returns the located member names only when the cell shows the named measure; otherwise it
  ''' returns an empty list.
  ''' </summary>
  Private Function GetCellNoteMembers(ByVal MyRow As Integer, ByVal MyColumn As Integer, ByVal MyMeasureName As String) As CVStrings
    Dim MyCellValues As New CVStrings
    Try
      Dim MyMeasure As PivotMeasure = GetDisplayedMeasure(MyRow, MyColumn)
      Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member
      Dim RowIndex As Integer
      Dim ColumnIndex As Integer
      Dim RowLevelCount As Integer
      Dim ColumnLevelCount As Integer
      Dim MyPivotMember As PivotMember
      Dim MyPivotMember1 As PivotMember

      If MyMeasure Is Nothing Then Return MyCellValues
      ' The comparison ignores case, so "[Measures].[Sales]" matches "[MEASURES].[SALES]".
      If UCase(MyMeasure.UniqueName) <> UCase(MyMeasureName) Then Return MyCellValues
      ColumnLevelCount = GetColumnLevelCount()
      RowLevelCount = GetRowLevelCount()
      If ColumnLevelCount > 0 Then
        For ColumnIndex = 0 To ColumnLevelCount - 1
          If GetCellMember(ColumnIndex, MyColumn) IsNot Nothing AndAlso GetCellMember(ColumnIndex, MyColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
            MyMember = GetCellMember(ColumnIndex, MyColumn)
            If MyMember.LevelName <> "[Measures].[MeasuresLevel]" Then
              MyCellValues.Add(MyMember.UniqueName)
            End If
          ElseIf GetCellMember(ColumnIndex, MyColumn) IsNot Nothing AndAlso GetCellMember(ColumnIndex, MyColumn).GetType Is GetType(PivotMember) Then
            ' A PivotMember wrapper is unwrapped, and its inner member counts only if it is
            ' exactly an AdomdClient Member.
            MyPivotMember = GetCellMember(ColumnIndex, MyColumn)
            If MyPivotMember.Member IsNot Nothing AndAlso MyPivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
              MyMember = MyPivotMember.Member
              If MyMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                MyCellValues.Add(MyMember.UniqueName)
              End If
            End If
          End If
        Next
      End If
        If RowLevelCount > 0 Then
          For RowIndex = 0 To RowLevelCount - 1
            If GetCellMember(MyRow, RowIndex) IsNot Nothing AndAlso GetCellMember(MyRow, RowIndex).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
              MyMember = GetCellMember(MyRow, RowIndex)
              If MyMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                MyCellValues.Add(MyMember.UniqueName)
              End If
            ElseIf GetCellMember(MyRow, RowIndex) IsNot Nothing AndAlso GetCellMember(MyRow, RowIndex).GetType Is GetType(PivotMember) Then
              MyPivotMember1 = GetCellMember(MyRow, RowIndex)
              If MyPivotMember1.Member IsNot Nothing AndAlso MyPivotMember1.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                MyMember = MyPivotMember1.Member
                If MyMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                  MyCellValues.Add(MyMember.UniqueName)
                End If
              End If
            End If
          Next
        End If
    Catch ex As Exception
    End Try
    ' After an exception the list returned holds whatever names were collected before the failure.
    Return MyCellValues
  End Function

#End Region
End Class
