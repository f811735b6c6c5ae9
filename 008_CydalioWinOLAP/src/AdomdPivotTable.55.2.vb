' Adds two pivot-table features. CopyPanelMambers collects hidden members per hierarchy from the
' column axis, the row axis and the member filters into an isolate dialog, shows it modally, and
' builds a new query only when the user picked excludes. PrepareInternalExpandLevelsMenu fills a
' drop-down for one member: the member itself, then the levels above its own, then top and bottom
' N entries. Any exception in either routine is caught, so the caller gets Nothing or a menu built
' only up to the failure.
Option Explicit On
Option Infer On

Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Data
Imports Cydalio.OLAP
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable



    ''' <summary>
    ''' Returns Nothing when there are no panel members, when the dialog records no excludes, when
    ''' Apply reports failure, or when an exception occurs.
    ''' </summary>
    Public Overrides Function CopyPanelMambers() As Cydalio.OlapParser.ParserBuilder

        If Me.PanelMembers Is Nothing Then Return Nothing

        Try

            Dim bDone As Boolean = False

            Dim NewQuery As Cydalio.OlapParser.ParserBuilder = Nothing


            ' The dialog is disposed at End Using, so its HasExcludes and Apply results must be
            ' read inside this block.
            Using form As New DialogIsolateMembersMore(Me._PivotEngine, Me.ImageListMembers)


                For Each tPH As ParserHierarchy In Me.PanelMembers.Columns.Hierarchies

                    ' Hierarchies that have no hidden-member collection are skipped; an empty
                    ' collection is also skipped by the Count test below.
                    Dim mbrs = CType(Me.GetHideMemberCollection(tPH.UniqueName), Members)

                    If IsNothing(mbrs) Then Continue For


                    If mbrs.Count > 0 Then
                        ' The axis's calculated members for the same hierarchy go along with its
                        ' hidden members.
                        Dim dld = CType(Me.PanelMembers.Columns.GetCalculatedMember(tPH), CalculatedMembers)
                        form.AddItemToList(tPH.UniqueName, mbrs, dld)
                    End If

                Next

                ' Same collection step as for columns, reading row hierarchies and the row axis's
                ' calculated members.
                For Each tPH As ParserHierarchy In Me.PanelMembers.Rows.Hierarchies


                    Dim mbrs = CType(Me.GetHideMemberCollection(tPH.UniqueName), Members)

                    If IsNothing(mbrs) Then Continue For

                    If mbrs.Count > 0 Then
                        Dim dld As CalculatedMembers = CType(Me.PanelMembers.Rows.GetCalculatedMember(tPH), CalculatedMembers)
                        form.AddItemToList(tPH.UniqueName, mbrs, dld)
                    End If

                Next

                If Not Me.PivotFilters Is Nothing Then

                    ' Filters are read from the SelectCalculated part of the filters' own parser
                    ' builder, not from PanelMembers.
                    If Me.PivotFilters.ParserBuilder.SelectCalculated.GetFilter.Count > 0 Then

                        Dim pfs As PivotFilters = CType(Me.PivotFilters.ParserBuilder.SelectCalculated.GetFilter, PivotFilters)

                        If Not pfs Is Nothing Then


                            If pfs.Count > 0 Then
                                For Each _pvtFilter As PivotFilter In pfs

                                    Dim mbrs = CType(GetMemberFilterMembers(_pvtFilter), Members)

                                    Dim tPH As ParserHierarchy = Nothing

                                    If Not mbrs Is Nothing Then


                                        If mbrs.Count > 0 Then

                                            ' The hierarchy is found by the filter hierarchy's
                                            ' caption; a filter whose caption matches none adds
                                            ' nothing.
                                            tPH = _PivotEngine.CubeEngine.WithMember.GetHierarchy(_pvtFilter.Heirarchy.Caption)

                                            If Not tPH Is Nothing Then
                                                Dim dld As CalculatedMembers = Me._PivotEngine.CubeEngine.WithMember.GetCalculatedMember(tPH)
                                                ' Filter entries are keyed by the filter Header,
                                                ' while axis entries use the hierarchy UniqueName.
                                                form.AddItemToList(_pvtFilter.Header, mbrs, dld)
                                            End If
                                        End If
                                    End If


                                Next
                            End If
                        End If
                    End If
                End If

                ' Blocks until the dialog closes, with this table as owner.
                form.ShowDialog(Me)

                If form.HasExcludes Then
                    ' The new query starts from PanelMembers and the dialog writes its choices
                    ' into it.
                    NewQuery = CType(Me.PanelMembers.CreateNewQuery(False), ParserBuilder)
                    bDone = form.Apply(NewQuery)
                End If
            End Using

            ' NewQuery is returned only when Apply succeeded; otherwise the function falls through
            ' to Nothing.
            If bDone Then
                Return NewQuery
            End If
        Catch ex As Exception
        End Try


        Return Nothing
    End Function


    Private Sub PrepareInternalExpandLevelsMenu(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByRef MyMenu As ToolStripMenuItem)
        Try
            Dim MyNewItem As ToolStripMenuItem
            Dim MyLevel As Cydalio.Connectors.Olap.Level = Nothing

            ' Members at depth 0 get no entries and the menu is left unchanged; so do members
            ' whose level, or that level's parent, is not found.
            If MyMember.Depth > 0 Then
                MyLevel = CType(_PivotEngine.CubeEngine.GetLevel(MyMember.LevelReference), Cydalio.Connectors.Olap.Level)
                If MyLevel Is Nothing Then Return
                If MyLevel.Parent Is Nothing Then Return
                ' The listing starts one step up. For a member on level C whose parent is B, whose
                ' parent is A with no parent, the entries read B then A.
                MyLevel = CType(MyLevel.Parent, Cydalio.Connectors.Olap.Level)
            Else
                Return
            End If

            MyNewItem = New ToolStripMenuItem(MyMember.Caption, CType(Me.ImageListMembers.Images(Me.ImageListMembers.Images.IndexOfKey("Level")), Global.System.Drawing.Image), New EventHandler(AddressOf ExpandMemberClicked))
            Call EditMenuItem(MyNewItem, MyMember)
            MyMenu.DropDownItems.Add(MyNewItem)
            MyMenu.DropDownItems.Add(New ToolStripSeparator)

            ' Walks Parent links until a level has none, adding one expand item per level.
            Do Until MyLevel Is Nothing
                MyNewItem = New ToolStripMenuItem(MyLevel.Caption, CType(Me.ImageListMembers.Images(Me.ImageListMembers.Images.IndexOfKey(CStr(NiveauKind.Level))), Global.System.Drawing.Image), New EventHandler(AddressOf ExpandMemberDescendantLevelClicked))
                Call EditMenuItem(MyNewItem, MyLevel)
                MyMenu.DropDownItems.Add(MyNewItem)

                If MyLevel.Parent Is Nothing Then
                    MyLevel = Nothing
                Else
                    MyLevel = CType(MyLevel.Parent, Cydalio.Connectors.Olap.Level)
                End If
            Loop

            MyMenu.DropDownItems.Add(New ToolStripSeparator)

            ' The top and bottom N entries carry no image and act on the member, not on a level.
            MyNewItem = New ToolStripMenuItem("Top N member(s)", Nothing, New EventHandler(AddressOf ExpandMemberTopClicked))
            Call EditMenuItem(MyNewItem, MyMember)
            MyMenu.DropDownItems.Add(MyNewItem)

            MyNewItem = New ToolStripMenuItem("Bottom N member(s)", Nothing, New EventHandler(AddressOf ExpandMemberBottomClicked))
            Call EditMenuItem(MyNewItem, MyMember)
            MyMenu.DropDownItems.Add(MyNewItem)

        Catch ex As Exception
        End Try
    End Sub

End Class
