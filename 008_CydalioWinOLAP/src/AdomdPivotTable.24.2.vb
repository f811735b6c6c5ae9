' Adds one extra grid column or row that shows a named OLAP member property next to the row or
' column headers. The header cells are labelled with the property name and get a header image. The
' new cells are then filled by reading that property from the ADOMD members held in the header
' cells. When the new header spans more than one cell, a merge range is also recorded for it. The
' row-axis and column-axis branches mirror each other, with the roles of rows and columns swapped.
Imports C1.Win.C1FlexGrid
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' The axis decides the layout: RowAxis appends a column beside the row headers, and ColAxis
    ''' appends a row below the column headers. MyParserHierarchy only supplies the object stored as
    ''' user data and as the merge tag. The header and data areas are located through GetColDims and
    ''' GetRowDims.
    ''' </summary>
    Private Sub DisplayMemberProperty(ByVal MyParserHierarchy As OlapParser.ParserHierarchy, ByVal MyProperty As String, ByVal MyAxis As Cydalio.Olap.Data.PivotAxisIndex, ByVal MyDataStyle As C1.Win.C1FlexGrid.CellStyle)
        Dim MyDataMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyPivotMember As Cydalio.Olap.Data.PivotMember
        Dim MyStartRow As Integer
        Dim MyStartCol As Integer
        Dim MyRowMemberProperty As OlapParser.ParserMemberProperty
        Dim MyColMemberProperty As OlapParser.ParserMemberProperty
        Dim MyPivotRange As Cydalio.Olap.Data.PivotRange
        ' The number of column-header rows marks where data rows begin, and the number of
        ' row-header columns marks where data columns begin. For example, 2 and 3 mean data starts
        ' at row 2 and column 3.
        MyStartRow = Me.GetColDims
        MyStartCol = Me.GetRowDims
        Select Case MyAxis
            Case Cydalio.Olap.Data.PivotAxisIndex.RowAxis
                ' If the grid has no columns past the row headers, there is nothing to annotate,
                ' so no column is added.
                If Me.Cols.Count <= MyStartCol Then
                    Exit Sub
                End If
                'add a column for the member property
                Me.Cols.Count += 1
                'col header cells
                For MyRow As Integer = Me.ColHdrStartRow To MyStartRow - 1
                    ' The new column is always the last one, index Cols.Count - 1. For example,
                    ' with 8 columns before the increment, the new column is index 8.
                    Me.SetData(MyRow, Me.Cols.Count - 1, MyProperty)
                    ' Each header cell copies the style of the first data column's header in the
                    ' same row, so the new header matches the existing ones.
                    Me.SetCellStyle(MyRow, Me.Cols.Count - 1, Me.GetCellStyle(MyRow, MyStartCol))
                    ' When the parser knows the property, its parser object becomes the cell's
                    ' user data. Otherwise the plain property name is stored, so the user data can
                    ' be either type.
                    MyRowMemberProperty = MyParserHierarchy.GetParserMemberProperty(MyProperty)
                    If MyRowMemberProperty Is Nothing Then
                        Me.SetUserData(MyRow, Me.Cols.Count - 1, MyProperty)
                    Else
                        Me.SetUserData(MyRow, Me.Cols.Count - 1, MyRowMemberProperty)
                    End If
                    Me.SetCellImage(MyRow, Me.Cols.Count - 1, Me.ImageList.Images(18))
                Next MyRow
                'data cells
                For MyRow As Integer = MyStartRow To Me.Rows.Count - 1
                    Me.SetCellStyle(MyRow, Me.Cols.Count - 1, MyDataStyle)
                Next MyRow
                'Get a vertical Merge List
                If MyStartRow > 1 Then
                    ' A merge range is recorded only when there are at least two header rows. It
                    ' spans the new column from ColHdrStartRow to the last header row.
                    MyPivotRange = New Cydalio.Olap.Data.PivotRange(Me.ColHdrStartRow, MyStartRow - 1, Me.Cols.Count - 1, Me.Cols.Count - 1)
                    MyPivotRange.Caption = MyProperty
                    MyRowMemberProperty = MyParserHierarchy.GetParserMemberProperty(MyProperty)
                    If MyRowMemberProperty Is Nothing Then
                        MyPivotRange.Tag = MyProperty
                    Else
                        MyPivotRange.Tag = MyRowMemberProperty
                    End If
                    Me.VerticalMergeList.Add(MyPivotRange)
                End If
                'Row's Member Property
                If MyStartCol > 0 Then
                    ' Every row-header column is scanned for each data row. The value is written
                    ' each time a match is found, so the rightmost header column holding the
                    ' property determines the cell.
                    For MyCol As Integer = Me.RowHdrStartCol To MyStartCol - 1
                        For MyRow As Integer = MyStartRow To Me.Rows.Count - 1
                            MyDataMember = Nothing
                            ' The member is taken either directly from the cell or from a
                            ' PivotMember wrapper. The GetType comparisons match only those exact
                            ' types, not subclasses.
                            If Me.GetData(MyRow, MyCol) IsNot Nothing AndAlso Me.GetData(MyRow, MyCol).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                MyDataMember = CType(Me.GetData(MyRow, MyCol), Microsoft.AnalysisServices.AdomdClient.Member)
                            ElseIf Me.GetData(MyRow, MyCol) IsNot Nothing AndAlso Me.GetData(MyRow, MyCol).GetType Is GetType(Cydalio.Olap.Data.PivotMember) Then
                                MyPivotMember = CType(Me.GetData(MyRow, MyCol), Cydalio.Olap.Data.PivotMember)
                                If MyPivotMember.OlapMember IsNot Nothing AndAlso MyPivotMember.OlapMember.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                    MyDataMember = CType(MyPivotMember.OlapMember, Microsoft.AnalysisServices.AdomdClient.Member)
                                End If
                            End If
                            If MyDataMember IsNot Nothing AndAlso MyDataMember.MemberProperties IsNot Nothing AndAlso MyDataMember.MemberProperties.Count > 0 Then
                                For Each MyMemberProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty In MyDataMember.MemberProperties
                                    ' Property names are compared with String.Equals, which is
                                    ' ordinal and case-sensitive. Properties with a Nothing value
                                    ' are skipped, so those cells keep their text unchanged.
                                    If String.Equals(MyMemberProperty.Name, MyProperty) AndAlso MyMemberProperty.Value IsNot Nothing Then
                                        Me.SetData(MyRow, Me.Cols.Count - 1, MyMemberProperty.Value.ToString)
                                        Me.SetUserData(MyRow, Me.Cols.Count - 1, MyMemberProperty)
                                        ' The value cell is restyled only when a style was
                                        ' supplied.
                                        If MyDataStyle IsNot Nothing Then
                                            Me.SetCellStyle(MyRow, Me.Cols.Count - 1, MyDataStyle)
                                        End If
                                    End If
                                Next
                            End If
                        Next MyRow
                    Next MyCol
                End If
            Case Cydalio.Olap.Data.PivotAxisIndex.ColAxis
                ' This is the mirror of the row-axis guard: if there are no rows below the column
                ' headers, the method exits without adding a row.
                If Me.Rows.Count <= MyStartRow Then
                    Exit Sub
                End If
                'add a row for the member property
                Me.Rows.Count += 1
                'row header cells
                For MyCol As Integer = Me.RowHdrStartCol To MyStartCol - 1
                    Me.SetData(Me.Rows.Count - 1, MyCol, MyProperty)
                    ' Each label cell copies the style of the first data row in the same column.
                    Me.SetCellStyle(Me.Rows.Count - 1, MyCol, Me.GetCellStyle(MyStartRow, MyCol))
                    MyColMemberProperty = MyParserHierarchy.GetParserMemberProperty(MyProperty)
                    If MyColMemberProperty Is Nothing Then
                        Me.SetUserData(Me.Rows.Count - 1, MyCol, MyProperty)
                    Else
                        Me.SetUserData(Me.Rows.Count - 1, MyCol, MyColMemberProperty)
                    End If
                    Me.SetCellImage(Me.Rows.Count - 1, MyCol, Me.ImageList.Images(18))
                Next MyCol
                'data cells
                For MyCol As Integer = MyStartCol To Me.Cols.Count - 1
                    ' The whole new row, from the first data column to the end, gets the data
                    ' style.
                    Me.SetCellStyle(Me.Rows.Count - 1, MyCol, MyDataStyle)
                Next MyCol
                'Get a horizontal Merge List
                If MyStartCol > 1 Then
                    ' The horizontal merge covers the new row across all row-header columns. It is
                    ' added only when there are at least two of them.
                    MyPivotRange = New Cydalio.Olap.Data.PivotRange(Me.Rows.Count - 1, Me.Rows.Count - 1, Me.RowHdrStartCol, MyStartCol - 1)
                    MyPivotRange.Caption = MyProperty
                    MyColMemberProperty = MyParserHierarchy.GetParserMemberProperty(MyProperty)
                    If MyColMemberProperty Is Nothing Then
                        MyPivotRange.Tag = MyProperty
                    Else
                        MyPivotRange.Tag = MyColMemberProperty
                    End If
                    Me.HorizontalMergeList.Add(MyPivotRange)
                End If
                'Col's Member Property
                If MyStartRow > 0 Then
                    ' Every column-header row is scanned for each data column. The lowest header
                    ' row that holds the property decides the value placed in the new row.
                    For MyRow As Integer = Me.ColHdrStartRow To MyStartRow - 1
                        For MyCol As Integer = MyStartCol To Me.Cols.Count - 1
                            MyDataMember = Nothing
                            If Me.GetData(MyRow, MyCol) IsNot Nothing AndAlso Me.GetData(MyRow, MyCol).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                MyDataMember = CType(Me.GetData(MyRow, MyCol), Microsoft.AnalysisServices.AdomdClient.Member)
                            ElseIf Me.GetData(MyRow, MyCol) IsNot Nothing AndAlso Me.GetData(MyRow, MyCol).GetType Is GetType(Cydalio.Olap.Data.PivotMember) Then
                                MyPivotMember = CType(Me.GetData(MyRow, MyCol), Cydalio.Olap.Data.PivotMember)
                                If MyPivotMember.OlapMember IsNot Nothing AndAlso MyPivotMember.OlapMember.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                    MyDataMember = CType(MyPivotMember.OlapMember, Microsoft.AnalysisServices.AdomdClient.Member)
                                End If
                            End If
                            If MyDataMember IsNot Nothing AndAlso MyDataMember.MemberProperties IsNot Nothing AndAlso MyDataMember.MemberProperties.Count > 0 Then
                                For Each MyMemberProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty In MyDataMember.MemberProperties
                                    If String.Equals(MyMemberProperty.Name, MyProperty) AndAlso MyMemberProperty.Value IsNot Nothing Then
                                        ' The property value is shown as text, and the ADOMD
                                        ' MemberProperty object itself is kept as the cell's user
                                        ' data.
                                        Me.SetData(Me.Rows.Count - 1, MyCol, MyMemberProperty.Value.ToString)
                                        Me.SetUserData(Me.Rows.Count - 1, MyCol, MyMemberProperty)
                                        If MyDataStyle IsNot Nothing Then
                                            Me.SetCellStyle(Me.Rows.Count - 1, MyCol, MyDataStyle)
                                        End If
                                    End If
                                Next
                            End If
                        Next MyCol
                    Next MyRow
                End If
        End Select

    End Sub

End Class
