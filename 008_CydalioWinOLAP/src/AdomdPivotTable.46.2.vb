' Fills the pivot grid's cells from query results and sheet-style labels. One routine writes each
' row-axis member's caption into the column of that member's level, choosing indentation, image
' and style from the level's display options and the member's drill state. A second routine labels
' fixed column 0 with row numbers and fixed row 0 with column letters. The column labels use a
' helper that computes the first letter of a two-letter label. All of it writes through SetData,
' SetCellStyle and SetCellImage on the grid itself.
Imports System.Runtime.CompilerServices
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Common
Imports Cydalio.OlapServer.Adomd
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Gives each position of the row axis one grid row, starting at MyStartIndex, and writes each
    ''' member's caption into its level's column. A member whose level CSet cannot resolve is
    ''' skipped, but the row index still advances once per position.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Private Sub DisplayRowAxisSimple(ByVal MyRowAxis As Axis, ByVal MyStartIndex As Integer, _
                                     Optional ByVal myWithmembersDefined As Boolean = False)
        Dim rowIndex As Integer
        Dim lastLevel As PivotLevel
        Dim style As CellStyle
        Dim cp As CellStyle

        lastLevel = Nothing
        style = DirectCast(Me.Styles("FixedColumnHeaderStyle"), CellStyle)
        cp = DirectCast(Me.Styles("FixedColumnHeaderStyleParent"), CellStyle)
        ' Both styles are changed in place in the shared Styles collection, so right-centred image
        ' alignment also applies to every other cell that uses them.
        style.ImageAlign = ImageAlignEnum.RightCenter
        cp.ImageAlign = ImageAlignEnum.RightCenter
        rowIndex = MyStartIndex

        For Each rowPosition As Position In MyRowAxis.Positions
            For Each rowMember As Member In rowPosition.Members
                lastLevel = DirectCast(Me.CSet.GetLevel(rowMember.LevelName), PivotLevel)
                If lastLevel Is Nothing Then Continue For

                ' Without display options, captions are never indented. With them, IndentMembers
                ' indents every member and IndentLeafMembers indents only members with no
                ' children.
                If lastLevel.DisplayOptions Is Nothing Then
                    ' A drilled-down member gets the parent style and image 96, and its row is
                    ' marked as a parent. Continue For then moves to the next member, so the
                    ' styling and measure steps further down never run for it.
                    If rowMember.DrilledDown Then
                        Me.SetPivotCell(rowIndex, lastLevel.ColumnIndex, PivotAxisIndex.Rows, rowMember, lastLevel.IndentText, style)
                        Me.SetData(rowIndex, lastLevel.ColumnIndex, rowMember.Caption)
                        Me.SetCellStyle(rowIndex, lastLevel.ColumnIndex, cp)
                        Me.SetCellImage(rowIndex, lastLevel.ColumnIndex, Me.ImageList.Images(96))
                        Me.MarkParentRow(rowIndex)
                        Continue For
                    End If

                    If rowMember.ChildCount <= 0 Then
                        Me.SetData(rowIndex, lastLevel.ColumnIndex, rowMember.Caption)
                    Else
                        Me.SetData(rowIndex, lastLevel.ColumnIndex, rowMember.Caption)
                        Me.SetCellImage(rowIndex, lastLevel.ColumnIndex, Me.ImageList.Images(95))
                        ' When members are defined and this member is listed in DrilledMembers,
                        ' image 82 replaces image 95.
                        If myWithmembersDefined AndAlso Me.CSet.DrilledMembers.Item(rowMember.UniqueName) IsNot Nothing Then
                            Me.SetData(rowIndex, lastLevel.ColumnIndex, rowMember.Caption)
                            Me.SetCellImage(rowIndex, lastLevel.ColumnIndex, Me.ImageList.Images(82))
                        End If
                    End If
                Else
                    If rowMember.DrilledDown Then
                        Me.SetPivotCell(rowIndex, lastLevel.ColumnIndex, PivotAxisIndex.Rows, rowMember, lastLevel.IndentText, style)
                        Me.SetCellStyle(rowIndex, lastLevel.ColumnIndex, cp)
                        If lastLevel.DisplayOptions.IndentMembers Then
                            ' The indent is the level's IndentText followed by two spaces and then
                            ' the caption.
                            Me.SetData(rowIndex, lastLevel.ColumnIndex, lastLevel.IndentText & "  " & rowMember.Caption)
                        Else
                            Me.SetData(rowIndex, lastLevel.ColumnIndex, rowMember.Caption)
                        End If
                        Me.SetCellImage(rowIndex, lastLevel.ColumnIndex, Me.ImageList.Images(96))
                        Me.MarkParentRow(rowIndex)
                        Continue For
                    End If

                    If rowMember.ChildCount <= 0 Then
                        If lastLevel.DisplayOptions.IndentMembers Then
                            Me.SetData(rowIndex, lastLevel.ColumnIndex, lastLevel.IndentText & "  " & rowMember.Caption)
                        ElseIf lastLevel.DisplayOptions.IndentLeafMembers Then
                            Me.SetData(rowIndex, lastLevel.ColumnIndex, lastLevel.IndentText & "  " & rowMember.Caption)
                        Else
                            Me.SetData(rowIndex, lastLevel.ColumnIndex, rowMember.Caption)
                        End If
                    Else
                        If lastLevel.DisplayOptions.IndentMembers Then
                            Me.SetData(rowIndex, lastLevel.ColumnIndex, lastLevel.IndentText & "  " & rowMember.Caption)
                        Else
                            Me.SetData(rowIndex, lastLevel.ColumnIndex, rowMember.Caption)
                        End If
                        Me.SetCellImage(rowIndex, lastLevel.ColumnIndex, Me.ImageList.Images(95))
                        ' As in the branch without options, but this rewrite uses the bare
                        ' caption, so a caption indented just above loses its indent here.
                        If myWithmembersDefined AndAlso Me.CSet.DrilledMembers.Item(rowMember.UniqueName) IsNot Nothing Then
                            Me.SetData(rowIndex, lastLevel.ColumnIndex, rowMember.Caption)
                            Me.SetCellImage(rowIndex, lastLevel.ColumnIndex, Me.ImageList.Images(82))
                        End If
                    End If
                End If

                ' Every drilled-down member has already continued, so only the Else branch runs
                ' here. It keeps the member object as the cell's user data and applies the plain
                ' header style.
                If rowMember.DrilledDown Then
                    Me.SetPivotCell(rowIndex, lastLevel.ColumnIndex, PivotAxisIndex.Rows, rowMember, lastLevel.IndentText, style)
                    Me.SetCellStyle(rowIndex, lastLevel.ColumnIndex, cp)
                    Me.MarkParentRow(rowIndex)
                Else
                    Me.SetUserData(rowIndex, lastLevel.ColumnIndex, rowMember)
                    Me.SetCellStyle(rowIndex, lastLevel.ColumnIndex, style)
                End If

                'MEASURES SECTION
                If Not String.Equals(rowMember.LevelName, "[Measures].[MeasuresLevel]") Then Continue For
                ' Only measures-level cells that still hold no data get image 75. Image 76 is used
                ' instead when members are defined and the measure is listed in DrilledMembers.
                If Me.GetData(rowIndex, lastLevel.ColumnIndex) IsNot Nothing Then Continue For
                Me.SetCellImage(rowIndex, lastLevel.ColumnIndex, Me.ImageList.Images(75))
                If Not myWithmembersDefined Then Continue For
                If Me.CSet.DrilledMembers.Item(rowMember.UniqueName) Is Nothing Then Continue For
                Me.SetCellImage(rowIndex, lastLevel.ColumnIndex, Me.ImageList.Images(76))
            Next
            rowIndex += 1
        Next
    End Sub


    ''' <summary>
    ''' Returns the first letter of a two-letter column label for a 1-based index. It returns an
    ''' empty string for indices of 26 or less.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Private Function GetGridNumerPrefix(ByVal MyIndex As Integer) As String
        Dim FirstLetterIndex As Integer
        Dim SecondLetterIndex As Integer

        If MyIndex <= 26 Then Return String.Empty
        ' Indices above 702 lie beyond "ZZ", so an empty prefix is returned
        ' and the caller falls back to "C" plus the index.
        FirstLetterIndex = CInt(Math.Floor(MyIndex / 26))
        If MyIndex > 702 Then Return String.Empty
        SecondLetterIndex = MyIndex Mod 26
        ' A multiple of 26 ends a letter group, so it belongs to the previous first letter. For
        ' example, 52 gives floor 2 and remainder 0, so Chr(65 + 2 - 2) is "A" and the label is
        ' "AZ". Likewise 702 gives "Z" and the label "ZZ".
        If SecondLetterIndex = 0 Then Return CStr(Chr(65 + FirstLetterIndex - 2))
        ' For example, 53 gives floor 2 and remainder 1, so Chr(65 + 2 - 1) is "B" and the caller
        ' builds "BA".
        Return CStr(Chr(65 + FirstLetterIndex - 1))
    End Function

    ''' <summary>
    ''' Numbers rows in fixed column 0 and letters columns in fixed row 0. It does nothing unless
    ''' there is at least one row and one column beyond the headers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Private Sub DisplayGridNumbers()
        Dim style As CellStyle
        Dim cp As CellStyle
        Dim prefix As String
        Dim letterIndex As Integer

        If Me.Rows.Count <= 1 Then Exit Sub
        If Me.Cols.Count <= 1 Then Exit Sub

        style = DirectCast(Me.Styles("FixedRowHeaderStyleLine"), CellStyle)
        cp = DirectCast(Me.Styles("FixedColumnHeaderStyleLine"), CellStyle)
        Me.SetCellStyle(0, 0, style)

        For j As Integer = 1 To Me.Rows.Count - 1
            ' Row j's label is the integer j itself, counting from 1 just below the header row.
            Me.SetData(j, 0, j)
            Me.SetCellStyle(j, 0, style)
        Next

        ' With 26 or fewer data columns every label is a single letter, so the simpler loop in the
        ' Else branch is enough.
        If Me.Cols.Count >= 27 Then
            For k As Integer = 1 To Me.Cols.Count - 1
                ' The remainder picks the second letter. A remainder of 0 means the last letter of
                ' a group, which is why column 52 ends in "Z" through the branch at 156.
                letterIndex = k Mod 26
                If k > 26 Then
                    prefix = Me.GetGridNumerPrefix(k)
                    If String.IsNullOrEmpty(prefix) Then
                        ' Indices beyond the two-letter range are labelled "C" plus the index,
                        ' for example "C703".
                        Me.SetData(0, k, "C" & k.ToString())
                    ElseIf letterIndex <> 0 Then
                        Me.SetData(0, k, String.Format("{0}", prefix & CStr(Chr(65 + letterIndex - 1))))
                    Else
                        Me.SetData(0, k, String.Format("{0}", prefix & "Z"))
                    End If
                Else
                    ' Columns 1 to 26 map directly to "A" through "Z".
                    Me.SetData(0, k, String.Format("{0}", Chr(65 + k - 1)))
                End If
                Me.SetCellStyle(0, k, cp)
            Next
        Else
            For m As Integer = 1 To Me.Cols.Count - 1
                Me.SetData(0, m, String.Format("{0}", Chr(65 + m - 1)))
                Me.SetCellStyle(0, m, cp)
            Next
        End If
    End Sub

End Class
