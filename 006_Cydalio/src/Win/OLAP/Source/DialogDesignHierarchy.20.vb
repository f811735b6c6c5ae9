' Handles context-menu clicks and drops that edit the member list of the hierarchy dialog. The
' menu handlers read their target from the clicked item's Tag, and the periods-to-date handler
' also reads the parent menu item's Tag. They then change a CVTimeMember or CVRangeMember and
' update the entry held in mvarSelectedListMember. A drop adds a checked entry to lvwMembers whose
' Tag carries the dropped Hierarchy (wrapped in a CVMember), Level or Member. Every type test
' compares exact runtime types, so subclasses of the expected types fall through and do nothing.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.Data
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Common.UIUtilities
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.OlapServer

Namespace Win.OLAP.Source
    Partial Public Class DialogDesignHierarchy
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Cydalio.Common.IColorSchema
        Implements Cydalio.Common.ISuperToolTip

#Region "Menu Click"

        ''' <summary>
        ''' Toggles the parallel-period option of the tagged time or range member between Active and
        ''' Off; any other option value is left as it is. The selected entry's text is refreshed
        ''' only when that entry already carries a Tag.
        ''' </summary>
        Private Sub OnMenuAggregate(ByVal MySender As Object, ByVal e As System.EventArgs)
            Dim myMenuItem As System.Windows.Forms.ToolStripMenuItem = Nothing
            Dim myTimeRange As CVTimeMember = Nothing
            Dim myMemberRange As CVRangeMember = Nothing

            If MySender Is Nothing Then Exit Sub
            ' Exact type comparison, so an object derived from ToolStripMenuItem ends the handler
            ' here.
            If Not MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub
            myMenuItem = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
            If myMenuItem Is Nothing Then Exit Sub
            If myMenuItem.Tag Is Nothing Then Exit Sub
            ' Select Case True runs the first branch whose test is True, so the Tag's exact type
            ' picks the branch; any other tag type does nothing.
            Select Case True
                Case myMenuItem.Tag.GetType Is GetType(CVTimeMember)
                    myTimeRange = CType(myMenuItem.Tag, CVTimeMember)
                    If myTimeRange.ParallelPeriod = ParallelPeriodOption.Active Then
                        myTimeRange.ParallelPeriod = ParallelPeriodOption.Off
                    ElseIf myTimeRange.ParallelPeriod = ParallelPeriodOption.Off Then
                        myTimeRange.ParallelPeriod = ParallelPeriodOption.Active
                    End If
                    If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.Tag IsNot Nothing Then
                        ' The caption is read from the menu item's Tag, so the entry shows the
                        ' caption of the member that was just toggled.
                        mvarSelectedListMember.Text = CType(myMenuItem.Tag, CVTimeMember).Caption
                    End If
                Case myMenuItem.Tag.GetType Is GetType(CVRangeMember)
                    myMemberRange = CType(myMenuItem.Tag, CVRangeMember)
                    If myMemberRange.ParallelPeriod = ParallelPeriodOption.Active Then
                        myMemberRange.ParallelPeriod = ParallelPeriodOption.Off
                    ElseIf myMemberRange.ParallelPeriod = ParallelPeriodOption.Off Then
                        myMemberRange.ParallelPeriod = ParallelPeriodOption.Active
                    End If
                    If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.Tag IsNot Nothing Then
                        mvarSelectedListMember.Text = CType(myMenuItem.Tag, CVRangeMember).Caption
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Applies a periods-to-date slice: the clicked item's Tag supplies the Level, and its
        ''' parent menu item's Tag supplies the Member or CVTimeMember to slice.
        ''' </summary>
        Private Sub OnPeriodsToDateClick(ByVal MySender As Object, ByVal e As System.EventArgs)
            'Slice Period
            Dim myMenuItem As System.Windows.Forms.ToolStripMenuItem = Nothing
            Dim myPeriodsToDate As CVPeriodsToDate = Nothing, myLevel As Level = Nothing
            Dim myMember As Member = Nothing, myTimeMember As CVTimeMember = Nothing
            Dim myPeriodsToDateTarget As CVPeriodsToDate = Nothing, myLevelTarget As Level = Nothing
            Dim myTimeTarget As CVTimeMember = Nothing
            Dim myMemberTarget As Member = Nothing

            If MySender Is Nothing Then Exit Sub
            If Not MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub
            myMenuItem = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
            If myMenuItem Is Nothing Then Exit Sub
            If myMenuItem.Tag Is Nothing Then Exit Sub
            ' Only a Level tag is accepted, and a missing or untagged parent item also ends the
            ' handler.
            If Not myMenuItem.Tag.GetType Is GetType(Level) Then Exit Sub
            If myMenuItem.OwnerItem Is Nothing Then Exit Sub
            If myMenuItem.OwnerItem.Tag Is Nothing Then Exit Sub
            Select Case True
                Case myMenuItem.OwnerItem.Tag.GetType Is GetType(Member)
                    myMember = CType(myMenuItem.OwnerItem.Tag, Member)
                    myLevel = CType(myMenuItem.Tag, Level)
                    ' A plain Member is wrapped in a new CVTimeMember that holds a single
                    ' periods-to-date entry. That wrapper then replaces the selected entry's Tag,
                    ' so later edits of that entry work on the CVTimeMember.
                    myPeriodsToDate = New CVPeriodsToDate(myMember, myLevel)
                    myTimeMember = New CVTimeMember(myMember)
                    myTimeMember.PeriodsToDate.Add(myPeriodsToDate)
                    If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.Tag IsNot Nothing Then
                        mvarSelectedListMember.Tag = myTimeMember
                    End If
                Case myMenuItem.OwnerItem.Tag.GetType Is GetType(CVTimeMember)
                    myTimeTarget = CType(myMenuItem.OwnerItem.Tag, CVTimeMember)
                    myLevelTarget = CType(myMenuItem.Tag, Level)
                    myMemberTarget = CType(myTimeTarget.Member, Member)
                    myPeriodsToDateTarget = New CVPeriodsToDate(myMemberTarget, myLevelTarget)
                    ' Clearing first leaves exactly one periods-to-date entry, so choosing a
                    ' second level replaces the first one instead of adding to it.
                    myTimeTarget.PeriodsToDate.Clear()
                    myTimeTarget.PeriodsToDate.Add(myPeriodsToDateTarget)
                    If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.Tag IsNot Nothing Then
                        ' The tagged CVTimeMember has already been changed in place; assigning it
                        ' makes it the selected entry's Tag.
                        mvarSelectedListMember.Tag = myTimeTarget
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Adds one checked entry to lvwMembers for a dropped Hierarchy, Level or Member; an object
        ''' of any other type adds nothing.
        ''' </summary>
        Private Sub DropItemOnListView(ByVal MyDataObject As Object)
            Dim myListItem As System.Windows.Forms.ListViewItem
            Dim iImageId As Integer
            Dim myDataType As System.Type
            Dim myDimension As CVMember, myHierarchy As Hierarchy
            Dim myLevel As Level
            Dim myMember As Member

            ' myDataType holds the exact runtime type; the Hierarchy branch calls GetType again,
            ' which gives the same result.
            myDataType = MyDataObject.GetType()
            Select Case True
                Case MyDataObject.GetType Is GetType(Hierarchy)
                    myHierarchy = CType(MyDataObject, Hierarchy)
                    ' A Hierarchy is stored wrapped in a new CVMember, while Level and Member
                    ' objects become the entry's Tag directly.
                    myDimension = New CVMember(myHierarchy)
                    myListItem = New System.Windows.Forms.ListViewItem
                    myListItem.ImageIndex = 58
                    myListItem.Text = myHierarchy.Caption
                    myListItem.Tag = myDimension
                    myListItem.Checked = True
                    lvwMembers.Items.Add(myListItem)
                Case myDataType Is GetType(Level)
                    myLevel = CType(MyDataObject, Level)
                    ' The level's image index is derived from its LevelType through
                    ' Level.GetImage, while the other branches use fixed indexes.
                    iImageId = Level.GetImage(myLevel.LevelType)
                    myListItem = New System.Windows.Forms.ListViewItem(CStr(myLevel.Caption), iImageId)
                    myListItem.Tag = myLevel
                    myListItem.Checked = True
                    lvwMembers.Items.Add(myListItem)
                Case myDataType Is GetType(Member)
                    myMember = CType(MyDataObject, Member)
                    myListItem = New System.Windows.Forms.ListViewItem
                    ' Measures and other members get different fixed image indexes, chosen by
                    ' Member.IsMeasure.
                    If Member.IsMeasure(myMember) Then
                        iImageId = 84
                    Else
                        iImageId = 82
                    End If
                    myListItem.ImageIndex = iImageId
                    myListItem.Text = myMember.Caption
                    myListItem.Tag = myMember
                    myListItem.Checked = True
                    lvwMembers.Items.Add(myListItem)
            End Select
        End Sub

#End Region

    End Class
End Namespace
