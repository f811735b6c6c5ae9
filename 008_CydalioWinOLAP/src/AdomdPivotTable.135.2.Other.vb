' Writes one drilled-down member into a grid header cell on either the row axis or the column
' axis. First it looks at the neighbouring cell toward the axis: the left cell for rows, the cell
' above for columns. If that cell is tagged with an ADOMD Member of the same unique name, its text
' and tag are copied, so repeated members look identical. Otherwise a new PivotMember is built,
' tagged onto the cell and captioned with a " -- " prefix. Both paths end by drawing the member
' button in the given style.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Solutions

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' MyMember must not be Nothing, because its UniqueName and Caption are read on every path.
    ''' MyAxis values other than RowAxis and ColumnAxis leave the cell untouched.
    ''' </summary>
    Private Sub SetDrilledDownCell(ByVal MyGridRow As Integer, ByVal MyGridColumn As Integer, ByVal MyAxis As PivotAxisIndex, ByVal MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByVal MyLevel As Cydalio.Connectors.Olap.Level, ByVal MyStyle As C1.Win.C1FlexGrid.CellStyle)
        Dim mYAxisBaseColumn As Integer
        Dim mYAxisBaseRow As Integer
        Dim mRowMemberExists As Boolean
        Dim mPrevColumnValue As Object
        Dim mPrevColumnMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mRowPivotMember As PivotMember
        Dim mColumnMemberExists As Boolean
        Dim mPrevRowValue As Object
        Dim mPrevRowMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mColumnPivotMember As PivotMember

        ' The base row is read through Me and the base column through MyBase. A neighbour is
        ' examined only when the cell lies beyond the base. For example, with base column 2,
        ' column 3 compares with column 2, but column 2 itself always gets a new member.
        mYAxisBaseRow = Me.YAxisBaseRow
        mYAxisBaseColumn = MyBase.YAxisBaseColumn

        Select Case MyAxis
            Case PivotAxisIndex.RowAxis

                mRowMemberExists = False

                If MyGridColumn > mYAxisBaseColumn Then

                    'Get left value
                    mPrevColumnValue = GetFlexGridCellTag(MyGridRow, MyGridColumn - 1)

                    ' Only a tag of exactly type Member counts. The new-member path below writes a
                    ' PivotMember tag, so a neighbour filled by that path never matches, and two
                    ' adjacent new members each get their own PivotMember.
                    If mPrevColumnValue IsNot Nothing AndAlso mPrevColumnValue.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

                        mPrevColumnMember = CType(mPrevColumnValue, Microsoft.AnalysisServices.AdomdClient.Member)

                        If mPrevColumnMember IsNot Nothing AndAlso String.Equals(mPrevColumnMember.UniqueName, MyMember.UniqueName) Then
                            'Same member as the left cell...
                            SetCellValue(MyGridRow, MyGridColumn, MyBase.GetCellValue(MyGridRow, MyGridColumn - 1))
                            ' Copying the neighbour's tag keeps this cell pointing at the same
                            ' Member object, so the next cell to the right can match it in turn.
                            SetFlexGridCellTag(MyGridRow, MyGridColumn, mPrevColumnValue)
                            DrawMemberButton(MyGridRow, MyGridColumn, MyStyle)
                            mRowMemberExists = True
                        End If

                    End If

                End If

                If Not mRowMemberExists Then
                    ' Build pivot member...
                    mRowPivotMember = New PivotMember(MyMember.UniqueName, MyMember.Caption, PivotAxisIndex.RowAxis, MyLevel)
                    mRowPivotMember.Member = MyMember

                    ' Only newly built members get the " -- " prefix; copied cells take the
                    ' neighbour's text unchanged.
                    SetCellValue(MyGridRow, MyGridColumn, " -- " & MyMember.Caption)
                    SetFlexGridCellTag(MyGridRow, MyGridColumn, mRowPivotMember)
                    DrawMemberButton(MyGridRow, MyGridColumn, MyStyle)
                End If

            Case PivotAxisIndex.ColumnAxis

                mColumnMemberExists = False

                ' Mirror of the row case with rows and columns swapped: the cell above is
                ' compared, and only below the base row.
                If MyGridRow > mYAxisBaseRow Then

                    'Get upper value
                    mPrevRowValue = GetFlexGridCellTag(MyGridRow - 1, MyGridColumn)

                    If mPrevRowValue IsNot Nothing AndAlso mPrevRowValue.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

                        mPrevRowMember = CType(mPrevRowValue, Microsoft.AnalysisServices.AdomdClient.Member)

                        If mPrevRowMember IsNot Nothing AndAlso String.Equals(mPrevRowMember.UniqueName, MyMember.UniqueName) Then
                            'Same member as the upper cell...
                            SetCellValue(MyGridRow, MyGridColumn, MyBase.GetCellValue(MyGridRow - 1, MyGridColumn))
                            SetFlexGridCellTag(MyGridRow, MyGridColumn, mPrevRowValue)
                            DrawMemberButton(MyGridRow, MyGridColumn, MyStyle)
                            mColumnMemberExists = True
                        End If

                    End If

                End If

                If Not mColumnMemberExists Then
                    ' Build pivot member...
                    mColumnPivotMember = New PivotMember(MyMember.UniqueName, MyMember.Caption, PivotAxisIndex.ColumnAxis, MyLevel)
                    mColumnPivotMember.Member = MyMember

                    SetCellValue(MyGridRow, MyGridColumn, " -- " & MyMember.Caption)
                    SetFlexGridCellTag(MyGridRow, MyGridColumn, mColumnPivotMember)
                    DrawMemberButton(MyGridRow, MyGridColumn, MyStyle)
                End If

        End Select
    End Sub

End Class
