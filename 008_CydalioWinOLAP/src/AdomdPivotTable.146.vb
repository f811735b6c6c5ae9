Imports Cydalio.Connectors.OLAP
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits Controls.PivotTable

#Region " Private Functions "

    ''' <summary>
    ''' Creates a pivot cell note.
    ''' </summary>
    Private Function CreatePivotCellNote(ByVal MyRow As Integer, ByVal MyColumn As Integer) As PivotCellNote

        If Me.QueryUsageMode = QueryUsageMode.Dynamic Then

            Try
                Dim MyCell As Microsoft.AnalysisServices.AdomdClient.Cell = Nothing
                Dim CellObj As Object = Me.Item(MyRow, MyColumn)

                ' The exact-type test accepts only an ADOMD.NET Cell, not a subclass; header and
                ' empty cells fail it and the method returns Nothing.
                If CellObj IsNot Nothing AndAlso CellObj.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then
                    MyCell = CType(CellObj, Microsoft.AnalysisServices.AdomdClient.Cell)
                End If

                If MyCell Is Nothing Then Return Nothing

                ' A data cell without a measure gives no note, so callers must handle Nothing even
                ' for a valid Cell.
                Dim MyMeasure As PivotMeasure = CType(Me.GetPivotMeasure(MyRow, MyColumn), PivotMeasure)

                If MyMeasure Is Nothing Then Return Nothing

                Dim CellNote As New PivotCellNote(MyRow, MyColumn, MyMeasure.Name, MyCell)

                Dim NumRowHierarchies, NumColumnHierarchies As Integer
                ' These counts set how many leading rows and columns of the grid are taken as
                ' headers.
                NumRowHierarchies = Me.OlapRowHierarchies
                NumColumnHierarchies = Me.OlapColumnHierarchies

                If NumRowHierarchies > 0 Then

                    ' The first NumRowHierarchies grid rows of the clicked column hold that
                    ' column's header members; with 2 row hierarchies, rows 0 and 1 are read.
                    For RowIndex As Integer = 0 To NumRowHierarchies - 1
                        If Me.Item(RowIndex, MyColumn) IsNot Nothing AndAlso Me.Item(RowIndex, MyColumn).GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            Dim HeaderMember As Microsoft.AnalysisServices.AdomdClient.Member = CType(Me.Item(RowIndex, MyColumn), Microsoft.AnalysisServices.AdomdClient.Member)
                            ' Members on the measures level are left out because the measure is
                            ' already recorded in the note by name.
                            If Not HeaderMember.LevelName.Equals("[Measures].[MeasuresLevel]") Then
                                CellNote.Members.Add(HeaderMember.UniqueName)
                            End If
                        End If
                    Next

                    If NumColumnHierarchies > 0 Then
                        ' The first NumColumnHierarchies grid columns of the clicked row hold that
                        ' row's header members, read the same way as the column headers above.
                        For ColIndex As Integer = 0 To NumColumnHierarchies - 1
                            If Me.Item(MyRow, ColIndex) IsNot Nothing AndAlso Me.Item(MyRow, ColIndex).GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                Dim HeaderMember As Microsoft.AnalysisServices.AdomdClient.Member = CType(Me.Item(MyRow, ColIndex), Microsoft.AnalysisServices.AdomdClient.Member)
                                If Not HeaderMember.LevelName.Equals("[Measures].[MeasuresLevel]") Then
                                    CellNote.Members.Add(HeaderMember.UniqueName)
                                End If
                            End If
                        Next
                    End If

                End If

                Return CellNote

            Catch ex As Exception

            End Try

            ' Reached only when an exception was caught above; the caller gets Nothing, the same
            ' as for a non-data cell.
            Return Nothing

        ElseIf Me.QueryUsageMode = QueryUsageMode.Static Then

            Try

                Dim MyStaticCell As StaticCell = Nothing

                'Getting the value from the AdomdPivotTable.
                Dim MyCellValue As Object = Me.Item(MyRow, MyColumn)

                ' In static mode the grid holds StaticCell values instead of ADOMD.NET cells,
                ' again matched by exact type.
                If MyCellValue IsNot Nothing AndAlso MyCellValue.GetType() Is GetType(StaticCell) Then
                    MyStaticCell = CType(MyCellValue, StaticCell)
                End If

                If MyStaticCell Is Nothing Then Return Nothing

                Dim MyMeasure As PivotMeasure = CType(Me.GetPivotMeasure(MyRow, MyColumn), PivotMeasure)

                If MyMeasure Is Nothing Then Return Nothing

                ' A static note carries only the measure name and the cell; no header members are
                ' collected.
                Return New PivotCellNote(MyRow, MyColumn, MyMeasure.Name, MyStaticCell)

            Catch ex As Exception

            End Try

            Return Nothing

        Else

            ' Any mode other than Dynamic or Static yields no note.
            Return Nothing

        End If

    End Function

#Region " Context Menu Handling "

    ''' <summary>
    ''' Find is used when we do not know in which hierarchy the Member belongs.
    ''' </summary>
    Private Sub OnMenuFind(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim MyDesign As ToolStripMenuItem
        Dim IsNothing As Boolean

        IsNothing = MySender Is Nothing
        If IsNothing Then Return

        ' Only a ToolStripMenuItem of exactly that type is accepted; any other sender ends the
        ' handler.
        IsNothing = Not (MySender.GetType() Is GetType(ToolStripMenuItem))
        If IsNothing Then Return

        MyDesign = CType(MySender, ToolStripMenuItem)

        IsNothing = MyDesign Is Nothing
        If IsNothing Then Return

        IsNothing = MyDesign.Tag Is Nothing
        If IsNothing Then Return

        Dim HierarchicalSearch As Boolean = True

        ' Here the flag is True when the tag is a Hierarchy, so the Not below returns for every
        ' other tag type and only a Hierarchy reaches FindHierarchy.
        IsNothing = (HierarchicalSearch = (MyDesign.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)))

        If Not IsNothing Then Return

        Me.FindHierarchy(CType(MyDesign.Tag, Cydalio.Connectors.Olap.Hierarchy))

    End Sub

    ''' <summary>
    ''' The currently highlighted hierarchy should be made visible only.
    ''' </summary>
    Private Sub IsolateHeirarchy(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyDesign As ToolStripMenuItem
        Dim IsNothing As Boolean

        IsNothing = MySender Is Nothing
        If IsNothing Then Return

        IsNothing = Not (MySender.GetType() Is GetType(ToolStripMenuItem))
        If IsNothing Then Return

        MyDesign = CType(MySender, ToolStripMenuItem)

        IsNothing = MyDesign Is Nothing
        If IsNothing Then Return

        IsNothing = MyDesign.Tag Is Nothing
        If IsNothing Then Return

        ' The hierarchy handlers act only when the tag is exactly a Hierarchy; other tags are
        ' ignored.
        IsNothing = Not (MyDesign.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy))
        If IsNothing Then Return

        ' The hierarchy itself is passed as the operand of the Isolate operation.
        Me.ApplyOperation(Cydalio.Win.Controls.PivotTableOperations.Isolate, MyDesign.Tag)

    End Sub

    ''' <summary>
    ''' The currently highlightedmember should be made visible only.
    ''' </summary>
    Private Sub IsolateMember(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyDesign As ToolStripMenuItem
        Dim IsNothing As Boolean

        IsNothing = MySender Is Nothing
        If IsNothing Then Return

        IsNothing = Not (MySender.GetType() Is GetType(ToolStripMenuItem))
        If IsNothing Then Return

        MyDesign = CType(MySender, ToolStripMenuItem)

        IsNothing = MyDesign Is Nothing
        If IsNothing Then Return

        IsNothing = MyDesign.Tag Is Nothing
        If IsNothing Then Return

        ' No type check is made on the tag here, so whatever object the menu item carries goes to
        ' ApplyOperation.
        Me.ApplyOperation(Cydalio.Win.Controls.PivotTableOperations.HideAllButThis, MyDesign.Tag)

    End Sub

    ''' <summary>
    ''' The currently highlighted Members should be made visible only.
    ''' </summary>
    Private Sub IsolateMembers(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyDesign As ToolStripMenuItem
        Dim IsNothing As Boolean

        IsNothing = MySender Is Nothing
        If IsNothing Then Return

        IsNothing = Not (MySender.GetType() Is GetType(ToolStripMenuItem))
        If IsNothing Then Return

        MyDesign = CType(MySender, ToolStripMenuItem)

        IsNothing = MyDesign Is Nothing
        If IsNothing Then Return

        IsNothing = MyDesign.Tag Is Nothing
        If IsNothing Then Return

        ' The tag is passed on unchecked; HideAllButSome receives whatever the menu item carries.
        Me.ApplyOperation(Cydalio.Win.Controls.PivotTableOperations.HideAllButSome, MyDesign.Tag)

    End Sub

    ''' <summary>
    ''' The currently highlighted Members should be made visible only.
    ''' </summary>
    Private Sub IsolateMemberMore(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MyDesign As ToolStripMenuItem
        Dim IsNothing As Boolean

        IsNothing = sender Is Nothing
        If IsNothing Then Return

        IsNothing = Not (sender.GetType() Is GetType(ToolStripMenuItem))
        If IsNothing Then Return

        MyDesign = CType(sender, ToolStripMenuItem)

        IsNothing = MyDesign Is Nothing
        If IsNothing Then Return

        IsNothing = MyDesign.Tag Is Nothing
        If IsNothing Then Return

        ' As in the other member handlers, the tag's type is not checked before HideAllButMore.
        Me.ApplyOperation(Cydalio.Win.Controls.PivotTableOperations.HideAllButMore, MyDesign.Tag)

    End Sub

    ''' <summary>
    ''' The selected hierarchy should be removed from the analysis.
    ''' </summary>
    Private Sub RemoveHeirarchy(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyDesign As ToolStripMenuItem
        Dim IsNothing As Boolean

        IsNothing = MySender Is Nothing
        If IsNothing Then Return

        IsNothing = Not (MySender.GetType() Is GetType(ToolStripMenuItem))
        If IsNothing Then Return

        MyDesign = CType(MySender, ToolStripMenuItem)

        IsNothing = MyDesign Is Nothing
        If IsNothing Then Return

        IsNothing = MyDesign.Tag Is Nothing
        If IsNothing Then Return

        IsNothing = Not (MyDesign.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy))
        If IsNothing Then Return

        ' The Hierarchy tag is the operand of the RemoveHeirarchy operation.
        Me.ApplyOperation(Cydalio.Win.Controls.PivotTableOperations.RemoveHeirarchy, MyDesign.Tag)

    End Sub

    ''' <summary>
    ''' The selected member should be removed from the analysis.
    ''' </summary>
    Private Sub RemoveMember(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MyDesign As ToolStripMenuItem
        Dim IsNothing As Boolean

        IsNothing = sender Is Nothing
        If IsNothing Then Return

        IsNothing = Not (sender.GetType() Is GetType(ToolStripMenuItem))
        If IsNothing Then Return

        MyDesign = CType(sender, ToolStripMenuItem)

        IsNothing = MyDesign Is Nothing
        If IsNothing Then Return

        IsNothing = MyDesign.Tag Is Nothing
        If IsNothing Then Return

        ' The tag is passed unchecked, unlike RemoveHeirarchy, which demands a Hierarchy.
        Me.ApplyOperation(Cydalio.Win.Controls.PivotTableOperations.RemoveMember, MyDesign.Tag)

    End Sub

    ''' <summary>
    ''' The selected member should be removed from the analysis.
    ''' </summary>
    Private Sub RemoveMemberMore(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

#End Region

#End Region

End Class
