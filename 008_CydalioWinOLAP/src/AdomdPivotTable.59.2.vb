' Handles a context-menu click that expands an OLAP member and reruns the pivot query. The clicked
' item's Tag must carry an AdomdClient member, whose hierarchy decides the path taken. Measures
' members are drilled down on their column or row axis and return MDX directly. Other members are
' expanded in that axis's parser hierarchy, and the MDX is then rebuilt from the parser state. A
' non-empty result is passed to ExecuteQuery.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Menu Event Processing..."



    Private Sub ExpandSetMenuClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim LastTargetedMenu As ToolStripMenuItem
        Dim SelectedHierarchy As Hierarchy
        Dim SelectedMember As AdomdClient.Member
        Dim lstParser As ParserHierarchy
        Dim AxisIndex As PivotAxisIndex
        Dim SelectedMDX As String

        If Not MySender Is Nothing Then
            ' The comparison is exact, so a subclass of ToolStripMenuItem is rejected and the
            ' handler exits.
            If MySender.GetType() Is GetType(ToolStripMenuItem) Then
                LastTargetedMenu = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        If Not LastTargetedMenu Is Nothing Then
            If Not LastTargetedMenu.Tag Is Nothing Then
                ' Again an exact type match: only a Member stored directly in Tag lets the handler
                ' continue.
                If LastTargetedMenu.Tag.GetType() Is GetType(AdomdClient.Member) Then
                    SelectedMember = CType(LastTargetedMenu.Tag, AdomdClient.Member)

                    If Not SelectedMember Is Nothing Then
                        SelectedHierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, SelectedMember)
                        ' Starts empty so that a Measures member found on neither axis skips the
                        ' query at the end.
                        SelectedMDX = Nothing

                        ' Measures go through DrillDownColumnMember or DrillDownRowMember, each
                        ' passed an empty first argument. Every other dimension goes through the
                        ' axis parser.
                        Select Case SelectedHierarchy.Dimension.Name
                            Case "Measures"
                                AxisIndex = Me.GetTableAxisIndex(SelectedMember)
                                Select Case AxisIndex
                                    Case PivotAxisIndex.AxisIndexColumn
                                        SelectedMDX = Me.DrillDownColumnMember("", SelectedMember)
                                    Case PivotAxisIndex.AxisRow
                                        SelectedMDX = Me.DrillDownRowMember("", SelectedMember)
                                End Select
                            Case Else
                                AxisIndex = Me.GetTableAxisIndex(SelectedMember)

                                Select Case AxisIndex
                                    Case PivotAxisIndex.AxisIndexColumn
                                        lstParser = Me.Table.ColumnAxis.Parser.Hierarchy(SelectedHierarchy.Name)
                                    Case PivotAxisIndex.AxisRow
                                        lstParser = Me.Table.RowAxis.Parser.Hierarchy(SelectedHierarchy.Name)
                                    ' A member on neither table axis has no parser hierarchy to
                                    ' expand, so nothing runs.
                                    Case Else
                                        Exit Sub
                                End Select

                                ' Expand must run before ParserBuilder is read, because the MDX is
                                ' built from the expanded parser state.
                                lstParser.Expand(New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, AxisIndex, AdomdHelper.GetParentLevel(Me.Cube, SelectedMember)), True)
                                SelectedMDX = Me.ParserBuilder
                        End Select
                    Else
                        SelectedHierarchy = Nothing
                        Exit Sub
                    End If
                Else
                    SelectedHierarchy = Nothing
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        ' Skips execution when no MDX was produced.
        If Not String.IsNullOrEmpty(SelectedMDX) Then
            ExecuteQuery(SelectedMDX, False)
        End If
    End Sub

#End Region

End Class
