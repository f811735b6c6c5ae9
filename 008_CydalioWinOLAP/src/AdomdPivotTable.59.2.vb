Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Menu Event Processing..."

    ''' <summary>
    ''' Handles a level item in a member's context submenu. It expands the member to the level in
    ''' the item's Tag, then removes the member itself from its axis hierarchy before the query is
    ''' rebuilt. A sender, tag or owner that does not fit makes it exit without changing anything.
    ''' </summary>
    Private Sub OnMenuInternalExpandNextLevelExt(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim LastTargetedMenu As ToolStripMenuItem = Nothing
        Dim LastTargetLevel As Level = Nothing
        Dim SelectedMDX As String = ""
        Dim SelectedMember As AdomdClient.Member
        Dim AxisIndex As PivotAxisIndex
        Dim ParserHierarchy As ParserHierarchy = Nothing
        Dim SelectedHierarchy As Hierarchy
        Dim NewMenuMember As PivotMember

        If Not MySender Is Nothing Then
            ' This is an exact type match, so a class derived from ToolStripMenuItem is rejected
            ' as well.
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
                If LastTargetedMenu.Tag.GetType() Is GetType(Level) Then
                    ' The owner item must carry the clicked member. Its type is checked further
                    ' down, after the level has been taken.
                    If Not LastTargetedMenu.OwnerItem Is Nothing AndAlso Not LastTargetedMenu.OwnerItem.Tag Is Nothing Then
                        LastTargetLevel = CType(LastTargetedMenu.Tag, Level)
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        'Step 1...
        'Check to see if the control was earlier, so, that we can modify the parser...
        'Here we need to check if anybody of the set levels was used in OLAP pivot table
        'If any set levels exists we need to take the immediate one and append the new one to it.
        'In other case, we will insert the new level into parser and reexecute the query with a new
        'SET as standard implementation of expanding a level.
        If LastTargetedMenu.OwnerItem.Tag.GetType() Is GetType(AdomdClient.Member) Then
            SelectedMember = CType(LastTargetedMenu.OwnerItem.Tag, AdomdClient.Member)
        Else
            Exit Sub
        End If

        AxisIndex = Me.GetTableAxisIndex(SelectedMember)
        SelectedHierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, SelectedMember)

        ' Only members on the row or column axis are expanded. A member on any other axis leaves
        ' the query unchanged.
        Select Case AxisIndex
            Case PivotAxisIndex.AxisColumn
                ParserHierarchy = Me.Table.ColumnAxis.Parser.Hierarchy(SelectedHierarchy.Name)
            Case PivotAxisIndex.AxisRow
                ParserHierarchy = Me.Table.RowAxis.Parser.Hierarchy(SelectedHierarchy.Name)
            Case Else
                Exit Sub
        End Select

        NewMenuMember = New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, AxisIndex, AdomdHelper.GetParentLevel(Me.Cube, SelectedMember))

        Me.ExpandLevel(NewMenuMember, LastTargetLevel)

        'If yes then directly modify the main slicing...
        ParserHierarchy.RemoveMember(NewMenuMember, True)
        ' The MDX is built only after both the expansion and the member removal, so the new query
        ' reflects both changes.
        SelectedMDX = Me.ParserBuilder

        ' An empty build result means there is no query to run, so the table keeps its current
        ' data.
        If Not String.IsNullOrEmpty(SelectedMDX) Then
            Me.ExecuteQuery(SelectedMDX, False)
        End If
    End Sub

    ''' <summary>
    ''' This runs the same checks and expansion as OnMenuInternalExpandNextLevelExt, but the clicked
    ''' member stays in its hierarchy.
    ''' </summary>
    Private Sub OnMenuInternalExpandNextLevel(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim LastTargetedMenu As ToolStripMenuItem = Nothing
        Dim LastTargetLevel As Level = Nothing
        Dim SelectedMDX As String = ""
        Dim SelectedMember As AdomdClient.Member
        Dim AxisIndex As PivotAxisIndex

        Dim LstParser As ParserHierarchy = Nothing
        Dim LstHierarchy As Hierarchy
        Dim LstMember As PivotMember

        If Not MySender Is Nothing Then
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
                If LastTargetedMenu.Tag.GetType() Is GetType(Level) Then
                    If Not LastTargetedMenu.OwnerItem Is Nothing AndAlso Not LastTargetedMenu.OwnerItem.Tag Is Nothing Then
                        LastTargetLevel = CType(LastTargetedMenu.Tag, Level)
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        'Step 1...
        'Check to see if the control was earlier, so, that we can modify the parser...
        'Here we need to check if anybody of the set levels was used in OLAP pivot table
        'If any set levels exists we need to take the immediate one and append the new one to it.
        'In other case, we will insert the new level into parser and reexecute the query with a new
        'SET as standard implementation of expanding a level.
        If LastTargetedMenu.OwnerItem.Tag.GetType() Is GetType(AdomdClient.Member) Then
            SelectedMember = CType(LastTargetedMenu.OwnerItem.Tag, AdomdClient.Member)
        Else
            Exit Sub
        End If

        ' A member found on neither the row nor the column axis ends the handler at the Case Else
        ' below.
        AxisIndex = Me.GetTableAxisIndex(SelectedMember)
        LstHierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, SelectedMember)

        Select Case AxisIndex
            Case PivotAxisIndex.AxisColumn
                LstParser = Me.Table.ColumnAxis.Parser.Hierarchy(LstHierarchy.Name)
            Case PivotAxisIndex.AxisRow
                LstParser = Me.Table.RowAxis.Parser.Hierarchy(LstHierarchy.Name)
            Case Else
                Exit Sub
        End Select

        LstMember = New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, AxisIndex, AdomdHelper.GetParentLevel(Me.Cube, SelectedMember))

        'STEP 2...
        'RE-EXECUTE THE MAIN QUERY WITH ONE LEVEL ADDED FOR EXPANSION...
        Me.ExpandLevel(LstMember, LastTargetLevel)
        SelectedMDX = Me.ParserBuilder

        If Not String.IsNullOrEmpty(SelectedMDX) Then
            Me.ExecuteQuery(SelectedMDX, False)
        End If
    End Sub

    ''' <summary>
    ''' Here the clicked item's own Tag holds the member, not a level, and the member is expanded by
    ''' its next set of children.
    ''' </summary>
    Private Sub ExpandSetMenuClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim LastTargetedMenu As ToolStripMenuItem
        Dim SelectedHierarchy As Hierarchy
        Dim SelectedMember As AdomdClient.Member
        Dim lstParser As ParserHierarchy
        Dim AxisIndex As PivotAxisIndex
        Dim SelectedMDX As String

        If Not MySender Is Nothing Then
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
                If LastTargetedMenu.Tag.GetType() Is GetType(AdomdClient.Member) Then
                    SelectedMember = CType(LastTargetedMenu.Tag, AdomdClient.Member)

                    If Not SelectedMember Is Nothing Then
                        SelectedHierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, SelectedMember)
                        ' This stays Nothing when a measure sits on neither the row nor the column
                        ' axis, so the check at the end skips the query.
                        SelectedMDX = Nothing

                        Select Case SelectedHierarchy.ParentDimension.Name
                            ' Measures are drilled down through the table's own row and column
                            ' calls rather than through an axis parser.
                            Case "Measures"
                                AxisIndex = Me.GetTableAxisIndex(SelectedMember)
                                Select Case AxisIndex
                                    Case PivotAxisIndex.AxisColumn
                                        SelectedMDX = Me.DrillDownColumnMember("", SelectedMember)
                                    Case PivotAxisIndex.AxisRow
                                        SelectedMDX = Me.DrillDownRowMember("", SelectedMember)
                                End Select
                            Case Else
                                AxisIndex = Me.GetTableAxisIndex(SelectedMember)

                                Select Case AxisIndex
                                    Case PivotAxisIndex.AxisColumn
                                        lstParser = Me.Table.ColumnAxis.Parser.Hierarchy(SelectedHierarchy.Name)
                                    Case PivotAxisIndex.AxisRow
                                        lstParser = Me.Table.RowAxis.Parser.Hierarchy(SelectedHierarchy.Name)
                                    ' Unlike the Measures branch, a member that is on neither axis
                                    ' exits here before any parser is touched.
                                    Case Else
                                        Exit Sub
                                End Select

                                ' The expansion goes into the axis parser first, so ParserBuilder
                                ' on the next line builds the MDX from the updated definition.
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

        If Not String.IsNullOrEmpty(SelectedMDX) Then
            ExecuteQuery(SelectedMDX, False)
        End If
    End Sub

#End Region

End Class
