' Handles context-menu actions for the OLAP report's member list and builds its time-function
' menus. Choosing a member places that member, or its replacement, into the list view, overwriting
' the selected item or appending a new one, and then asks the owner to refresh its data. The
' time-function builders add menu entries whose click handlers later read the member from each
' entry's Tag.
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing

Imports Cydalio.Common
Imports Cydalio.Common.UI
Imports Cydalio.Common.Connectors

Imports Cydalio.Connectors.Olap

Imports Cydalio.ClearView.Windows.UI

Imports PowerPanels.DAL
Imports PowerPanels.Common

Partial Public Class DataOlapReport
    Inherits ListView
    Implements ISuperToolTip
    Implements IColorSchema
    Implements IImageList

#Region " Declarations "
#End Region

#Region " Member Handlers "
    ''' <summary>
    ''' The sender must be a ToolStripMenuItem whose Tag holds the chosen member. Any other sender,
    ''' or a missing Tag, exits before the owner refresh at the end.
    ''' </summary>
    Private Sub OnMenuReplaceMember(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender Is Nothing Then Exit Sub
        If Not (MySender.GetType() Is GetType(System.Windows.Forms.ToolStripMenuItem)) Then Exit Sub
        Dim MyMenu As System.Windows.Forms.ToolStripMenuItem = DirectCast(MySender, System.Windows.Forms.ToolStripMenuItem)
        If MyMenu Is Nothing Then Exit Sub
        If MyMenu.Tag Is Nothing Then Exit Sub
        Dim MyMember As CVMember
        Dim MyResult As Object
        Dim MyListMember As ListViewItem
        Dim IsMember As Boolean

        IsMember = True
        ' GetType comparisons are exact. A Tag whose type derives from CVMember fails this test,
        ' so nothing is written to the list, but UpdateData still runs.
        If IsMember = (MyMenu.Tag.GetType() Is GetType(CVMember)) Then
            MyMember = DirectCast(MyMenu.Tag, CVMember)
            MyResult = Nothing
            ' When a replacement exists, Assign is called on it with the original member before
            ' the replacement becomes the result. Without a replacement, the member itself is
            ' used.
            If MyMember.Replacement IsNot Nothing Then
                MyMember.Replacement.Assign(MyMember)
                MyResult = MyMember.Replacement
            Else
                MyResult = MyMember
            End If

            ' A selected item is overwritten in place only if it already has a Tag. With no
            ' selection, or an untagged one, a new item is appended and selected.
            If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.Tag IsNot Nothing Then
                mvarSelectedListMember.ImageIndex = 84
                mvarSelectedListMember.Text = DirectCast(MyResult, CVMember).Caption
                mvarSelectedListMember.Tag = MyResult
                mvarSelectedListMember.Selected = True
            Else
                MyListMember = New ListViewItem()
                MyListMember.ImageIndex = 84
                MyListMember.Text = DirectCast(MyResult, CVMember).Caption
                MyListMember.Tag = MyResult
                MyListMember.Selected = True
                Me.Items.Add(MyListMember)
            End If
        End If

        ' Runs after every path past the early exits, including when the Tag was not a CVMember.
        mvarOwner.UpdateData(False)
    End Sub

#Region " Time Functions "
    ''' <summary>
    ''' PeriodsToDate, ParallelPeriod and LastPeriods carry the member as their Tag; only
    ''' PeriodsToDate gets a submenu, and the other entries rely on their click handlers alone.
    ''' </summary>
    Private Sub PrepareTimeFunctions(ByRef MyMenu As System.Windows.Forms.ToolStripMenuItem, ByVal MyOwner As Member)
        Dim mnuTime As System.Windows.Forms.ToolStripMenuItem

        mnuTime = New System.Windows.Forms.ToolStripMenuItem("PeriodsToDate")
        mnuTime.Tag = MyOwner
        PreparePeriodsToDateMenus(mnuTime, MyOwner)
        MyMenu.DropDownItems.Add(mnuTime)

        mnuTime = New System.Windows.Forms.ToolStripMenuItem("ParallelPeriod...")
        mnuTime.Tag = MyOwner
        AddHandler mnuTime.Click, AddressOf OnParallelPeriodClick
        MyMenu.DropDownItems.Add(mnuTime)

        mnuTime = New System.Windows.Forms.ToolStripMenuItem("LastPeriods...")
        mnuTime.Tag = MyOwner
        AddHandler mnuTime.Click, AddressOf OnLastPeriodsClick
        MyMenu.DropDownItems.Add(mnuTime)

        ' Unlike the three entries above, this entry and ClosingPeriod get no Tag, so their
        ' handlers receive a sender whose Tag is Nothing.
        mnuTime = New System.Windows.Forms.ToolStripMenuItem("OpeningPeriod...")
        AddHandler mnuTime.Click, AddressOf OnOpeningPeriodClick
        MyMenu.DropDownItems.Add(mnuTime)

        mnuTime = New System.Windows.Forms.ToolStripMenuItem("ClosingPeriod...")
        AddHandler mnuTime.Click, AddressOf OnClosingPeriodClick
        MyMenu.DropDownItems.Add(mnuTime)
    End Sub

    ''' <summary>
    ''' A range member is offered only ParallelPeriod, tagged with the range member itself.
    ''' </summary>
    Private Sub PrepareTimeFunctions(ByRef MyMenu As System.Windows.Forms.ToolStripMenuItem, ByVal MyOwner As CVRangeMember)
        Dim mnuTime As System.Windows.Forms.ToolStripMenuItem

        mnuTime = New System.Windows.Forms.ToolStripMenuItem("ParallelPeriod...")
        mnuTime.Tag = MyOwner
        AddHandler mnuTime.Click, AddressOf OnParallelPeriodClick
        MyMenu.DropDownItems.Add(mnuTime)
    End Sub
#End Region

#End Region

End Class
