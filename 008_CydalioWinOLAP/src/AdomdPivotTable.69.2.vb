' Locates members in the displayed pivot grid and looks up a member's ancestors in the cube with
' MDX. FindMember finds the table axis that holds a hierarchy, scans that axis's flat header cells
' level by level, and selects the first cell whose member unique name matches. GetAncestors and
' GetParents return a list indexed by level depth. The list is first filled with copies of the
' member, then slots are overwritten by the members that Cube.Members returns for a generated
' SELECT ... ON AXIS(0) query. The two differ only in how the query names the members, and both
' fall back to a one-item list when anything throws.
Imports Adomd = Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cst = Cydalio.Common.Strings

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Returns True only when a header cell matching MyMember was found and selected; a Nothing
    ''' member, a hierarchy on no table axis, or a hierarchy missing from the data axis all give
    ''' False.
    ''' </summary>
    Private Function FindMember(ByVal MyHierarchy As Hierarchy, ByVal MyMember As Member) As Boolean
        Dim FirstDataColumn As Integer
        Dim FirstDataRow As Integer
        Dim FoundMember As Boolean
        Dim MyIndex As PivotAxisIndex
        Dim MyPivotHierarchy As PivotHierarchy
        Dim RowLevel As PivotLevel
        Dim RowAdomdMember As Adomd.Member
        Dim RowIndex As Integer
        Dim RowCellData As Object
        Dim RowPivotMember As PivotMember
        Dim ColumnLevel As PivotLevel
        Dim ColumnAdomdMember As Adomd.Member
        Dim ColumnIndex As Integer
        Dim ColumnCellData As Object
        Dim ColumnPivotMember As PivotMember

        If MyMember Is Nothing Then Return False

        ' Columns map to Data.Axes(0) and rows to Data.Axes(1); the count checks stop the indexer
        ' from being reached on an axis that has no hierarchies.
        MyIndex = GetTableAxisIndex(MyHierarchy)
        If MyIndex = PivotAxisIndex.None Then Return False

        MyPivotHierarchy = Nothing
        Select Case MyIndex
            Case PivotAxisIndex.Columns
                If Data.Axes.Count > 0 AndAlso Data.Axes(0).Hierarchies.Count > 0 Then
                    MyPivotHierarchy = Data.Axes(0).Hierarchies(MyHierarchy.UniqueName)
                End If
            Case PivotAxisIndex.Rows
                If Data.Axes.Count > 1 AndAlso Data.Axes(1).Hierarchies.Count > 0 Then
                    MyPivotHierarchy = Data.Axes(1).Hierarchies(MyHierarchy.UniqueName)
                End If
        End Select
        If MyPivotHierarchy Is Nothing Then Return False

        ' The scans start at these flat offsets, so header rows or columns before the data area
        ' are never inspected.
        FirstDataRow = GetFirstFlatDataAxisRow()
        FirstDataColumn = GetFirstFlatDataAxisColumn()
        FoundMember = False

        Select Case MyIndex
            Case PivotAxisIndex.Columns
                For Each ColumnLevel In MyPivotHierarchy.Levels
                    ' Levels at depth 0 are skipped. A level's depth is used directly as the
                    ' header row for column members and as the header column for row members.
                    If ColumnLevel.Depth > 0 Then
                        ' Every one of the Data.Width data columns is checked at this header row.
                        For ColumnIndex = FirstDataColumn To FirstDataColumn + Data.Width - 1
                            ColumnCellData = GetFlatHeaderData(ColumnLevel.Depth, ColumnIndex)
                            If ColumnCellData IsNot Nothing Then
                                ColumnAdomdMember = Nothing
                                ' A cell may hold an Adomd member directly or a PivotMember
                                ' wrapping one in DefaultObject. The type is compared exactly, so
                                ' any other object leaves ColumnAdomdMember as Nothing and the
                                ' cell is ignored.
                                If ColumnCellData.GetType() Is GetType(Adomd.Member) Then
                                    ColumnAdomdMember = CType(ColumnCellData, Adomd.Member)
                                ElseIf ColumnCellData.GetType() Is GetType(PivotMember) Then
                                    ColumnPivotMember = CType(ColumnCellData, PivotMember)
                                    If ColumnPivotMember.DefaultObject IsNot Nothing AndAlso ColumnPivotMember.DefaultObject.GetType() Is GetType(Adomd.Member) Then
                                        ColumnAdomdMember = CType(ColumnPivotMember.DefaultObject, Adomd.Member)
                                    End If
                                End If
                                ' String.Equals here is ordinal and case-sensitive, so unique
                                ' names must match character for character.
                                If ColumnAdomdMember IsNot Nothing AndAlso String.Equals(ColumnAdomdMember.UniqueName, MyMember.UniqueName) Then
                                    FoundMember = True
                                    SelectFlatCell(ColumnLevel.Depth, ColumnIndex, True)
                                End If
                                ' Only the first match is selected; this exit and the one after
                                ' the level loop stop both loops at once.
                                If FoundMember = True Then Exit For
                            End If
                        Next
                    End If
                    If FoundMember = True Then Exit For
                Next
            Case PivotAxisIndex.Rows
                For Each RowLevel In MyPivotHierarchy.Levels
                    If RowLevel.Depth > 0 Then
                        For RowIndex = FirstDataRow To FirstDataRow + Data.Height - 1
                            ' Same scan as for columns with the coordinates swapped: the row index
                            ' runs over Data.Height data rows, and the level depth picks the
                            ' header column.
                            RowCellData = GetFlatHeaderData(RowIndex, RowLevel.Depth)
                            If RowCellData IsNot Nothing Then
                                RowAdomdMember = Nothing
                                If RowCellData.GetType() Is GetType(Adomd.Member) Then
                                    RowAdomdMember = CType(RowCellData, Adomd.Member)
                                ElseIf RowCellData.GetType() Is GetType(PivotMember) Then
                                    RowPivotMember = CType(RowCellData, PivotMember)
                                    If RowPivotMember.DefaultObject IsNot Nothing AndAlso RowPivotMember.DefaultObject.GetType() Is GetType(Adomd.Member) Then
                                        RowAdomdMember = CType(RowPivotMember.DefaultObject, Adomd.Member)
                                    End If
                                End If
                                If RowAdomdMember IsNot Nothing AndAlso String.Equals(RowAdomdMember.UniqueName, MyMember.UniqueName) Then
                                    FoundMember = True
                                    SelectFlatCell(RowIndex, RowLevel.Depth, True)
                                End If
                                If FoundMember = True Then Exit For
                            End If
                        Next
                    End If
                    If FoundMember = True Then Exit For
                Next
        End Select
        Return FoundMember
    End Function

    ''' <summary>
    ''' For a member at depth 2 the list starts as three copies of the member. The query asks for
    ''' Ancestor(m,2), Ancestor(m,1) and Ancestor(m,0), and each result is written to the slot equal
    ''' to its own LevelDepth, so index 0 ends up as the top ancestor and index 2 as the member. A
    ''' member at depth 0 gets an empty list.
    ''' </summary>
    Private Function GetAncestors(ByVal MyMember As Member) As List(Of Member)
        Dim MDXQuery As String = String.Empty
        Dim Members As Members
        Dim i As Integer
        Dim AdomdMember As Member
        Dim lstAncestors As List(Of Member) = New List(Of Member)

        Try
            ' Prefilling one placeholder per depth from 0 to LevelDepth lets the results be stored
            ' by index, and keeps the member in any slot the query does not return.
            If MyMember.LevelDepth > 0 Then
                For i = 0 To MyMember.LevelDepth
                    lstAncestors.Add(MyMember)
                Next
            End If
            If MyMember.LevelDepth > 0 Then
                MDXQuery = "SELECT" & vbCrLf
                MDXQuery &= "{" & vbCrLf
                ' The distance counts down from LevelDepth to 0, so the members are listed from
                ' the top of the hierarchy down to the member itself; only the last entry has no
                ' trailing comma.
                For i = MyMember.LevelDepth To 0 Step -1
                    MDXQuery &= "Ancestor("
                    MDXQuery &= MyMember.UniqueName & ","
                    MDXQuery &= i.ToString()
                    MDXQuery &= ")"
                    If i > 0 Then
                        MDXQuery &= "," & vbCrLf
                    Else
                        MDXQuery &= vbCrLf
                    End If
                Next
                MDXQuery &= "}" & vbCrLf
                MDXQuery &= "ON AXIS(0)" & vbCrLf
                MDXQuery &= "FROM" & vbCrLf
                MDXQuery &= "[" & Cube.Name & "]"
                Members = Cube.Members(MyMember.Hierarchy, MDXQuery)
                If Not Members Is Nothing AndAlso Members.Count > 0 Then
                    For Each AdomdMember In Members
                        ' A returned depth beyond the prefilled range throws, which the Catch
                        ' below turns into the single-member fallback.
                        lstAncestors(AdomdMember.LevelDepth) = AdomdMember
                    Next
                End If
            End If
        Catch ex As Exception
            ' On any failure the caller still gets a non-empty list, holding only the member.
            lstAncestors.Clear()
            lstAncestors.Add(MyMember)
        End Try
        Return lstAncestors
    End Function

    ''' <summary>
    ''' Builds the same depth-indexed list as GetAncestors, but takes the member names from the
    ''' unique name text instead of asking the server for Ancestor().
    ''' </summary>
    Private Function GetParents(ByVal MyMember As Member) As List(Of Member)
        Dim MDXQuery As String = String.Empty
        Dim Members As Members
        Dim i As Integer
        Dim AdomdMember As Member
        Dim lstParents As List(Of Member) = New List(Of Member)
        Dim Parents() As String
        Dim ValidParent As String
        Dim lstValidParents As Cst.CVStrings
        Dim queryParents As String
        Dim Parent As String

        Try
            If MyMember.LevelDepth > 0 Then
                For i = 0 To MyMember.LevelDepth
                    lstParents.Add(MyMember)
                Next
            End If
            If MyMember.LevelDepth > 0 Then
                ' With the hierarchy name removed, a unique name such as H.&[a].&[b] leaves
                ' .&[a].&[b], and splitting on periods gives "", "&[a]" and "&[b]".
                Dim MemberName As String = Replace(MyMember.UniqueName, MyMember.Hierarchy.UniqueName, "")
                Parents = MemberName.Split(New Char() {"."c})
                If Parents IsNot Nothing AndAlso Parents.Length > 0 Then
                    lstValidParents = New Cst.CVStrings
                    ValidParent = String.Empty
                    ' Only key segments that start with & are kept. Each one extends the running
                    ' path, so the example yields H.&[a] and then H.&[a].&[b], one entry for each
                    ' key level down to the member.
                    For Each ParentItem As String In Parents
                        If ParentItem.StartsWith("&") = True Then
                            ValidParent &= "." & ParentItem
                            lstValidParents.Add(MyMember.Hierarchy.UniqueName & ValidParent)
                        End If
                    Next
                    ' The collected names are joined with commas into the set braces of the same
                    ' SELECT ... ON AXIS(0) FROM [cube] form used by GetAncestors.
                    If lstValidParents.Count > 0 Then
                        MDXQuery = "SELECT" & vbCrLf
                        MDXQuery &= "{" & vbCrLf
                        queryParents = String.Empty
                        For Each Parent In lstValidParents
                            If String.IsNullOrEmpty(queryParents) = False Then
                                queryParents &= ","
                            End If
                            queryParents &= Parent
                        Next
                        MDXQuery &= queryParents & vbCrLf
                        MDXQuery &= "}" & vbCrLf
                        MDXQuery &= "ON AXIS(0)" & vbCrLf
                        MDXQuery &= "FROM" & vbCrLf
                        MDXQuery &= "[" & Cube.Name & "]"
                    End If
                End If
                ' This call is made even when no key segment was found, in which case MDXQuery is
                ' still the empty string it started as.
                Members = Cube.Members(MyMember.Hierarchy, MDXQuery)
                If Not Members Is Nothing AndAlso Members.Count > 0 Then
                    For Each AdomdMember In Members
                        ' Results again replace the placeholders by their LevelDepth; slots that
                        ' no returned member fills keep MyMember.
                        lstParents(AdomdMember.LevelDepth) = AdomdMember
                    Next
                End If
            End If
        Catch ex As Exception
            ' Any exception, including an out-of-range depth from the loop above, reduces the
            ' result to just the member.
            lstParents.Clear()
            lstParents.Add(MyMember)
        End Try
        Return lstParents
    End Function
End Class
