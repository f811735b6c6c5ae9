Imports System
Imports C1.Win.C1FlexGrid
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "protected Class"

    ''' <summary>
    ''' Adds an "Isolate" submenu for the clicked members and shows it; nothing appears for an
    ''' empty selection, mixed hierarchies, or a member without a parent level.
    ''' </summary>
    Private Sub OnShowPopupMenuForMember(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal MyMembers As AdomdMembers, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim _myMember As Member

        Dim myAdomdHandler As ToolStripMenuItem
        Dim mySubMenuHandler As ToolStripMenuItem

        'Is the clicked cell a member of the grid????
        'If not, it should exit.
        If MyMembers.Count <= 0 Then Exit Sub

        'Is it the same Hierarchy ??
        If (MyMembers.IsSameHierarchy(Me.Cube) = False) Then Exit Sub

        ' The first member represents the whole selection, which the checks above ensure
        ' exists and shares one hierarchy.
        _myMember = MyMembers(0)

        Dim _myAxisIndex As Cydalio.Olap.Data.PivotAxisIndex = Me.GetTableAxisIndex(_myMember)

        Dim _myLevel As Connectors.Olap.Level = AdomdHelper.GetParentLevel(Me.Cube, _myMember)
        If (_myLevel Is Nothing) Then
            Exit Sub
        End If

        Dim _myHierarchy As Connectors.Olap.Hierarchy = _myLevel.ParentHierarchy

        myAdomdHandler = New ToolStripMenuItem("Isolate")

        mySubMenuHandler = New ToolStripMenuItem(_myMember.Caption)
        ' The caption and "More..." items carry one member in Tag; "Selection" carries the
        ' whole collection.
        mySubMenuHandler.Tag = _myMember
        AddHandler mySubMenuHandler.Click, AddressOf IsolateMember
        myAdomdHandler.DropDownItems.Add(mySubMenuHandler)

        mySubMenuHandler = New ToolStripMenuItem("Selection")
        mySubMenuHandler.Tag = MyMembers
        AddHandler mySubMenuHandler.Click, AddressOf IsolateMembers
        myAdomdHandler.DropDownItems.Add(mySubMenuHandler)

        myAdomdHandler.DropDownItems.Add(New ToolStripSeparator())

        mySubMenuHandler = New ToolStripMenuItem("More...")
        mySubMenuHandler.Tag = _myMember
        AddHandler mySubMenuHandler.Click, AddressOf IsolateMemberMore
        myAdomdHandler.DropDownItems.Add(mySubMenuHandler)

        Me.PopupMenu.Items.Add(myAdomdHandler)

        ' Mouse coordinates are relative to this control, so they are converted to screen
        ' coordinates.
        Me.PopupMenu.Show(Me.PointToScreen(New System.Drawing.Point(e.X, e.Y)))

    End Sub

    Private Sub OnShowPopupMenuForMeasure(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal MyMembers As AdomdMembers, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
#End Region

End Class
