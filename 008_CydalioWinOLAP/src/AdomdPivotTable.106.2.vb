Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap

Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.OlapServer
Imports Cydalio.Solutions.AdomdOlap


Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable


    Private Sub OnPivotWithMemberPopupMenu(ByVal myMember As PivotWithMember, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer)

        Dim axIndex As PivotAxisIndex
        Dim mi As ToolStripMenuItem
        Dim mem As Member
        Dim calcMembers As Cydalio.Connectors.Olap.CalculatedMembers
        Dim parentHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim parserHierarchy As Cydalio.OlapParser.ParserHierarchy
        Dim calcMember As Cydalio.Connectors.Olap.CalculatedMember
        Dim sourceMember As Member
        Dim pivotMember As AdomdPivotMember
        Dim elements As Integer
        Dim mbs As AdomdMembers
        Dim parentCube As Cydalio.Connectors.Olap.Cube
        Dim axisMember As Member

        If myMember Is Nothing Then
            Exit Sub
        End If

        If myMember.Member Is Nothing Then
            Exit Sub
        End If

        axIndex = PivotAxisIndex.None

        ' The exact type test excludes subclasses of Member, so only plain Member instances get an
        ' axis index and any menu entries; any other member type leaves the index at None.
        If myMember.Member.GetType() Is GetType(Member) Then
            axisMember = CType(myMember.Member, Member)
            axIndex = Me.GetTableAxisIndex(axisMember)
        End If

        If axIndex <> PivotAxisIndex.None Then

            Select Case axIndex

                Case PivotAxisIndex.Column
                    ' A column member can be moved to the filter only while the column axis holds
                    ' more than one member, so the last column member always stays on the axis.
                    If Me.PivotData.Axes IsNot Nothing AndAlso Me.PivotData.Axes.Count > 1 AndAlso Me.PivotData.Axes(0).Members.Count > 1 Then
                        ' A separator is added only when the menu already has items, so the menu
                        ' never starts with a separator.
                        If PopupMenu.Items.Count > 0 Then
                            PopupMenu.Items.Add(New ToolStripSeparator)
                        End If
                        mi = New ToolStripMenuItem("Move to filter")
                        AddHandler mi.Click, AddressOf Me.OnMoveMemberToFilter
                        mi.Tag = CType(myMember.Member, Member)
                        PopupMenu.Items.Add(mi)
                    End If

                Case PivotAxisIndex.Row
                    ' Unlike the column case, a row member can be moved whenever the row axis
                    ' holds at least one member.
                    If Me.PivotData.Axes IsNot Nothing AndAlso Me.PivotData.Axes(1).Members.Count > 0 Then
                        If PopupMenu.Items.Count > 0 Then
                            PopupMenu.Items.Add(New ToolStripSeparator)
                        End If
                        mi = New ToolStripMenuItem("Move to filter")
                        AddHandler mi.Click, AddressOf Me.OnMoveMemberToFilter
                        mi.Tag = CType(myMember.Member, Member)
                        PopupMenu.Items.Add(mi)
                    End If

            End Select

            If myMember.Member.GetType() Is GetType(Member) Then
                mem = CType(myMember.Member, Member)

                If mvarParserBuilder IsNot Nothing Then
                    parserHierarchy = Nothing
                    calcMembers = Nothing
                    parentCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
                    parentHierarchy = AdomdHelper.GetParentHeirarchy(parentCube, mem)

                    If parentHierarchy IsNot Nothing Then
                        Select Case axIndex
                            Case PivotAxisIndex.None, PivotAxisIndex.Column
                                parserHierarchy = CType(mvarParserBuilder.ColumnAxis.Hierarchies(parentHierarchy.UniqueName), Cydalio.OlapParser.ParserHierarchy)
                                If parserHierarchy IsNot Nothing Then
                                    calcMembers = CType(mvarParserBuilder.ColumnAxis.CalculatedMembers(parserHierarchy), Cydalio.Connectors.Olap.CalculatedMembers)
                                End If

                            ' Filter-axis members get no calculated-member lookup, so they never
                            ' get an Edit/Remove entry.
                            Case PivotAxisIndex.Filter

                            Case PivotAxisIndex.Row
                                parserHierarchy = CType(mvarParserBuilder.RowAxis.Hierarchies(parentHierarchy.UniqueName), Cydalio.OlapParser.ParserHierarchy)
                                If parserHierarchy IsNot Nothing Then
                                    calcMembers = CType(mvarParserBuilder.RowAxis.CalculatedMembers(parserHierarchy), Cydalio.Connectors.Olap.CalculatedMembers)
                                End If
                        End Select
                    End If

                    If calcMembers IsNot Nothing AndAlso calcMembers.Count > 0 Then
                        For Each calcMember In calcMembers
                            ' The match is an ordinal, case-sensitive comparison of unique names,
                            ' and each matching calculated member adds its own Edit/Remove entry
                            ' tagged with that calculated member.
                            If String.Equals(calcMember.UniqueName, mem.UniqueName) Then
                                If PopupMenu.Items.Count > 0 Then
                                    PopupMenu.Items.Add(New ToolStripSeparator)
                                End If
                                mi = New ToolStripMenuItem("Edit/Remove" & "...")
                                AddHandler mi.Click, AddressOf OnEditCalculatedMember
                                mi.Tag = calcMember
                                PopupMenu.Items.Add(mi)
                            End If
                        Next
                    End If
                End If
            End If

            If myMember.Member.GetType() Is GetType(Member) Then
                If PopupMenu.Items.Count > 0 Then
                    PopupMenu.Items.Add(New ToolStripSeparator)
                End If

                ' This rebuilds the drill-down-to-level submenu, which is added only when it has
                ' at least one entry; its tag is the wrapper, not the raw member.
                Me.PopupMenuDrillDowntoLevel()
                If Me.MenuDrillDowntoLevel IsNot Nothing AndAlso Me.MenuDrillDowntoLevel.DropDownItems.Count > 0 Then
                    Me.MenuDrillDowntoLevel.Tag = myMember
                    PopupMenu.Items.Add(MenuDrillDowntoLevel)
                End If

                If PopupMenu.Items.Count > 0 Then
                    PopupMenu.Items.Add(New ToolStripSeparator)
                End If

                mi = New ToolStripMenuItem("")
                mi.Tag = myMember.Member
                AddHandler mi.Click, AddressOf OnAddRemoveMembers
                PopupMenu.Items.Add(mi)

                sourceMember = CType(myMember.Member, Member)
                pivotMember = New AdomdPivotMember(sourceMember, axIndex)

                mbs = Nothing
                ' If the axes are unavailable, -1 is passed as the position to FillDrillDownMenu.
                elements = -1

                Select Case axIndex
                    Case PivotAxisIndex.Column
                        If Me.PivotData.Axes IsNot Nothing AndAlso Me.PivotData.Axes.Count > 1 Then
                            ' Drill-down elements are gathered only when the axis has more than
                            ' one member, but the mouse position is still passed on.
                            If Me.PivotData.Axes(0).Members.Count > 1 Then
                                mbs = GetDrillDownElements_Column(MyMouseCol, False)
                            End If
                            elements = MyMouseCol
                        End If

                    Case PivotAxisIndex.Row
                        If Me.PivotData.Axes IsNot Nothing AndAlso Me.PivotData.Axes.Count > 1 Then
                            If Me.PivotData.Axes(1).Members.Count > 1 Then
                                mbs = GetDrillDownElements_Row(MyMouseRow, False)
                            End If
                            elements = MyMouseRow
                        End If
                End Select

                If mbs IsNot Nothing AndAlso mbs.Count > 0 Then
                    pivotMember.AddMembers(mbs)
                End If

                If PopupMenu.Items.Count > 0 Then
                    PopupMenu.Items.Add(New ToolStripSeparator)
                End If

                mi = New ToolStripMenuItem("")
                ' The entry is created with an empty caption and handed to FillDrillDownMenu
                ' together with the wrapper and the position.
                Me.FillDrillDownMenu(pivotMember, mi, elements)
                mi.Tag = pivotMember
                PopupMenu.Items.Add(mi)
            End If

        End If

        ' The menu opens only if some entry was added, here or before this method ran.
        If PopupMenu.Items.Count > 0 Then
            PopupMenu.Show(Me.PointToScreen(New Point(e.X, e.Y)))
        End If

    End Sub

    ''' <summary>
    ''' Builds the Isolate submenu for a selection of members. The first member supplies the
    ''' single-member entry, and the whole selection goes to the Selection entry.
    ''' </summary>
    Private Sub OnShowPopupMenuForMember(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal MyMembers As AdomdMembers, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim level As Cydalio.Connectors.Olap.Level
        Dim member As Member
        Dim mi As ToolStripMenuItem
        Dim mie As ToolStripMenuItem
        Dim axIndex As PivotAxisIndex
        Dim parentHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim parentCube As Cydalio.Connectors.Olap.Cube

        ' An empty selection shows no menu.
        If MyMembers.Count <= 0 Then
            Exit Sub
        End If

        parentCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
        ' Every selected member must belong to the same hierarchy of the cube; otherwise no menu
        ' is shown.
        If Not MyMembers.IsSameHierarchy(parentCube) Then
            Exit Sub
        End If

        member = MyMembers(0)
        axIndex = Me.GetTableAxisIndex(member)
        parentCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
        level = AdomdHelper.GetParentLevel(parentCube, member)

        ' A member whose level cannot be resolved in the cube gets no menu.
        If level Is Nothing Then
            Exit Sub
        End If

        parentHierarchy = CType(level.ParentHierarchy, Cydalio.Connectors.Olap.Hierarchy)

        mie = New ToolStripMenuItem("Isolate")

        mi = New ToolStripMenuItem(CStr(member.Caption))
        mi.Tag = member
        AddHandler mi.Click, AddressOf Me.IsolateMember
        mie.DropDownItems.Add(mi)

        mi = New ToolStripMenuItem("Selection")
        mi.Tag = MyMembers
        AddHandler mi.Click, AddressOf Me.IsolateMembers
        mie.DropDownItems.Add(mi)

        mie.DropDownItems.Add(New ToolStripSeparator)

        mi = New ToolStripMenuItem("More...")
        mi.Tag = member
        AddHandler mi.Click, AddressOf Me.IsolateMemberMore
        mie.DropDownItems.Add(mi)

        PopupMenu.Items.Add(mie)

        PopupMenu.Show(Me.PointToScreen(New Point(e.X, e.Y)))
    End Sub

    Private Sub OnShowPopupMenuForMeasure(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal MyMembers As AdomdMembers, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub
End Class
