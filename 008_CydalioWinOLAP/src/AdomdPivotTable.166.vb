Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports C1.Win.C1FlexGrid

Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Writes a drilled-down member's header cell. Past the last data column or row, a cell
    ''' repeats its left or upper neighbour when that neighbour holds the same member. Otherwise
    ''' it gets a fresh PivotMember captioned with a " -- " prefix.
    ''' </summary>
    Private Sub SetDrilledDownCell(ByVal MyGridRow As Integer, ByVal MyGridColumn As Integer, ByVal MyAxis As PivotAxisIndex, ByVal MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByVal MyLevel As Level, ByVal MyStyle As CellStyle)
        Dim LastDataRow As Integer = GetLastDataRow()
        Dim LastDataColumn As Integer = GetLastDataColumn()
        Select Case MyAxis
            Case PivotAxisIndex.Columns
                Dim ColumnCellSet As Boolean = False

                ' Only cells beyond the last data column look at their left neighbour;
                ' data-area cells always get a fresh PivotMember.
                If MyGridColumn > LastDataColumn Then
                    Dim MyCellValue As Object = GetCellUserData(MyGridRow, MyGridColumn - 1)

                    ' The match needs the runtime type to be exactly AdomdClient.Member; a
                    ' derived type is not accepted.
                    If Not MyCellValue Is Nothing AndAlso MyCellValue.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        Dim ParentMember As Microsoft.AnalysisServices.AdomdClient.Member = CType(MyCellValue, Microsoft.AnalysisServices.AdomdClient.Member)

                        ' Copying the neighbour's text and user data, rather than building a
                        ' new PivotMember, keeps both cells pointing at one object.
                        If Not ParentMember Is Nothing AndAlso ParentMember.UniqueName = MyMember.UniqueName Then
                            SetCellData(MyGridRow, MyGridColumn, GetCellData(MyGridRow, MyGridColumn - 1))
                            SetCellUserData(MyGridRow, MyGridColumn, MyCellValue)
                            SetCellStyle(MyGridRow, MyGridColumn, MyStyle)
                            ColumnCellSet = True
                        End If
                    End If
                End If

                If Not ColumnCellSet Then
                    Dim MyPivotMember As New PivotMember(MyMember.UniqueName, MyMember.Caption, PivotAxisIndex.Columns, MyLevel)
                    MyPivotMember.Member = MyMember
                    SetCellData(MyGridRow, MyGridColumn, " -- " & MyMember.Caption)
                    SetCellUserData(MyGridRow, MyGridColumn, MyPivotMember)
                    SetCellStyle(MyGridRow, MyGridColumn, MyStyle)
                End If
            Case PivotAxisIndex.Rows
                Dim RowCellSet As Boolean = False

                ' Same rule as for columns, but the cell above is compared instead of the one
                ' to the left.
                If MyGridRow > LastDataRow Then
                    Dim MyCellValue As Object = GetCellUserData(MyGridRow - 1, MyGridColumn)

                    If Not MyCellValue Is Nothing AndAlso MyCellValue.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        Dim ParentMember As Microsoft.AnalysisServices.AdomdClient.Member = CType(MyCellValue, Microsoft.AnalysisServices.AdomdClient.Member)

                        If Not ParentMember Is Nothing AndAlso ParentMember.UniqueName = MyMember.UniqueName Then
                            SetCellData(MyGridRow, MyGridColumn, GetCellData(MyGridRow - 1, MyGridColumn))
                            SetCellUserData(MyGridRow, MyGridColumn, MyCellValue)
                            SetCellStyle(MyGridRow, MyGridColumn, MyStyle)
                            RowCellSet = True
                        End If
                    End If
                End If

                If Not RowCellSet Then
                    Dim MyPivotMember As New PivotMember(MyMember.UniqueName, MyMember.Caption, PivotAxisIndex.Rows, MyLevel)
                    MyPivotMember.Member = MyMember
                    SetCellData(MyGridRow, MyGridColumn, " -- " & MyMember.Caption)
                    SetCellUserData(MyGridRow, MyGridColumn, MyPivotMember)
                    SetCellStyle(MyGridRow, MyGridColumn, MyStyle)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Changes how one hierarchy shows its members and reruns the query only when the mode
    ''' actually changes.
    ''' </summary>
    Private Sub OnDisplayHierarchyView(ByVal MyHierarchy As Hierarchy, ByVal MyMode As PivotDisplayMode)
        Dim MyParserHierarchy As ParserHierarchy = Nothing
        Dim MyPivotHierarchy As PivotHierarchy
        Dim MyPivotHierarchy2 As PivotHierarchy

        ' The control switches to Custom even when the hierarchy is on neither axis or already
        ' has this mode.
        If mvarDisplayMode <> PivotDisplayMode.Custom Then
            mvarDisplayMode = PivotDisplayMode.Custom
        End If

        Dim DoQuery As Boolean = False

        ' Columns are searched first, so a hierarchy found there is never looked up on rows.
        MyParserHierarchy = CType(mvarParserBuilder.Columns.Hierarchies(MyHierarchy.UniqueName), ParserHierarchy)
        If MyParserHierarchy Is Nothing Then
            MyParserHierarchy = CType(mvarParserBuilder.Rows.Hierarchies(MyHierarchy.UniqueName), ParserHierarchy)
        ElseIf MyParserHierarchy.Mode <> MyMode Then
            DoQuery = True
            MyParserHierarchy.Mode = MyMode
            ' Layout axis 0 holds the column hierarchies and must get the same mode as the
            ' parser.
            For Each MyPivotHierarchy In Me.PivotLayout.Axes(0).Hierarchies
                If MyPivotHierarchy.Hierarchy.UniqueName = MyHierarchy.UniqueName Then
                    MyPivotHierarchy.DisplayMode = MyMode
                End If
            Next
        End If

        ' For a hierarchy found on columns the mode already equals MyMode here, so this block
        ' only acts for one found on rows.
        If Not MyParserHierarchy Is Nothing Then
            If MyParserHierarchy.Mode <> MyMode Then
                DoQuery = True
                MyParserHierarchy.Mode = MyMode
                For Each MyPivotHierarchy2 In Me.PivotLayout.Axes(1).Hierarchies
                    If MyPivotHierarchy2.Hierarchy.UniqueName = MyHierarchy.UniqueName Then
                        MyPivotHierarchy2.DisplayMode = MyMode
                    End If
                Next
            End If
        End If

        If DoQuery Then
            RefreshQuery(False)
        End If
    End Sub

    ''' <summary>
    ''' Flips visual totals for one hierarchy, columns taking precedence over rows, then reruns
    ''' the query.
    ''' </summary>
    Private Sub OnDisplayHierarchyVisualTotals(ByVal MyHierarchy As Hierarchy)
        Dim MyQuery As String
        Dim MyParserHierarchy As ParserHierarchy
        Dim MyAxis As PivotAxisIndex
        Dim MyPivotHierarchy As PivotHierarchy
        Dim MyPivotHierarchy2 As PivotHierarchy

        MyParserHierarchy = Nothing
        MyAxis = PivotAxisIndex.None

        MyParserHierarchy = CType(mvarParserBuilder.Columns.Hierarchies(MyHierarchy.UniqueName), ParserHierarchy)
        If Not MyParserHierarchy Is Nothing Then
            ' The parser flag and the layout flag are each negated on their own, so they stay
            ' in step only if they already matched.
            MyParserHierarchy.VisualTotals = Not MyParserHierarchy.VisualTotals
            For Each MyPivotHierarchy In Me.PivotLayout.Axes(0).Hierarchies
                If MyPivotHierarchy.Hierarchy.UniqueName = MyHierarchy.UniqueName Then
                    MyPivotHierarchy.VisualTotals = Not MyPivotHierarchy.VisualTotals
                End If
            Next
            MyAxis = PivotAxisIndex.Columns
        Else
            MyParserHierarchy = CType(mvarParserBuilder.Rows.Hierarchies(MyHierarchy.UniqueName), ParserHierarchy)
            If Not MyParserHierarchy Is Nothing Then
                MyParserHierarchy.VisualTotals = Not MyParserHierarchy.VisualTotals
                For Each MyPivotHierarchy2 In Me.PivotLayout.Axes(1).Hierarchies
                    If MyPivotHierarchy2.Hierarchy.UniqueName = MyHierarchy.UniqueName Then
                        MyPivotHierarchy2.VisualTotals = Not MyPivotHierarchy2.VisualTotals
                    End If
                Next
                MyAxis = PivotAxisIndex.Rows
            End If
        End If

        ' A hierarchy on neither axis changes nothing and runs no query.
        If MyParserHierarchy Is Nothing Then
            Exit Sub
        End If

        MyQuery = ""
        Select Case MyAxis
            Case PivotAxisIndex.Columns
                Me.ParserBuilder.Columns.SetVisualTotals(MyAxis, False)
                MyQuery = mvarParserBuilder.GetQuery()
            Case PivotAxisIndex.Rows
                Me.ParserBuilder.Rows.SetVisualTotals(MyAxis, False)
                MyQuery = mvarParserBuilder.GetQuery()
        End Select

        ' On an empty query the toggles stay applied but nothing is executed.
        If String.IsNullOrEmpty(MyQuery) Then
            Exit Sub
        End If
        ExecuteQuery(MyQuery, False)
    End Sub

End Class
