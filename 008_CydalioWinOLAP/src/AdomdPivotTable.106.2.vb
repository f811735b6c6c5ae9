' Builds a right-click menu for a member cell in an ADOMD-backed pivot table. Its Isolate submenu
' passes the clicked member or the whole selection, via each item's Tag, to the isolate handlers.
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap

Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.OlapServer
Imports Cydalio.Solutions.AdomdOlap


Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable



    ''' <summary>
    ''' Returns without showing anything when the selection is empty, fails the cube's
    ''' IsSameHierarchy check, or has no parent level.
    ''' </summary>
    Private Sub OnShowPopupMenuForMember(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal MyMembers As AdomdMembers, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim level As Cydalio.Connectors.Olap.Level
        Dim member As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mi As ToolStripMenuItem
        Dim mie As ToolStripMenuItem
        Dim axIndex As PivotAxisIndex
        Dim parentHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim parentCube As Cydalio.Connectors.Olap.Cube

        If MyMembers.Count <= 0 Then
            Exit Sub
        End If

        parentCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
        If Not MyMembers.IsSameHierarchy(parentCube) Then
            Exit Sub
        End If

        ' The first selected member feeds the single-member and More... entries, while Selection
        ' receives the whole collection.
        member = MyMembers(0)
        axIndex = Me.GetTableAxisIndex(member)
        parentCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
        level = AdomdHelper.GetParentLevel(parentCube, member)

        If level Is Nothing Then
            Exit Sub
        End If

        parentHierarchy = CType(level.Hierarchy, Cydalio.Connectors.Olap.Hierarchy)

        mie = New ToolStripMenuItem("Isolate")

        mi = New ToolStripMenuItem(CStr(member.Caption))
        mi.Tag = member
        ' IsolateMember reads its member back from the clicked item's Tag, set just above.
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

        ' PointToScreen turns the control-relative click position into the screen coordinates Show
        ' needs.
        PopupMenu.Show(Me.PointToScreen(New Point(e.X, e.Y)))
    End Sub

End Class
