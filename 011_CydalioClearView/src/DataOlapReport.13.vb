' Turns a periods-to-date menu choice into a time member: the clicked item's tag gives the level,
' its parent item's tag gives the member, and the result replaces the selected list item's tag.
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.DBServer
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions.Client
Imports C1.Win.C1Command
Imports System.Windows.Forms.PrintDialog

Partial Public Class DataOlapReport
    Inherits System.Windows.Forms.ListView

    Implements Common.ISuperToolTip
    Implements Common.IColorSchema
    Implements Common.IImageList

#Region "Periods"
    Private Sub OnPeriodsToDateClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim vMenuItem As ToolStripMenuItem

        If MySender Is Nothing Then Exit Sub
        ' This is an exact type match, so subclasses of ToolStripMenuItem are ignored.
        If MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub

        vMenuItem = DirectCast(MySender, System.Windows.Forms.ToolStripMenuItem)
        If vMenuItem Is Nothing Then Exit Sub
        If vMenuItem.Tag Is Nothing Then Exit Sub
        If vMenuItem.Tag.GetType IsNot GetType(Level) Then Exit Sub
        If vMenuItem.OwnerItem Is Nothing Then Exit Sub
        If vMenuItem.OwnerItem.Tag Is Nothing Then Exit Sub
        ' Both tags must be exactly Level and Member, on the sub-item and the parent item.
        If vMenuItem.OwnerItem.Tag.GetType IsNot GetType(Member) Then Exit Sub

        Dim vMember As Member = DirectCast(vMenuItem.OwnerItem.Tag, Member)
        Dim vLevel As Level = DirectCast(vMenuItem.Tag, Level)

        Dim vPeriodsToDate As New CVPeriodsToDate(vMember, vLevel)
        Dim vTimeMember As New CVTimeMember(vMember)
        vTimeMember.PeriodsToDate.Add(vPeriodsToDate)

        ' If no list item is selected, or its tag is Nothing, the new time member is dropped, but
        ' UpdateData still runs.
        If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.Tag IsNot Nothing Then
            mvarSelectedListMember.Tag = vTimeMember
        End If

        mvarOwner.UpdateData(False)
    End Sub

#End Region

End Class
