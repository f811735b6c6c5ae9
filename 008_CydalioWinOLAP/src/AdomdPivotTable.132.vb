' Builds and shows the right-click menu for a pivot member in the grid. An Isolate submenu is
' added for any member. When the member's data is exactly an ADOMD Member, drill-down,
' add/remove-members and Sort items are also added. Items are appended to the shared PopupMenu,
' which is then shown at the mouse position.
Option Strict On


Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing

Imports Cydalio.Common
Imports Cydalio.Win.Controls

Imports Cydalio.Olap.Data

Imports Microsoft.AnalysisServices.AdomdClient


Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Items are appended to PopupMenu, so anything it already holds stays ahead of them.
    ''' </summary>
    Private Sub OnPivotMemberPopupMenu(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal myPivotMember As PivotMember, ByVal e As MouseEventArgs)
        Dim menu As ToolStripMenuItem
        Dim menuIsolate As ToolStripMenuItem
        Dim myAdomdDataMember As Member
        Dim myAdomdTableAxisIndex As PivotAxisIndex
        Dim myAdomdPivotMember As AdomdPivotMember
        Dim myIndex As Integer

        Dim myQuickMembers As AdomdMembers

        Dim isHierarchyMember As Boolean

        If myPivotMember Is Nothing Then
            Exit Sub
        End If

        ' Isolated sub menu...
        menu = New ToolStripMenuItem("Isolate")
        ' The clicked member rides in Tag so IsolateMember can tell which member to isolate.
        menuIsolate = New ToolStripMenuItem(myPivotMember.Caption)
        menuIsolate.Tag = myPivotMember
        AddHandler menuIsolate.Click, AddressOf IsolateMember
        menu.DropDownItems.Add(menuIsolate)

        PopupMenu.Items.Add(menu)

        ' Check whether this is a hierarchy member...
        isHierarchyMember = myPivotMember.DataMember IsNot Nothing AndAlso myPivotMember.DataMember.GetType Is GetType(Member)

        If isHierarchyMember Then
            If PopupMenu.Items.Count > 0 Then
                PopupMenu.Items.Add(New ToolStripSeparator())
            End If

            CreateMenuDrillDowntoLevel()

            ' The drill-down item is only shown if CreateMenuDrillDowntoLevel gave it entries, and
            ' its Tag tells the handlers which member it applies to.
            If MenuDrillDowntoLevel IsNot Nothing AndAlso MenuDrillDowntoLevel.DropDownItems.Count > 0 Then
                MenuDrillDowntoLevel.Tag = myPivotMember
                PopupMenu.Items.Add(MenuDrillDowntoLevel)
            End If

            If PopupMenu.Items.Count > 0 Then
                PopupMenu.Items.Add(New ToolStripSeparator())
            End If

            ' The caption is empty; OnAddRemoveMembers gets the member through the string stored
            ' in Tag.
            menu = New ToolStripMenuItem("")
            menu.Tag = myPivotMember.DataMember.ToString()
            AddHandler menu.Click, AddressOf OnAddRemoveMembers
            PopupMenu.Items.Add(menu)
        End If

        If myPivotMember.DataMember IsNot Nothing AndAlso myPivotMember.DataMember.GetType Is GetType(Member) Then
            myAdomdDataMember = CType(myPivotMember.DataMember, Member)
            myAdomdTableAxisIndex = GetTableAxisIndex(myAdomdDataMember)

            ' GetTableAxisIndex returning None means no axis was found for the member, so no Sort
            ' menu is offered.
            If myAdomdTableAxisIndex <> PivotAxisIndex.None Then
                myAdomdPivotMember = New AdomdPivotMember(myAdomdDataMember, myAdomdTableAxisIndex)
                myQuickMembers = Nothing
                myIndex = -1

                Select Case myAdomdTableAxisIndex
                    Case PivotAxisIndex.Columns
                        ' Both cases need at least two axes, using axis 0 for columns and axis 1
                        ' for rows. Quick members are fetched only when that axis nests more than
                        ' one hierarchy. myIndex stays -1 when there are fewer than two axes.
                        If Me.Query.Axes IsNot Nothing AndAlso Me.Query.Axes.Count > 1 Then
                            If CType(Me.Query.Axes, List(Of PivotAxis))(0).Hierarchies.Count > 1 Then
                                myQuickMembers = CType(GetColumnMembers(MyMouseCol), AdomdMembers)
                            End If
                            myIndex = MyMouseCol
                        End If

                    Case PivotAxisIndex.Rows
                        If Me.Query.Axes IsNot Nothing AndAlso Me.Query.Axes.Count > 1 Then
                            If CType(Me.Query.Axes, List(Of PivotAxis))(1).Hierarchies.Count > 1 Then
                                myQuickMembers = CType(GetRowMembers(MyMouseRow), AdomdMembers)
                            End If
                            myIndex = MyMouseRow
                        End If
                End Select

                ' A null or empty set leaves QuickMembers unset on the new member.
                If myQuickMembers IsNot Nothing AndAlso myQuickMembers.Count > 0 Then
                    myAdomdPivotMember.QuickMembers = myQuickMembers
                End If

                ' Sort menu...
                PopupMenu.Items.Add(New ToolStripSeparator())
                menu = New ToolStripMenuItem("Sort")
                ' The mouse column or row index is passed on so the sort items refer to that
                ' position.
                AddSortMenuItems(myAdomdPivotMember, menu, myIndex)
                menu.Tag = myAdomdPivotMember
                PopupMenu.Items.Add(menu)
            End If
        End If

        ' Main menu...
        PopupMenu.Show(Me.PointToScreen(New Point(e.X, e.Y)))
    End Sub

End Class
