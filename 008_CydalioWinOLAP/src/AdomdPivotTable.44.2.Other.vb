' Maps pivot grid cells and hierarchies back to OLAP metadata for drill-down. GetDrillDownElements
' reads the table's cell indexer along one column and one row and gathers the ADOMD members found
' there, either bare or wrapped in a PivotMember. The two GetTableAxisIndex overloads look up a
' hierarchy unique name in Layout axis 0 and then in axis 1, returning the first axis that holds
' it, or None. None of these methods change the table's state.
Imports Microsoft.AnalysisServices.AdomdClient
 
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Collects members from every row of column MyColumn, then from every column of row MyRow. For
    ''' example, with 3 rows, 4 columns, MyRow 1 and MyColumn 2, it visits (0,2), (1,2), (2,2), then
    ''' (1,0) to (1,3). The crossing cell is visited by both passes. A count of zero skips that
    ''' pass, and an empty grid gives an empty collection.
    ''' </summary>
    Private Function GetDrillDownElements(ByVal MyRow As Integer, ByVal MyColumn As Integer, Optional ByVal MyIncludeMeasure As Boolean = False) As AdomdMembers
        Dim myAdomdMembers As AdomdMembers
        Dim rowCount As Integer
        Dim columnCount As Integer
        Dim myAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim r As Integer
        Dim c As Integer
        Dim rowPivotMember As PivotMember
        Dim columnPivotMember As PivotMember

        myAdomdMembers = New AdomdMembers

        ' The counts are read once, before the loops, from the table's RowCount and ColumnCount.
        rowCount = Me.RowCount
        columnCount = Me.ColumnCount

        ' The two branches differ only for bare Member cells. With MyIncludeMeasure False, members
        ' whose LevelName is the measures level are left out, while members wrapped in a
        ' PivotMember are added at any level.
        If MyIncludeMeasure = True Then
            If rowCount > 0 Then
                For r = 0 To rowCount - 1
                    ' GetType Is compares exact types, so a cell holding a subclass of Member or
                    ' PivotMember is skipped, as are Nothing and any other cell content.
                    If Not Me (r, MyColumn) Is Nothing AndAlso
                            Me (r, MyColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        myAdomdMember = CType(Me (r, MyColumn), Microsoft.AnalysisServices.AdomdClient.Member)
                        myAdomdMembers.Add (myAdomdMember)
                    ElseIf Not Me (r, MyColumn) Is Nothing AndAlso
                            Me (r, MyColumn).GetType Is GetType(PivotMember) Then
                        rowPivotMember = CType(Me (r, MyColumn), PivotMember)
                        ' A PivotMember counts only when its Member is itself exactly an ADOMD
                        ' Member.
                        If Not rowPivotMember.Member Is Nothing AndAlso
                                rowPivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            myAdomdMember = CType(rowPivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                            If myAdomdMember.UniqueName = myAdomdMember.UniqueName Then
                                myAdomdMembers.Add (myAdomdMember)
                            End If
                        End If
                    End If
                Next
            End If

            If columnCount > 0 Then
                For c = 0 To columnCount - 1
                    If Not Me (MyRow, c) Is Nothing AndAlso
                            Me (MyRow, c).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        myAdomdMember = CType(Me (MyRow, c), Microsoft.AnalysisServices.AdomdClient.Member)
                        myAdomdMembers.Add (myAdomdMember)
                    ElseIf Not Me (MyRow, c) Is Nothing AndAlso
                            Me (MyRow, c).GetType Is GetType(PivotMember) Then
                        columnPivotMember = CType(Me (MyRow, c), PivotMember)
                        If Not columnPivotMember.Member Is Nothing AndAlso
                                columnPivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            myAdomdMember = CType(columnPivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                            If myAdomdMember.UniqueName = myAdomdMember.UniqueName Then
                                myAdomdMembers.Add (myAdomdMember)
                            End If
                        End If
                    End If
                Next
            End If
        Else
            If rowCount > 0 Then
                For r = 0 To rowCount - 1
                    If Not Me (r, MyColumn) Is Nothing AndAlso
                            Me (r, MyColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        myAdomdMember = CType(Me (r, MyColumn), Microsoft.AnalysisServices.AdomdClient.Member)
                        ' The level test is a plain string comparison against the fixed measures
                        ' level name.
                        If myAdomdMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                            myAdomdMembers.Add (myAdomdMember)
                        End If
                    ElseIf Not Me (r, MyColumn) Is Nothing AndAlso
                            Me (r, MyColumn).GetType Is GetType(PivotMember) Then
                        rowPivotMember = CType(Me (r, MyColumn), PivotMember)
                        If Not rowPivotMember.Member Is Nothing AndAlso
                                rowPivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            myAdomdMember = CType(rowPivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                            If myAdomdMember.UniqueName = myAdomdMember.UniqueName Then
                                myAdomdMembers.Add (myAdomdMember)
                            End If
                        End If
                    End If
                Next
            End If

            If columnCount > 0 Then
                For c = 0 To columnCount - 1
                    If Not Me (MyRow, c) Is Nothing AndAlso
                            Me (MyRow, c).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        myAdomdMember = CType(Me (MyRow, c), Microsoft.AnalysisServices.AdomdClient.Member)
                        If myAdomdMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                            myAdomdMembers.Add (myAdomdMember)
                        End If
                    ElseIf Not Me (MyRow, c) Is Nothing AndAlso
                            Me (MyRow, c).GetType Is GetType(PivotMember) Then
                        columnPivotMember = CType(Me (MyRow, c), PivotMember)
                        If Not columnPivotMember.Member Is Nothing AndAlso
                                columnPivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            myAdomdMember = CType(columnPivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                            If myAdomdMember.UniqueName = myAdomdMember.UniqueName Then
                                myAdomdMembers.Add (myAdomdMember)
                            End If
                        End If
                    End If
                Next
            End If
        End If

        Return myAdomdMembers
    End Function

    ''' <summary>
    ''' Resolves the member's parent hierarchy unique name through AdomdHelper with the table's
    ''' cube, then searches Layout axis 0 and then axis 1, returning 0, 1 or None. A Nothing Axes
    ''' collection or an empty one returns None at once.
    ''' </summary>
    Private Function GetTableAxisIndex(ByRef MyAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member) As PivotAxisIndex
        Dim myAxisIndex As PivotAxisIndex = PivotAxisIndex.None
        Dim myCube As Cube

        ' myAxisIndex is never reassigned, so both blocks always run their tests and every
        ' non-None result comes from an early Return.
        If myAxisIndex = PivotAxisIndex.None Then
            If Me.Layout.Axes Is Nothing Then
                Return myAxisIndex
            End If
            If Me.Layout.Axes.Count > 0 Then
                ' If axis 0 has no hierarchies, the search goes on to axis 1.
                If Me.Layout.Axes (0).Hierarchies.Count > 0 Then
                    myCube = Me.Cube
                    ' A name lookup that yields Nothing counts as not found on that axis.
                    If Not Me.Layout.Axes (0).Hierarchies (AdomdHelper.GetParentHeirarchyUniqueName (myCube, MyAdomdMember)) Is Nothing Then
                        Return 0
                    End If
                End If
            Else
                Return myAxisIndex
            End If
        End If

        ' This is reached only when axis 0 exists and lacks the name.
        If myAxisIndex = PivotAxisIndex.None Then
            If Me.Layout.Axes Is Nothing Then
                Return myAxisIndex
            End If
            ' With only one axis, or with an axis 1 that has no hierarchies, the result is None.
            If Me.Layout.Axes.Count > 1 Then
                If Me.Layout.Axes (1).Hierarchies.Count > 0 Then
                    myCube = Me.Cube
                    If Not Me.Layout.Axes (1).Hierarchies (AdomdHelper.GetParentHeirarchyUniqueName (myCube, MyAdomdMember)) Is Nothing Then
                        Return 1
                    End If
                Else
                    Return myAxisIndex
                End If
            Else
                Return myAxisIndex
            End If
        End If

        ' Reached only when axis 1 has hierarchies but none matches the name.
        Return myAxisIndex
    End Function
    ''' <summary>
    ''' Same search as the Member overload, but it uses the hierarchy's own unique name. Axis 0 is
    ''' checked first, and an empty axis 0 goes on to axis 1.
    ''' </summary>
    Private Function GetTableAxisIndex(ByRef MyHierarchy As Cydalio.Connectors.Olap.Hierarchy) As PivotAxisIndex
        ' No cube is read here. Results come from early returns as in the Member overload, so
        ' myAxisIndex itself stays None.
        Dim myAxisIndex As PivotAxisIndex = PivotAxisIndex.None

        If myAxisIndex = PivotAxisIndex.None Then
            If Me.Layout.Axes Is Nothing Then
                Return myAxisIndex
            End If
            If Me.Layout.Axes.Count > 0 Then
                If Me.Layout.Axes (0).Hierarchies.Count > 0 Then
                    If Not Me.Layout.Axes (0).Hierarchies (MyHierarchy.UniqueName) Is Nothing Then
                        Return 0
                    End If
                End If
            Else
                Return myAxisIndex
            End If
        End If

        If myAxisIndex = PivotAxisIndex.None Then
            If Me.Layout.Axes Is Nothing Then
                Return myAxisIndex
            End If
            ' Axis 1 is searched only when the layout has at least two axes, and an empty axis 1
            ' returns None without a lookup.
            If Me.Layout.Axes.Count > 1 Then
                If Me.Layout.Axes (1).Hierarchies.Count > 0 Then
                    If Not Me.Layout.Axes (1).Hierarchies (MyHierarchy.UniqueName) Is Nothing Then
                        Return 1
                    End If
                Else
                    Return myAxisIndex
                End If
            Else
                Return myAxisIndex
            End If
        End If

        Return myAxisIndex
    End Function

End Class
