' Finds an OLAP member among a pivot table's header cells and selects its cell, and builds
' per-depth lists of a member's ancestors by querying the cube with MDX. FindMember works out
' whether the hierarchy sits on rows or columns and fetches that axis's pivot hierarchy. It then
' scans the header cells of each level, reading each cell's UserData either as an ADOMD member or
' as a PivotMember wrapping one, and compares unique names. GetAncestors and GetParents both
' return a list indexed by level depth. The list is seeded with the member itself, then
' overwritten by the members the cube returns. Either exception falls back to a one-item list.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
  Inherits Cydalio.Win.OLAP.PivotTable

  ''' <summary>
  ''' Returns True only after a matching header cell has been selected. It returns False for a
  ''' Nothing member, for a hierarchy on neither rows nor columns, or when no cell matches; if no
  ''' pivot hierarchy is found, Result keeps its default of False.
  ''' </summary>
  Private Function FindMember(ByVal MyHierarchy As Cydalio.Connectors.Olap.Hierarchy, _
                                ByVal MyMember As Cydalio.Connectors.Olap.Member) As Boolean
    Dim Result As Boolean

    Dim FirstColumn As Integer
    Dim FirstRow As Integer
    Dim MatchFound As Boolean

    Dim MyAxisType As PivotAxisIndex

    Dim MyPivotHierarchy As PivotHierarchy

    Dim MyPivotLevel As PivotLevel
    Dim MyAdoMember As Microsoft.AnalysisServices.AdomdClient.Member
    Dim i As Integer
    Dim MyAdoMemberObject As Object
    Dim MyPivotMember As PivotMember

    Dim MyPivotLevel2 As PivotLevel
    Dim MyAdoMember2 As Microsoft.AnalysisServices.AdomdClient.Member
    Dim j As Integer
    Dim MyAdoMemberObject2 As Object
    Dim MyPivotMember2 As PivotMember

    If Not (MyMember Is Nothing) _
    Then

      ' The axis decides the scan direction below: row headers are searched down the data rows,
      ' column headers across the data columns.
      MyAxisType = Me.GetTableAxisIndex(MyHierarchy)

      If MyAxisType = PivotAxisIndex.NONE _
      Then
        Result = False

      Else
        MyPivotHierarchy = Nothing

        Select Case MyAxisType
          Case PivotAxisIndex.COLUMNS
            ' Axis 0 holds columns and axis 1 holds rows; the Count checks keep the index from
            ' running past the axes that exist.
            If Me.PivotData.PivotAxes.Count > 0 _
            AndAlso Me.PivotData.PivotAxes(0).PivotHierarchies.Count > 0 _
            Then
              MyPivotHierarchy = CType(Me.PivotData.PivotAxes(0).PivotHierarchies(MyHierarchy.UniqueName), PivotHierarchy)
            End If

          Case PivotAxisIndex.ROWS
            If Me.PivotData.PivotAxes.Count > 1 _
            AndAlso Me.PivotData.PivotAxes(1).PivotHierarchies.Count > 0 _
            Then
              MyPivotHierarchy = CType(Me.PivotData.PivotAxes(1).PivotHierarchies(MyHierarchy.UniqueName), PivotHierarchy)
            End If
        End Select

        If Not (MyPivotHierarchy Is Nothing) _
        Then

          FirstRow = Me.FirstDataRow
          FirstColumn = Me.FirstDataColumn
          MatchFound = False

          Select Case MyAxisType
            Case PivotAxisIndex.ROWS
              For Each MyPivotLevel In MyPivotHierarchy.PivotLevels
                ' Depth 0 is skipped. For row headers the level depth is used as the column of the
                ' header cell, so each level is scanned in its own column.
                If MyPivotLevel.Depth > 0 Then

                  ' Covers exactly the data rows, e.g. FirstRow 3 and RowCount 4 give rows 3 to 6.
                  For i = FirstRow To FirstRow + Me.PivotData.RowCount - 1
                    MyAdoMemberObject = Me.GetCellRange(i, MyPivotLevel.Depth).UserData

                    If Not (MyAdoMemberObject Is Nothing) _
                    Then

                      MyAdoMember = Nothing

                      ' The type test is exact, so a subclass of either type is not recognised and
                      ' the cell is treated as holding no member.
                      If MyAdoMemberObject.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) _
                      Then

                        MyAdoMember = CType(MyAdoMemberObject, Microsoft.AnalysisServices.AdomdClient.Member)

                      ElseIf MyAdoMemberObject.GetType Is GetType(PivotMember) Then
                        MyPivotMember = CType(MyAdoMemberObject, PivotMember)

                        If Not (MyPivotMember.ADOMember Is Nothing) _
                        AndAlso MyPivotMember.ADOMember.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) _
                        Then
                          MyAdoMember = CType(MyPivotMember.ADOMember, Microsoft.AnalysisServices.AdomdClient.Member)
                        End If

                      End If

                      If Not (MyAdoMember Is Nothing) _
                      Then
                        ' String.Equals compares ordinally and case-sensitively, so unique names
                        ' must match character for character.
                        If String.Equals(MyAdoMember.UniqueName, MyMember.UniqueName) Then
                          MatchFound = True
                          Me.Select(i, MyPivotLevel.Depth, True)
                        End If
                      End If

                      ' The first match wins: this leaves the row loop, and the check after it
                      ' leaves the level loop, so only one cell is ever selected.
                      If MatchFound Then
                        Exit For
                      End If

                    End If

                  Next

                End If

                If MatchFound Then
                  Exit For
                End If
              Next

            ' Mirrors the row case with the roles swapped: the level depth is the header row and j
            ' walks the data columns.
            Case PivotAxisIndex.COLUMNS
              For Each MyPivotLevel2 In MyPivotHierarchy.PivotLevels
                If MyPivotLevel2.Depth > 0 Then

                  For j = FirstColumn To FirstColumn + Me.PivotData.ColumnCount - 1
                    MyAdoMemberObject2 = Me.GetCellRange(MyPivotLevel2.Depth, j).UserData

                    If Not (MyAdoMemberObject2 Is Nothing) _
                    Then

                      MyAdoMember2 = Nothing

                      If MyAdoMemberObject2.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) _
                      Then

                        MyAdoMember2 = CType(MyAdoMemberObject2, Microsoft.AnalysisServices.AdomdClient.Member)

                      ElseIf MyAdoMemberObject2.GetType Is GetType(PivotMember) Then
                        MyPivotMember2 = CType(MyAdoMemberObject2, PivotMember)

                        If Not (MyPivotMember2.ADOMember Is Nothing) _
                        AndAlso MyPivotMember2.ADOMember.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) _
                        Then
                          MyAdoMember2 = CType(MyPivotMember2.ADOMember, Microsoft.AnalysisServices.AdomdClient.Member)
                        End If

                      End If

                      If Not (MyAdoMember2 Is Nothing) _
                      Then
                        If String.Equals(MyAdoMember2.UniqueName, MyMember.UniqueName) Then
                          MatchFound = True
                          Me.Select(MyPivotLevel2.Depth, j, True)
                        End If
                      End If

                      If MatchFound Then
                        Exit For
                      End If

                    End If

                  Next

                End If

                If MatchFound Then
                  Exit For
                End If
              Next
          End Select

          Result = MatchFound

        End If

      End If

    Else
      Result = False
    End If

    Return Result
  End Function

  ''' <summary>
  ''' The list gets one slot per depth from 0 to LevelDepth. A member at depth 0 gets an empty list,
  ''' since neither block runs.
  ''' </summary>
  Private Function GetAncestors(ByVal MyMember As Cydalio.Connectors.Olap.Member) As List(Of Cydalio.Connectors.Olap.Member)
    Dim MDX As String

    Dim Result As List(Of Cydalio.Connectors.Olap.Member)
    Dim MyMembers As Cydalio.Connectors.Olap.Members

    Dim i As Integer
    Dim j As Integer

    MDX = String.Empty

    Result = New List(Of Cydalio.Connectors.Olap.Member)

    Try

      ' Seeding with the member itself means every slot holds a value even if the query returns
      ' fewer members; e.g. depth 2 gives three copies at indices 0 to 2.
      If MyMember.LevelDepth > 0 Then

        For i = 0 To MyMember.LevelDepth
          Result.Add(MyMember)
        Next

      End If

      If MyMember.LevelDepth > 0 Then

        MDX = "SELECT" & vbCrLf
        MDX += "{" & vbCrLf

        ' For depth 2 and unique name U this writes Ancestor(U,2), Ancestor(U,1), Ancestor(U,0),
        ' comma-separated with no comma after the last.
        For j = MyMember.LevelDepth To 0 Step -1
          MDX += "Ancestor("
          MDX += MyMember.UniqueName & ","
          MDX += j.ToString
          MDX += ")"
          If j > 0 Then
            MDX += "," & vbCrLf
          Else
            MDX += vbCrLf
          End If
        Next

        MDX += "}" & vbCrLf
        MDX += "ON AXIS(0)" & vbCrLf
        MDX += "FROM" & vbCrLf
        MDX += "[" & Me.Cube.Name & "]"

        MyMembers = Me.Cube.Members(MyMember.Hierarchy, MDX)
        If Not (MyMembers Is Nothing) _
        AndAlso MyMembers.Count > 0 _
        Then

          For Each ParentMember As Cydalio.Connectors.Olap.Member In MyMembers
            ' Each returned member lands at the index of its own depth. A depth outside 0 to
            ' LevelDepth raises an exception, which the Catch turns into the fallback.
            Result(ParentMember.LevelDepth) = ParentMember
          Next

        End If
      End If

    Catch ex As Exception
      ' Any failure, from the query or from indexing, yields a one-item list holding only the
      ' member.
      Result.Clear()
      Result.Add(MyMember)
    End Try

    Return Result
  End Function

  ''' <summary>
  ''' Returns the same depth-indexed list shape as GetAncestors. Here the ancestor names are built
  ''' from the member's unique name rather than from MDX Ancestor calls.
  ''' </summary>
  Private Function GetParents(ByVal MyMember As Cydalio.Connectors.Olap.Member) As List(Of Cydalio.Connectors.Olap.Member)
    Dim MDX As String

    Dim Result As List(Of Cydalio.Connectors.Olap.Member)
    Dim MyMembers As Cydalio.Connectors.Olap.Members

    Dim i As Integer

    MDX = String.Empty

    Result = New List(Of Cydalio.Connectors.Olap.Member)

    Try

      If MyMember.LevelDepth > 0 Then

        For i = 0 To MyMember.LevelDepth
          Result.Add(MyMember)
        Next

      End If

      If MyMember.LevelDepth > 0 Then
        ' Pull out each delimited portion of the UniqueName and build a set of "parents"
        Dim UniqueNameFields() As String
        ' Strips the hierarchy's unique name and splits the rest on dots. For hierarchy [H] and
        ' member [H].&[A].&[B] this gives "", "&[A]" and "&[B]".
        Dim UniqueNameStart As String = Replace(MyMember.UniqueName, MyMember.Hierarchy.UniqueName, "")
        UniqueNameFields = UniqueNameStart.Split(".")

        If UniqueNameFields IsNot Nothing _
        AndAlso UniqueNameFields.Length > 0 Then
          Dim ParentUniqeNames As New Common.Strings.CVStrings
          Dim ParentUniqueName As String = String.Empty

          For Each thisField As String In UniqueNameFields
            ' Only key-style fields starting with & are kept, each appended to the running path.
            ' The example yields [H].&[A] and then [H].&[A].&[B].
            If thisField.StartsWith("&") Then
              ParentUniqueName = String.Concat(ParentUniqueName, ".", thisField)
              ParentUniqeNames.Add(String.Concat(MyMember.Hierarchy.UniqueName, ParentUniqueName))
            End If
          Next

          ' The query text is written only when at least one name was built.
          If ParentUniqeNames.Count > 0 Then
            MDX = "SELECT" & vbCrLf
            MDX += "{" & vbCrLf

            Dim ParentList As String = String.Empty
            ' Joins the collected names with commas, adding a separator only once the list is
            ' non-empty.
            For Each thisUniqueName As String In ParentUniqeNames
              If Not String.IsNullOrEmpty(ParentList) Then
                ParentList += ","
              End If
              ParentList += thisUniqueName
            Next

            MDX += ParentList & vbCrLf
            MDX += "}" & vbCrLf
            MDX += "ON AXIS(0)" & vbCrLf
            MDX += "FROM" & vbCrLf
            MDX += "[" & Me.Cube.Name & "]"
          End If
        End If

        MyMembers = Me.Cube.Members(MyMember.Hierarchy, MDX)
        If Not (MyMembers Is Nothing) _
        AndAlso MyMembers.Count > 0 _
        Then
          For Each ParentMember As Cydalio.Connectors.Olap.Member In MyMembers
            ' Places each returned member by its level depth, exactly as GetAncestors does.
            Result(ParentMember.LevelDepth) = ParentMember
          Next
        End If
      End If

    Catch ex As Exception
      Result.Clear()
      Result.Add(MyMember)
    End Try

    Return Result
  End Function

End Class
