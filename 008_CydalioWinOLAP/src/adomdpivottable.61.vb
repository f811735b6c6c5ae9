' Builds the rich-text tooltip shown for a pivot graph legend entry, using the grid row whose
' index the legend label carries. QueryUsageMode picks the source: drill-down mode reads row and
' column members and Cell objects from the grid's user data, and snapshot mode reads StaticMembers
' and StaticCell objects from the grid data. Content is produced only when the row's member
' caption equals the label text. The result is a header table with the member icon and the label
' text, a rule line, then one name/value row per data column.
Option Strict Off
Option Explicit On
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
  Inherits PivotTable

    ''' <summary>
    ''' Gets the tool tip for the graph legend.
    ''' </summary>
    ''' <param name="MyGraphLabel">My graph label.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetToolTipForGraphLegend(ByVal MyGraphLabel As PivotGraphLabel) As String

        Dim ToolTip As String
        Dim MemberCaption As String
        Dim StaticCaption As String
        Dim Elements As AdomdMembers
        Dim ColumnCount As Integer
        Dim StartColumn As Integer
        Dim ColumnIndex As Integer
        Dim MyCell As Cell
        Dim PropertyValue As String
        Dim StaticPropertyValue As String
        Dim MyStaticMembers As StaticMembers
        Dim RowCount As Integer
        Dim StaticStartColumn As Integer
        Dim StaticColumnIndex As Integer
        Dim MyStaticCell As StaticCell
        Dim RowCountDefault As Integer

        ' The empty string is the "no tooltip" result, returned on every early exit and for any
        ' usage mode other than the two handled below.
        ToolTip = ""
        If MyGraphLabel Is Nothing Then Return ToolTip
        If MyGraphLabel.Index < 0 Then Return ToolTip

        ' The label's Index is used directly as the grid row index in both branches.
        Select Case Me.QueryUsageMode
            Case QueryUsageMode.DrillDown
                ' Drill down members
                Elements = Me.GetDrillDownElements_Row(MyGraphLabel.Index, False)
                ' A row with no resolvable members gets no tooltip, not an empty frame.
                If Elements Is Nothing Then Return ToolTip
                If Elements.Count <= 0 Then Return ToolTip

                MemberCaption = Elements.GetCaption(False)
                ' String.Equals is an ordinal, case-sensitive match. So a legend text that differs
                ' from the row caption, even only in case, yields the empty string.
                If Not String.IsNullOrEmpty(MemberCaption) AndAlso String.Equals(MemberCaption, MyGraphLabel.Value) Then
                    ToolTip = ToolTip & "<table><tr><td><parm><img src='res://Member'></parm></td>" ' the member
                    ToolTip = ToolTip & "<td><parm></parm></td>"
                    ToolTip = ToolTip & "<td><b><parm>@Title</parm></b></td></tr></table>"
                    ' @Title is replaced before any property rows are appended, so only the header
                    ' placeholder is affected.
                    ToolTip = Replace(ToolTip, "@Title", MyGraphLabel.Value)
                    ' Scanning starts after the fixed (header) columns, so only data columns
                    ' contribute property rows.
                    StartColumn = Me.Cols.Fixed
                    ToolTip = ToolTip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
                    ToolTip = ToolTip & "<table>"

                    ' Column Properties
                    ColumnCount = 0
                    For ColumnIndex = StartColumn To Me.Cols.Count - 1
                        ' The check runs before the counter is incremented. With ColumnCount
                        ' starting at 0, up to 21 rows can be added (counts 0 through 20) before
                        ' the loop exits.
                        If ColumnCount > 20 Then Exit For

                        ' The exact-type comparison skips null user data and any object that is
                        ' not exactly a Cell, including subclasses. Such columns add nothing and
                        ' are not counted.
                        If Me.GetUserData(MyGraphLabel.Index, ColumnIndex) IsNot Nothing AndAlso Me.GetUserData(MyGraphLabel.Index, ColumnIndex).GetType() Is GetType(Cell) Then
                            MyCell = CType(Me.GetUserData(MyGraphLabel.Index, ColumnIndex), Cell)
                            If MyCell IsNot Nothing Then
                                ' The property name is the caption of the column's drill-down
                                ' members. A column whose members cannot be resolved is skipped
                                ' even when it has a cell.
                                Elements = Me.GetDrillDownElements_Column(ColumnIndex, False)
                                If Elements IsNot Nothing AndAlso Elements.Count > 0 Then
                                    MemberCaption = Elements.GetCaption(False)
                                    ColumnCount = ColumnCount + 1
                                    PropertyValue = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                                    PropertyValue = Replace(PropertyValue, "@PropertyName", MemberCaption)
                                    ' An empty or null formatted value still produces a row, with
                                    ' a blank value, so the column name stays visible.
                                    If Not String.IsNullOrEmpty(MyCell.FormattedValue) Then
                                        PropertyValue = Replace(PropertyValue, "@PropertyValue", MyCell.FormattedValue)
                                    Else
                                        PropertyValue = Replace(PropertyValue, "@PropertyValue", String.Empty)
                                    End If
                                    ToolTip = ToolTip & PropertyValue
                                End If
                            End If
                        End If
                    Next

                    ToolTip = ToolTip & "</table>"
                End If

            ' Mirrors the drill-down branch, but reads snapshot members and StaticCell values
            ' stored in the grid data rather than user data.
            Case QueryUsageMode.Snapshot
                ' Snapshot members
                MyStaticMembers = Me.GetSnapshotElements_Row(MyGraphLabel.Index, False)
                If MyStaticMembers Is Nothing Then Return ToolTip
                If MyStaticMembers.Count <= 0 Then Return ToolTip

                StaticCaption = MyStaticMembers.GetCaption(False)
                If Not String.IsNullOrEmpty(StaticCaption) AndAlso String.Equals(StaticCaption, MyGraphLabel.Value) Then
                    ToolTip = ToolTip & "<table><tr><td><parm><img src='res://Member'></parm></td>" ' the member
                    ToolTip = ToolTip & "<td><parm></parm></td>"
                    ToolTip = ToolTip & "<td><b><parm>@Title</parm></b></td></tr></table>"
                    ToolTip = Replace(ToolTip, "@Title", MyGraphLabel.Value)
                    RowCountDefault = Me.Rows.Fixed
                    StaticStartColumn = Me.Cols.Fixed
                    ToolTip = ToolTip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
                    ToolTip = ToolTip & "<table>"

                    ' Column Properties
                    RowCount = 0
                    ' Starts at the first non-fixed column. RowCount caps the rows the same way as
                    ' ColumnCount, allowing at most 21 rows.
                    For StaticColumnIndex = StaticStartColumn To Me.Cols.Count - 1
                        If RowCount > 20 Then Exit For

                        ' Only cells whose runtime type is exactly StaticCell contribute a row.
                        If Me.GetData(MyGraphLabel.Index, StaticColumnIndex) IsNot Nothing AndAlso Me.GetData(MyGraphLabel.Index, StaticColumnIndex).GetType() Is GetType(StaticCell) Then
                            MyStaticCell = CType(Me.GetData(MyGraphLabel.Index, StaticColumnIndex), StaticCell)
                            If MyStaticCell IsNot Nothing Then
                                MyStaticMembers = Me.GetSnapshotElements_Column(StaticColumnIndex, False)
                                If MyStaticMembers IsNot Nothing AndAlso MyStaticMembers.Count > 0 Then
                                    StaticCaption = MyStaticMembers.GetCaption(False)
                                    RowCount = RowCount + 1
                                    StaticPropertyValue = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                                    StaticPropertyValue = Replace(StaticPropertyValue, "@PropertyName", StaticCaption)
                                    ' FV is the value shown. When it is empty, the row is kept
                                    ' with a blank value cell.
                                    If Not String.IsNullOrEmpty(MyStaticCell.FV) Then
                                        StaticPropertyValue = Replace(StaticPropertyValue, "@PropertyValue", MyStaticCell.FV)
                                    Else
                                        StaticPropertyValue = Replace(StaticPropertyValue, "@PropertyValue", String.Empty)
                                    End If
                                    ToolTip = ToolTip & StaticPropertyValue
                                End If
                            End If
                        End If
                    Next

                    ToolTip = ToolTip & "</table>"
                End If
        End Select

        ' Returns either the empty string or the assembled markup closed by the final table tag.
        Return ToolTip

    End Function


End Class
