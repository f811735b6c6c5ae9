' Builds the right-click menu for a pivot header whose member is an ADOMD client member, then
' opens it at the mouse. The member's axis decides which entries appear: moving it to the filter,
' editing any calculated member whose name matches its unique name, drilling down to a level,
' eliminating it, and a submenu to replace the header's members. Each entry carries its target in
' Tag, so the shared click handlers know what to act on. PopupMenu may already hold entries when
' this runs, so a separator is added only when something comes before it.
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' MyMouseRow and MyMouseCol matter only for the replace submenu, as the grid index of the
    ''' header under the pointer; e gives the point where the menu opens.
    ''' </summary>
    Private Sub OnPivotWithMemberPopupMenu(myMember As PivotWithMember, e As System.Windows.Forms.MouseEventArgs, MyMouseRow As Integer, MyMouseCol As Integer)
        Dim mvarOrgAxisIndex As PivotAxisIndex
        Dim mvarMnuOption As ToolStripMenuItem
        Dim mvarAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mvarCalcMembers As Connectors.Olap.CalculatedMembers
        Dim mvarParentHierarchy As Connectors.Olap.Hierarchy
        Dim mvarParserHierarchy As ParserHierarchy
        Dim mvarAdomdCalcMember As Connectors.Olap.CalculatedMember
        Dim mvarSelectedMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mvarDimension As AdomdPivotMember
        Dim mvarLngIndex As Integer
        Dim mvarAdomdMembers As AdomdMembers
        Dim mvarCube As Connectors.Olap.Cube

        ' Leaving here also skips the Show at the end, so any items already in PopupMenu are not
        ' displayed.
        If myMember Is Nothing Then
            Exit Sub
        End If

        If myMember.Member Is Nothing Then
            Exit Sub
        End If

        mvarOrgAxisIndex = PivotAxisIndex.NoneIndex
        ' The type is compared exactly rather than with TypeOf, so a subclass leaves the axis at
        ' NoneIndex and every entry below is skipped.
        If myMember.Member.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
            mvarOrgAxisIndex = GetTableAxisIndex(CType(myMember.Member, Microsoft.AnalysisServices.AdomdClient.Member))
        End If

        If mvarOrgAxisIndex <> PivotAxisIndex.NoneIndex Then

            Select Case mvarOrgAxisIndex
                ' Filter on is offered only when the result has at least two axes and the column
                ' axis holds more than one member, so a lone column member cannot be moved to the
                ' filter.
                Case PivotAxisIndex.AxisIndexColumn
                    If Result.Axes IsNot Nothing Then
                        If Result.Axes.Count > 1 Then
                            If Result.Axes(0).Members.Count > 1 Then
                                ' Adding the separator only when items already exist keeps the
                                ' menu from starting with a separator.
                                If PopupMenu.Items.Count > 0 Then
                                    PopupMenu.Items.Add(New ToolStripSeparator)
                                End If
                                mvarMnuOption = New ToolStripMenuItem("Filter on ")
                                AddHandler mvarMnuOption.Click, AddressOf OnMoveMemberToFilter
                                mvarMnuOption.Tag = CType(myMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                                PopupMenu.Items.Add(mvarMnuOption)
                            End If
                        End If
                    End If

                ' On rows, one member on axis 1 is enough to offer the filter move.
                Case PivotAxisIndex.AxisIndexRow
                    If Result.Axes IsNot Nothing Then
                        If Result.Axes(1).Members.Count > 0 Then
                            If PopupMenu.Items.Count > 0 Then
                                PopupMenu.Items.Add(New ToolStripSeparator)
                            End If
                            mvarMnuOption = New ToolStripMenuItem("Filter on ")
                            AddHandler mvarMnuOption.Click, AddressOf OnMoveMemberToFilter
                            mvarMnuOption.Tag = CType(myMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                            PopupMenu.Items.Add(mvarMnuOption)
                        End If
                    End If
            End Select

            If myMember.Member.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                mvarAdomdMember = CType(myMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)

                ' Calculated members are looked up only when a parser builder exists; otherwise no
                ' edit entry is added.
                If mvarParserBuilder IsNot Nothing Then
                    mvarParserHierarchy = Nothing
                    mvarCalcMembers = Nothing
                    mvarCube = CType(Cube, Connectors.Olap.Cube)
                    mvarParentHierarchy = AdomdHelper.GetParentHeirarchy(mvarCube, mvarAdomdMember)

                    If mvarParentHierarchy IsNot Nothing Then
                        ' The parser that owns the member's hierarchy depends on the axis: the
                        ' column parser for columns, the row parser for rows.
                        Select Case mvarOrgAxisIndex
                            Case PivotAxisIndex.NoneIndex, PivotAxisIndex.AxisIndexColumn
                                mvarParserHierarchy = CType(mvarParserBuilder.ColumnParser.ParserHierarchies.Item(mvarParentHierarchy.Name), ParserHierarchy)
                                If mvarParserHierarchy IsNot Nothing Then
                                    mvarCalcMembers = CType(mvarParserBuilder.ColumnParser.CalculatedMembers(mvarParserHierarchy), Connectors.Olap.CalculatedMembers)
                                End If

                            Case PivotAxisIndex.AxisIndexRow
                                mvarParserHierarchy = CType(mvarParserBuilder.RowParser.ParserHierarchies.Item(mvarParentHierarchy.Name), ParserHierarchy)
                                If mvarParserHierarchy IsNot Nothing Then
                                    mvarCalcMembers = CType(mvarParserBuilder.RowParser.CalculatedMembers(mvarParserHierarchy), Connectors.Olap.CalculatedMembers)
                                End If
                        End Select
                    End If

                    If mvarCalcMembers IsNot Nothing AndAlso mvarCalcMembers.Count > 0 Then
                        For Each mvarAdomdCalcMember In mvarCalcMembers
                            ' A calculated member is matched by comparing its Name with the
                            ' member's UniqueName. Each match gets its own separator and its own
                            ' edit entry, whose Tag is the calculated member.
                            If String.Equals(mvarAdomdCalcMember.Name, mvarAdomdMember.UniqueName) Then
                                If PopupMenu.Items.Count > 0 Then
                                    PopupMenu.Items.Add(New ToolStripSeparator)
                                End If
                                mvarMnuOption = New ToolStripMenuItem(FormatString("Edit Calculated Member", "..."))
                                AddHandler mvarMnuOption.Click, AddressOf OnEditCalculatedMember
                                mvarMnuOption.Tag = mvarAdomdCalcMember
                                PopupMenu.Items.Add(mvarMnuOption)
                            End If
                        Next
                    End If
                End If
            End If

            If myMember.Member.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                If PopupMenu.Items.Count > 0 Then
                    PopupMenu.Items.Add(New ToolStripSeparator)
                End If

                ' The shared drill-down menu is refilled on every popup and attached only if it
                ' ends up with sub-items. Its Tag is the PivotWithMember wrapper, while Eliminate
                ' gets the inner ADOMD member.
                FillDrillDownToLevelMenu()

                If MenuDrillDowntoLevel IsNot Nothing AndAlso MenuDrillDowntoLevel.DropDownItems.Count > 0 Then
                    MenuDrillDowntoLevel.Tag = myMember
                    PopupMenu.Items.Add(MenuDrillDowntoLevel)
                End If

                If PopupMenu.Items.Count > 0 Then
                    PopupMenu.Items.Add(New ToolStripSeparator)
                End If

                mvarMnuOption = New ToolStripMenuItem("Eliminate")
                mvarMnuOption.Tag = myMember.Member
                AddHandler mvarMnuOption.Click, AddressOf OnAddRemoveMembers
                PopupMenu.Items.Add(mvarMnuOption)

                mvarSelectedMember = CType(myMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                mvarDimension = New AdomdPivotMember(mvarSelectedMember, mvarOrgAxisIndex)
                mvarAdomdMembers = Nothing
                ' The index stays -1 when the result has no axes or fewer than two, and
                ' AddHeaderMembers then receives -1.
                mvarLngIndex = -1

                Select Case mvarOrgAxisIndex
                    Case PivotAxisIndex.AxisIndexColumn
                        If Result.Axes IsNot Nothing Then
                            If Result.Axes.Count > 1 Then
                                If Result.Axes(0).Members.Count > 1 Then
                                    ' For example, with three column members and the pointer on
                                    ' column 2, the members of column 2 are fetched and 2 is
                                    ' passed as the index. A single column member leaves the list
                                    ' empty, but the index is still set.
                                    mvarAdomdMembers = CType(GetColumnMembers(MyMouseCol), AdomdMembers)
                                End If
                                mvarLngIndex = MyMouseCol
                            End If
                        End If

                    Case PivotAxisIndex.AxisIndexRow
                        If Result.Axes IsNot Nothing Then
                            If Result.Axes.Count > 1 Then
                                If Result.Axes(1).Members.Count > 1 Then
                                    mvarAdomdMembers = CType(GetRowMembers(MyMouseRow), AdomdMembers)
                                End If
                                mvarLngIndex = MyMouseRow
                            End If
                        End If
                End Select

                ' A missing or empty list leaves the AdomdPivotMember with whatever Members its
                ' constructor gave it.
                If mvarAdomdMembers IsNot Nothing AndAlso mvarAdomdMembers.Count > 0 Then
                    mvarDimension.Members = mvarAdomdMembers
                End If

                If PopupMenu.Items.Count > 0 Then
                    PopupMenu.Items.Add(New ToolStripSeparator)
                End If

                mvarMnuOption = New ToolStripMenuItem("Replace Header Members With")
                ' AddHeaderMembers fills the submenu from the axis member and its header members
                ' before the item is tagged and added.
                AddHeaderMembers(mvarDimension, mvarMnuOption, mvarLngIndex)
                mvarMnuOption.Tag = mvarDimension
                PopupMenu.Items.Add(mvarMnuOption)
            End If
        End If

        If PopupMenu.Items.Count > 0 Then
            ' e.X and e.Y are relative to this control, so they are converted to screen
            ' coordinates before the menu opens.
            PopupMenu.Show(PointToScreen(New Point(e.X, e.Y)))
        End If
    End Sub
End Class
