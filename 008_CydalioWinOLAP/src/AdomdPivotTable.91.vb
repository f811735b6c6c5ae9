' Finds the grid cell that shows a given member of a hierarchy and selects it, returning whether a
' match was found. The code first works out which axis the hierarchy sits on and takes the
' matching PivotHierarchy from the view: axis 1 for rows and axis 0 for columns. It then scans the
' data cells of each level. For each cell it unwraps an ADOMD Member, which may be stored directly
' or held inside a PivotMember, and compares unique names. The first match is selected and ends
' that member's scan.
Imports Cydalio.Win.OLAP.Win.Control
Imports Cydalio.Win.Definitions
Imports Cydalio.Common.Classes
Imports Cydalio.OLAP.Data

Imports Cydalio.Common
Imports C1.Win.C1Ribbon
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Win
Imports Cydalio.Win.OLAP.Win.Classes
Imports Cydalio.Win.Controls
Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable


    ''' <summary>
    ''' Returns False without selecting anything when there are no members, the hierarchy is on no
    ''' axis, or the view has no PivotHierarchy for it.
    ''' </summary>
    Private Function FindMember(ByVal MyHierarchy As Hierarchy, ByVal MyMembers As Members) As Boolean
        Dim Find As Boolean = False
        Dim StartColumn As Integer = 0
        Dim StartRow As Integer = 0
        Dim AxisIndex As PivotAxisIndex
        Dim MyPivotHierarchy As PivotHierarchy = Nothing
        Dim MyPivotLevel As PivotLevel
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim Index As Integer
        Dim Temp As Object
        Dim MyPivotMember As PivotMember
        Dim MyPivotLevel2 As PivotLevel
        Dim MyMember2 As Microsoft.AnalysisServices.AdomdClient.Member
        Dim Index2 As Integer
        Dim Temp2 As Object
        Dim MyPivotMember2 As PivotMember

        ' A Nothing or empty collection gives False at once, so the axis lookup below never runs
        ' for it.
        If MyMembers Is Nothing OrElse MyMembers.Count <= 0 Then
            Return False
        End If

        AxisIndex = Me.GetTableAxisIndex(MyHierarchy)

        If AxisIndex = PivotAxisIndex.None Then
            Return False
        End If

        MyPivotHierarchy = Nothing

        Select Case AxisIndex
            Case PivotAxisIndex.Row
                ' Both the axis count and the hierarchy count are checked before indexing, so a
                ' view without this axis leaves MyPivotHierarchy as Nothing.
                If Me.PivotTableView.PivotAxes.Count > 1 AndAlso Me.PivotTableView.PivotAxes(1).PivotHierarchies.Count > 0 Then
                    MyPivotHierarchy = CType(Me.PivotTableView.PivotAxes(1).PivotHierarchies(MyHierarchy.UniqueName), PivotHierarchy)
                End If
            Case PivotAxisIndex.Column
                If Me.PivotTableView.PivotAxes.Count > 0 AndAlso Me.PivotTableView.PivotAxes(0).PivotHierarchies.Count > 0 Then
                    MyPivotHierarchy = CType(Me.PivotTableView.PivotAxes(0).PivotHierarchies(MyHierarchy.UniqueName), PivotHierarchy)
                End If
        End Select

        If MyPivotHierarchy Is Nothing Then
            Return False
        End If

        ' The scan covers only data cells, starting at these offsets. For example, FirstDataRow 3
        ' with RowCount 4 scans grid rows 3 to 6.
        StartRow = Me.FirstDataRow
        StartColumn = Me.FirstDataColumn

        Find = False

        ' Find is never reset between members. After one match, each later member stops at the
        ' first non-null cell it compares, so in practice only the first match found is selected.
        For Each Item As Member In MyMembers
            Select Case AxisIndex
                Case PivotAxisIndex.Row

                    For Each MyPivotLevel In MyPivotHierarchy.PivotLevels

                        ' Only levels with Index above zero are scanned. In the row case the level
                        ' index is used as the grid column that holds that level's captions.
                        If MyPivotLevel.Index > 0 Then

                            For Index = StartRow To StartRow + Me.PivotTableView.RowCount - 1
                                Temp = Me.GetData(Index, MyPivotLevel.Index)

                                If Temp IsNot Nothing Then
                                    MyMember = Nothing

                                    ' The type test uses exact type equality, so a subclass of
                                    ' Member or PivotMember is not unwrapped and the cell is
                                    ' skipped.
                                    If Temp.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                        MyMember = CType(Temp, Microsoft.AnalysisServices.AdomdClient.Member)
                                    ElseIf Temp.GetType Is GetType(PivotMember) Then
                                        MyPivotMember = CType(Temp, PivotMember)
                                        If MyPivotMember.Member IsNot Nothing AndAlso MyPivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                            MyMember = CType(MyPivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                                        End If
                                    End If

                                    If MyMember IsNot Nothing Then
                                        ' String.Equals with no options compares ordinally and
                                        ' case-sensitively, so the unique names must match
                                        ' exactly.
                                        If String.Equals(MyMember.UniqueName, Item.UniqueName) Then
                                            Find = True
                                            Me.[Select](Index, MyPivotLevel.Index, True)
                                        End If
                                    End If

                                    ' This exit sits inside the non-null branch, so Nothing cells
                                    ' never end the scan early.
                                    If Find Then Exit For
                                End If
                            Next

                        End If

                        If Find Then Exit For
                    Next

                ' The column case mirrors the row case with the axes swapped: the level index
                ' becomes the grid row and the scan walks across ColumnCount columns from
                ' FirstDataColumn.
                Case PivotAxisIndex.Column
                    For Each MyPivotLevel2 In MyPivotHierarchy.PivotLevels

                        If MyPivotLevel2.Index > 0 Then

                            For Index2 = StartColumn To StartColumn + Me.PivotTableView.ColumnCount - 1
                                Temp2 = Me.GetData(MyPivotLevel2.Index, Index2)

                                If Temp2 IsNot Nothing Then
                                    MyMember2 = Nothing

                                    If Temp2.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                        MyMember2 = CType(Temp2, Microsoft.AnalysisServices.AdomdClient.Member)
                                    ElseIf Temp2.GetType Is GetType(PivotMember) Then
                                        MyPivotMember2 = CType(Temp2, PivotMember)
                                        If MyPivotMember2.Member IsNot Nothing AndAlso MyPivotMember2.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                            MyMember2 = CType(MyPivotMember2.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                                        End If
                                    End If

                                    If MyMember2 IsNot Nothing Then
                                        If String.Equals(MyMember2.UniqueName, Item.UniqueName) Then
                                            Find = True
                                            Me.[Select](MyPivotLevel2.Index, Index2, True)
                                        End If
                                    End If

                                    If Find Then Exit For
                                End If
                            Next

                        End If

                        If Find Then Exit For
                    Next
            End Select
        Next

        ' True means at least one Select call was made for one of the given members.
        Return Find
    End Function
End Class
