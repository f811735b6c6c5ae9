' Adds one grid column or row that shows a named member property beside the row or column members
' of the pivot. For the row axis it appends a column, writes the property name and an icon into
' the header rows, then reads each row member's ADOMD member properties to fill the data cells.
' The column axis does the same with an appended row. Header cells hold the parser property when
' the hierarchy knows it, otherwise the plain name. A merged header range is recorded in
' RowPropertyRanges or ColumnPropertyRanges when the header spans more than one cell.
Option Explicit On
Option Strict Off

Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapParser
Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Display Items Of Property "
    'The Property of the member to be shown in the grid
    ''' <summary>
    ''' Display property for the selected member
    ''' </summary>
    ''' <param name="MyParserHierarchy">Hierarchy which contains the property</param>
    ''' <param name="MyProperty">Member property to be displayed</param>
    ''' <param name="MyAxis">Axis in which property should be displayed</param>
    ''' <param name="MyDataStyle">Style to apply to property</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub DisplayMemberProperty(ByVal MyParserHierarchy As ParserHierarchy, ByVal MyProperty As String, ByVal MyAxis As Cydalio.Olap.Data.PivotAxisIndex, ByVal MyDataStyle As C1.Win.C1FlexGrid.CellStyle)

        Dim TotalColumnCount As Integer     'Columns taken by the row members
        Dim TotalRowCount As Integer        'Rows taken by the column members
        Dim RowCounter As Integer           'Loop variable
        Dim ColumnCounter As Integer        'Loop Variable
        Dim CurrentMemberX As Cydalio.Olap.Data.PivotMember 'Pivot member in the loop
        Dim CurrentMemberS As Microsoft.AnalysisServices.AdomdClient.Member 'Member in the loop
        Dim NewProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty

        Dim ColumnCollection As C1.Win.C1FlexGrid.ColumnCollection
        Dim RowCollection As C1.Win.C1FlexGrid.RowCollection

        Dim ParserPivotProperty As ParserMemberProperty 'Parser property for the header cells
        Dim ParserRangeProperty As ParserMemberProperty 'Parser property for the merged range
        Dim PropertyRange As Cydalio.Olap.Data.PivotRange 'Position of the merged header

        'Find the number of header rows and columns
        TotalRowCount = GetColumnAttributeCount()
        ' Column attributes stack vertically, so they set the header row count; row attributes sit
        ' side by side, so they set the header column count. With two row attributes, for example,
        ' columns 0 and 1 hold member captions and data starts at column 2.
        TotalColumnCount = GetRowAttributeCount()

        ' Only the row and column axes are handled; any other axis leaves the grid unchanged.
        Select Case MyAxis
            Case Cydalio.Olap.Data.PivotAxisIndex.RowAxis
                'No data columns, nothing to show
                If Not (Me.Cols.Count > TotalColumnCount) Then Exit Sub

                'Add a column for the property
                ColumnCollection = Me.Cols
                ' The new column becomes index Cols.Count - 1, and every later write in this
                ' branch targets that index, so the count must grow before anything is written.
                ColumnCollection.Count = ColumnCollection.Count + 1

                'Fill the header cells of the new column
                For RowCounter = MinRow() To TotalRowCount - 1
                    Me.SetData(RowCounter, Me.Cols.Count - 1, MyProperty)
                    ' Each header cell takes its style from the same row of the first data column,
                    ' index TotalColumnCount, so the new header matches the existing ones.
                    Me.SetCellStyle(RowCounter, Me.Cols.Count - 1, Me.GetCellStyle(RowCounter, TotalColumnCount))
                    ' The lookup gives the same result on every pass; a null result falls back to
                    ' storing the property name as user data.
                    ParserPivotProperty = CType(MyParserHierarchy.MemberProperty(MyProperty), ParserMemberProperty)
                    If ParserPivotProperty IsNot Nothing Then
                        Me.SetUserData(RowCounter, Me.Cols.Count - 1, ParserPivotProperty)
                    Else
                        Me.SetUserData(RowCounter, Me.Cols.Count - 1, MyProperty)
                    End If
                    ' The same image index is used for the property header cells on both axes.
                    Me.SetCellImage(RowCounter, Me.Cols.Count - 1, PivotImageList.Images(18))
                Next

                'Apply the data style to the new column
                For RowCounter = TotalRowCount To Me.Rows.Count - 1
                    ' Every data row is styled before any values are written, so rows whose member
                    ' lacks the property still get the data style.
                    Me.SetCellStyle(RowCounter, Me.Cols.Count - 1, MyDataStyle)
                Next

                'Merge the header cells of the new column
                If TotalRowCount > 1 Then
                    ' The range covers all header rows of the new column. If MinRow returns 0 and
                    ' TotalRowCount is 3, rows 0 to 2 are merged. A single header row needs no
                    ' merge, which is why the range is built only when TotalRowCount is above 1.
                    PropertyRange = New Cydalio.Olap.Data.PivotRange(MinRow(), TotalRowCount - 1, Me.Cols.Count - 1, Me.Cols.Count - 1)
                    PropertyRange.Data = MyProperty
                    ParserRangeProperty = CType(MyParserHierarchy.MemberProperty(MyProperty), ParserMemberProperty)
                    If ParserRangeProperty IsNot Nothing Then
                        PropertyRange.UserData = ParserRangeProperty
                    Else
                        PropertyRange.UserData = MyProperty
                    End If
                    RowPropertyRanges.Add(PropertyRange)
                End If

                ' Without row header columns there are no member cells to read property values
                ' from.
                If Not (TotalColumnCount > 0) Then Exit Sub

                'Go through each row member and show its property value
                For ColumnCounter = MinColumn() To TotalColumnCount - 1
                    ' Each header column is scanned for every data row. When members in several
                    ' columns carry the property, the value from the rightmost column is written
                    ' last and wins.
                    For RowCounter = TotalRowCount To Me.Rows.Count - 1
                        CurrentMemberS = Nothing
                        ' The cell may hold an ADOMD Member directly. The type test is exact, so a
                        ' subclass of Member does not match.
                        If Me.GetUserData(RowCounter, ColumnCounter) IsNot Nothing AndAlso Me.GetUserData(RowCounter, ColumnCounter).GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            CurrentMemberS = CType(Me.GetUserData(RowCounter, ColumnCounter), Microsoft.AnalysisServices.AdomdClient.Member)
                        ElseIf Me.GetUserData(RowCounter, ColumnCounter) IsNot Nothing AndAlso Me.GetUserData(RowCounter, ColumnCounter).GetType() Is GetType(Cydalio.Olap.Data.PivotMember) Then
                            ' A PivotMember is used only when its Tag holds an ADOMD Member;
                            ' otherwise CurrentMemberS stays Nothing and the cell is skipped.
                            CurrentMemberX = CType(Me.GetUserData(RowCounter, ColumnCounter), Cydalio.Olap.Data.PivotMember)
                            If CurrentMemberX.Tag IsNot Nothing AndAlso CurrentMemberX.Tag.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                CurrentMemberS = CType(CurrentMemberX.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
                            End If
                        End If

                        ' Members without loaded properties are skipped, and their cell keeps only
                        ' the data style.
                        If CurrentMemberS IsNot Nothing AndAlso CurrentMemberS.MemberProperties IsNot Nothing AndAlso CurrentMemberS.MemberProperties.Count > 0 Then
                            For Each NewProperty In CurrentMemberS.MemberProperties
                                ' Equals compares names exactly and is case-sensitive. A property
                                ' with a null value leaves the cell empty.
                                If NewProperty.Name.Equals(MyProperty) AndAlso NewProperty.Value IsNot Nothing Then
                                    Me.SetData(RowCounter, Me.Cols.Count - 1, NewProperty.Value)
                                    ' The MemberProperty object itself is kept as user data, so
                                    ' later handlers can tell property cells apart from member
                                    ' cells.
                                    Me.SetUserData(RowCounter, Me.Cols.Count - 1, NewProperty)
                                    If MyDataStyle IsNot Nothing Then
                                        Me.SetCellStyle(RowCounter, Me.Cols.Count - 1, MyDataStyle)
                                    End If
                                End If
                            Next
                        End If
                    Next
                Next

            ' This branch mirrors the row-axis branch: an appended row, header columns and data
            ' columns take the place of the appended column, header rows and data rows.
            Case Cydalio.Olap.Data.PivotAxisIndex.ColumnAxis
                'No data rows, nothing to show
                If Not (Me.Rows.Count > TotalRowCount) Then Exit Sub

                'Add a row for the property
                RowCollection = Me.Rows
                ' The new row becomes index Rows.Count - 1, which every later write in this branch
                ' targets.
                RowCollection.Count = RowCollection.Count + 1

                'Fill the header cells of the new row
                For ColumnCounter = MinColumn() To TotalColumnCount - 1
                    Me.SetData(Me.Rows.Count - 1, ColumnCounter, MyProperty)
                    ' Each header cell copies the style of the first data row, index
                    ' TotalRowCount, in the same column.
                    Me.SetCellStyle(Me.Rows.Count - 1, ColumnCounter, Me.GetCellStyle(TotalRowCount, ColumnCounter))
                    ParserPivotProperty = CType(MyParserHierarchy.MemberProperty(MyProperty), ParserMemberProperty)
                    If ParserPivotProperty IsNot Nothing Then
                        Me.SetUserData(Me.Rows.Count - 1, ColumnCounter, ParserPivotProperty)
                    Else
                        Me.SetUserData(Me.Rows.Count - 1, ColumnCounter, MyProperty)
                    End If
                    Me.SetCellImage(Me.Rows.Count - 1, ColumnCounter, PivotImageList.Images(18))
                Next

                'Apply the data style to the new row
                For ColumnCounter = TotalColumnCount To Me.Cols.Count - 1
                    ' Every data column of the new row gets the data style before values are
                    ' filled in.
                    Me.SetCellStyle(Me.Rows.Count - 1, ColumnCounter, MyDataStyle)
                Next

                'Merge the header cells of the new row
                If TotalColumnCount > 1 Then
                    ' The range spans all header columns of the new row. With MinColumn at 0 and
                    ' two row attributes, columns 0 and 1 are merged.
                    PropertyRange = New Cydalio.Olap.Data.PivotRange(Me.Rows.Count - 1, Me.Rows.Count - 1, MinColumn(), TotalColumnCount - 1)
                    PropertyRange.Data = MyProperty
                    ParserRangeProperty = CType(MyParserHierarchy.MemberProperty(MyProperty), ParserMemberProperty)
                    If ParserRangeProperty IsNot Nothing Then
                        PropertyRange.UserData = ParserRangeProperty
                    Else
                        PropertyRange.UserData = MyProperty
                    End If
                    ColumnPropertyRanges.Add(PropertyRange)
                End If

                ' Without column header rows there are no column members to read property values
                ' from.
                If Not (TotalRowCount > 0) Then Exit Sub

                'Go through each column member and show its property value
                For RowCounter = MinRow() To TotalRowCount - 1
                    ' The outer loop runs over the header rows. A lower header row is processed
                    ' later, so its member's value overwrites one from a higher row in the same
                    ' column.
                    For ColumnCounter = TotalColumnCount To Me.Cols.Count - 1
                        CurrentMemberS = Nothing
                        If Me.GetUserData(RowCounter, ColumnCounter) IsNot Nothing AndAlso Me.GetUserData(RowCounter, ColumnCounter).GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            CurrentMemberS = CType(Me.GetUserData(RowCounter, ColumnCounter), Microsoft.AnalysisServices.AdomdClient.Member)
                        ElseIf Me.GetUserData(RowCounter, ColumnCounter) IsNot Nothing AndAlso Me.GetUserData(RowCounter, ColumnCounter).GetType() Is GetType(Cydalio.Olap.Data.PivotMember) Then
                            CurrentMemberX = CType(Me.GetUserData(RowCounter, ColumnCounter), Cydalio.Olap.Data.PivotMember)
                            If CurrentMemberX.Tag IsNot Nothing AndAlso CurrentMemberX.Tag.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                CurrentMemberS = CType(CurrentMemberX.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
                            End If
                        End If

                        If CurrentMemberS IsNot Nothing AndAlso CurrentMemberS.MemberProperties IsNot Nothing AndAlso CurrentMemberS.MemberProperties.Count > 0 Then
                            For Each NewProperty In CurrentMemberS.MemberProperties
                                If NewProperty.Name.Equals(MyProperty) AndAlso NewProperty.Value IsNot Nothing Then
                                    Me.SetData(Me.Rows.Count - 1, ColumnCounter, NewProperty.Value)
                                    Me.SetUserData(Me.Rows.Count - 1, ColumnCounter, NewProperty)
                                    If MyDataStyle IsNot Nothing Then
                                        Me.SetCellStyle(Me.Rows.Count - 1, ColumnCounter, MyDataStyle)
                                    End If
                                End If
                            Next
                        End If
                    Next
                Next

            Case Else
                ' Other axes have no header cells to extend, so the method returns without
                ' changes.
                Exit Sub
        End Select
    End Sub
#End Region

End Class
