' Builds the right-click menu for a pivot member in an ADOMD-backed pivot grid, adding items to
' the shared PopupMenu before showing it at the cursor. Every member gets an Isolate entry.
' Members whose content is exactly a Member also get a drill-down-to-level submenu, an add/remove
' entry bound to the member's level, and a Sort submenu. The Sort submenu is built from drill-down
' elements along the clicked row or column of CTables.
Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Common
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Data

Partial Public Class AdomdPivotTable

    Inherits PivotTable

#Region "Drill Down ADOMD"

    Private Sub OnParserMemberPropertyPopupMenu(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal myPivotMember As ParserMemberProperty, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    ''' <summary>
    ''' Shows the popup menu for a pivot member
    ''' </summary>
    ''' <param name="MyMouseRow">Mouse Row</param>
    ''' <param name="MyMouseCol">Mouse Column</param>
    ''' <param name="myPivotMember">Mouse Pivot Member</param>
    ''' <param name="e">Mouse event args</param>
    Private Sub OnPivotMemberPopupMenu(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal myPivotMember As PivotMember, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' With no member under the cursor, the method returns before anything is added or the menu
        ' is shown.
        If myPivotMember Is Nothing Then
            Return
        End If
        Dim MyTopItem As New ToolStripMenuItem("Isolate")
        Dim MyLevelsItem As New ToolStripMenuItem(myPivotMember.Name)
        ' The click handler reads the member from Tag, so the Tag must be set before the item can
        ' be clicked.
        MyLevelsItem.Tag = myPivotMember
        AddHandler MyLevelsItem.Click, AddressOf IsolateMember
        MyTopItem.DropDownItems.Add(MyLevelsItem)
        PopupMenu.Items.Add(MyTopItem)

        ' GetType Is matches only the exact Member type, so subclasses of Member get none of these
        ' items.
        If myPivotMember.Content IsNot Nothing AndAlso myPivotMember.Content.GetType Is GetType(Member) Then
            If PopupMenu.Items.Count > 0 Then
                PopupMenu.Items.Add(New ToolStripSeparator)
            End If
            ' The shared MenuDrillDowntoLevel is refilled first and is added only if that produced
            ' at least one level; its Tag tells the handler which member to drill.
            FillMenuDrillDowntoLevel()
            If MenuDrillDowntoLevel IsNot Nothing AndAlso MenuDrillDowntoLevel.DropDownItems.Count > 0 Then
                MenuDrillDowntoLevel.Tag = myPivotMember
                PopupMenu.Items.Add(MenuDrillDowntoLevel)
            End If
            If PopupMenu.Items.Count > 0 Then
                PopupMenu.Items.Add(New ToolStripSeparator)
            End If
            MyTopItem = New ToolStripMenuItem("")
            ' OnAddRemoveMembers receives the member's parent level through Tag.
            MyTopItem.Tag = CType(myPivotMember.Content, Member).ParentLevel
            AddHandler MyTopItem.Click, AddressOf OnAddRemoveMembers
            PopupMenu.Items.Add(MyTopItem)
        End If

        If myPivotMember.Content IsNot Nothing AndAlso myPivotMember.Content.GetType Is GetType(Member) Then
            Dim myMember As Member = CType(myPivotMember.Content, Member)
            Dim myAxisIndex As PivotAxisIndex = GetTableAxisIndex(myMember)
            ' A member not found on the columns or rows axis gets no Sort submenu.
            If myAxisIndex <> PivotAxisIndex.None Then
                Dim MyTopDrillHierarchy As New AdomdPivotMember(myMember, myAxisIndex)
                Dim myElements As AdomdMembers = Nothing
                Dim mySortIndex As Integer = -1
                Select Case myAxisIndex
                    Case PivotAxisIndex.Columns
                        ' Both branches need at least two axes. For example, a click at column 3
                        ' when axis 0 holds one member leaves myElements as Nothing, but
                        ' mySortIndex still becomes 3.
                        If CTables.Axis IsNot Nothing AndAlso CTables.Axis.Count > 1 Then
                            If CTables.Axis(0).Members.Count > 1 Then
                                myElements = GetDrillDownElements_Column(MyMouseCol, False)
                            End If
                            mySortIndex = MyMouseCol
                        End If
                    Case PivotAxisIndex.Rows
                        If CTables.Axis IsNot Nothing AndAlso CTables.Axis.Count > 1 Then
                            If CTables.Axis(1).Members.Count > 1 Then
                                myElements = GetDrillDownElements_Row(MyMouseRow, False)
                            End If
                            mySortIndex = MyMouseRow
                        End If
                End Select
                If myElements IsNot Nothing AndAlso myElements.Count > 0 Then
                    MyTopDrillHierarchy.SetDrillDownMembers(myElements)
                End If
                PopupMenu.Items.Add(New ToolStripSeparator)
                MyTopItem = New ToolStripMenuItem("Sort")
                FillSortMenuStrip(MyTopDrillHierarchy, MyTopItem, mySortIndex)
                MyTopItem.Tag = MyTopDrillHierarchy
                PopupMenu.Items.Add(MyTopItem)
            End If
        End If

        ' e.X and e.Y are relative to this control, so they are converted to screen coordinates
        ' for Show.
        PopupMenu.Show(PointToScreen(New Point(e.X, e.Y)))
    End Sub
#End Region
End Class
