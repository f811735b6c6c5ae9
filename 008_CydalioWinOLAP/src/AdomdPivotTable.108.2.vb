' Builds and shows the right-click popup menu for a measure header in the ADOMD pivot grid. The
' handler appends groups of items to the shared PopupMenu in a fixed order: isolate, add measure,
' a Measures submenu for the clicked member, drill to level, add/remove measures, change axis and
' move to filter, with separators between groups. Every item given a Click handler here also
' carries the clicked member in its Tag, so that handler can read the member back. The axis the
' member sits on decides which PivotLayout axis is read: index 0 for column headers and index 1
' for row headers. The finished menu opens at the mouse position, converted to screen coordinates.
Option Strict On
Option Explicit On

Imports System.Linq
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.UtilsWin
Imports Cydalio.Common
Imports System.Data.OleDb
Imports Cydalio.Solutions
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Partial Public Class AdomdPivotTable
    Inherits PivotTable
#Region "Menu Handlers"

#Region "Column Header Menus Handlers"


    ''' <summary>
    ''' Occurs when the user right-clicks a measure header; builds and shows the popup menu for the clicked member
    ''' </summary>
    ''' <param name="MyMouseRow"></param>
    ''' <param name="MyMouseCol"></param>
    ''' <param name="MyMember"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnShowPopupMenuForMeasure(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByVal e As MouseEventArgs)

        Dim AddMeasureMenu As Windows.Forms.ToolStripMenuItem
        Dim cubedefHierarchies As Hierarchies
        Dim IsolateMeasureMenu As Windows.Forms.ToolStripMenuItem
        Dim MyPivotAxisIndex As PivotAxisIndex
        Dim IsolateMeasureMoreMenu As Windows.Forms.ToolStripMenuItem
        Dim MyPivotHierarchy As PivotHierarchy
        Dim MyPivotMember As AdomdPivotMember
        Dim MyMouseCol2 As Integer
        Dim MyElements As AdomdMembers

        'Exit if no member was clicked
        If MyMember Is Nothing Then
            ' With no member the menu is never built, and Show at the end is never reached.
            Exit Sub
        End If

        ' The axis found here picks the layout axis used below; PivotAxisIndex.None skips the
        ' Measures and Move to Filter groups.
        MyPivotAxisIndex = GetTableAxisIndex(MyMember)

        'ISOLATE MENU
        '---------------------------------------------------------------------------
        IsolateMeasureMenu = New Windows.Forms.ToolStripMenuItem("Isolate")
        ' The caption item and the "Isolate more..." item both store the member in Tag, because
        ' IsolateMember and IsolateMemberMore get only the sender.
        IsolateMeasureMoreMenu = New Windows.Forms.ToolStripMenuItem(MyMember.Caption)
        IsolateMeasureMoreMenu.Tag = MyMember
        AddHandler IsolateMeasureMoreMenu.Click, AddressOf IsolateMember
        IsolateMeasureMenu.DropDownItems.Add(IsolateMeasureMoreMenu)
        IsolateMeasureMenu.DropDownItems.Add(New Windows.Forms.ToolStripSeparator())
        ' Reusing the variable is harmless because the first child has already been added to the
        ' dropdown.
        IsolateMeasureMoreMenu = New Windows.Forms.ToolStripMenuItem("Isolate more...")
        IsolateMeasureMoreMenu.Tag = MyMember
        AddHandler IsolateMeasureMoreMenu.Click, AddressOf IsolateMemberMore
        IsolateMeasureMenu.DropDownItems.Add(IsolateMeasureMoreMenu)
        ' The Isolate group goes in first, so it needs no leading separator.
        PopupMenu.Items.Add(IsolateMeasureMenu)

        'Collect the hierarchies of the axis hosting the member
        cubedefHierarchies = New Hierarchies()
        ' Column headers read axis 0 and row headers read axis 1. When Axes is Nothing or holds
        ' too few axes, the method exits. The Isolate item is already in PopupMenu at that point,
        ' but the menu is not shown.
        Select Case MyPivotAxisIndex
            Case PivotAxisIndex.ColumnHeader
                ' If PivotLayout is Nothing, no exit happens and cubedefHierarchies stays empty
                ' for GetAddMeasureMenu.
                If PivotLayout IsNot Nothing Then
                    If PivotLayout.Axes IsNot Nothing Then
                        If PivotLayout.Axes.Count > 0 Then
                            If PivotLayout.Axes(0).Hierarchies.Count > 0 Then
                                For Each MyPivotHierarchy In PivotLayout.Axes(0).Hierarchies
                                    cubedefHierarchies.Add(MyPivotHierarchy.Hierarchy)
                                Next
                            End If
                        Else
                            Exit Sub
                        End If
                    Else
                        Exit Sub
                    End If
                End If
            Case PivotAxisIndex.RowHeader
                If PivotLayout IsNot Nothing Then
                    If PivotLayout.Axes IsNot Nothing Then
                        ' The row branch needs at least two axes, because it reads Axes(1).
                        If PivotLayout.Axes.Count > 1 Then
                            If PivotLayout.Axes(1).Hierarchies.Count > 0 Then
                                For Each MyPivotHierarchy In PivotLayout.Axes(1).Hierarchies
                                    cubedefHierarchies.Add(MyPivotHierarchy.Hierarchy)
                                Next
                            End If
                        Else
                            Exit Sub
                        End If
                    Else
                        Exit Sub
                    End If
                End If
        End Select

        'ADD MEASURE MENU
        '---------------------------------------------------------------------------
        AddMeasureMenu = GetAddMeasureMenu(MyMember, cubedefHierarchies)
        ' The Add Measure item and its separator are added only when GetAddMeasureMenu returns an
        ' item with children.
        If AddMeasureMenu IsNot Nothing AndAlso AddMeasureMenu.DropDownItems.Count > 0 Then
            'SEPARATOR
            PopupMenu.Items.Add(New Windows.Forms.ToolStripSeparator())
            PopupMenu.Items.Add(AddMeasureMenu)
        End If

        'MEMBERS MENU
        '---------------------------------------------------------------------------
        If MyPivotAxisIndex <> PivotAxisIndex.None Then
            MyPivotMember = New AdomdPivotMember(MyMember, MyPivotAxisIndex)
            MyElements = Nothing
            ' MyMouseCol2 stays -1 when the layout has fewer than two axes, and BuildMeasureMenu
            ' receives that value.
            MyMouseCol2 = -1
            Select Case MyPivotAxisIndex
                Case PivotAxisIndex.ColumnHeader
                    If PivotLayout IsNot Nothing AndAlso PivotLayout.Axes IsNot Nothing Then
                        If PivotLayout.Axes.Count > 1 Then
                            If PivotLayout.Axes(0).Hierarchies.Count > 1 Then
                                ' Drill-down elements are collected only when the column axis
                                ' nests more than one hierarchy. For example, with two column
                                ' hierarchies the elements under MyMouseCol are fetched. With one
                                ' hierarchy, MyElements stays Nothing but MyMouseCol2 is still
                                ' set.
                                MyElements = GetDrillDownElements_Column(MyMouseCol, False)
                            End If
                            MyMouseCol2 = MyMouseCol
                        End If
                    End If
                Case PivotAxisIndex.RowHeader
                    If PivotLayout IsNot Nothing AndAlso PivotLayout.Axes IsNot Nothing Then
                        If PivotLayout.Axes.Count > 1 Then
                            If PivotLayout.Axes(1).Hierarchies.Count > 1 Then
                                MyElements = GetDrillDownElements_Row(MyMouseRow, False)
                            End If
                            ' For row headers the mouse row travels in the same argument slot that
                            ' holds the column for column headers.
                            MyMouseCol2 = MyMouseRow
                        End If
                    End If
            End Select
            ' A Nothing or empty result is not assigned, so DrillDownElements keeps whatever the
            ' new AdomdPivotMember set.
            If MyElements IsNot Nothing AndAlso MyElements.Count > 0 Then
                MyPivotMember.DrillDownElements = MyElements
            End If
            'SEPARATOR
            PopupMenu.Items.Add(New Windows.Forms.ToolStripSeparator())
            ' The variable is reused for a new item. This item's Tag is the AdomdPivotMember
            ' wrapper, which holds the axis and drill-down elements, not the raw Member.
            IsolateMeasureMenu = New Windows.Forms.ToolStripMenuItem("Measures")
            BuildMeasureMenu(MyPivotMember, IsolateMeasureMenu, MyMouseCol2)
            IsolateMeasureMenu.Tag = MyPivotMember
            PopupMenu.Items.Add(IsolateMeasureMenu)
        End If

        'On drill up/down prepare drill menu
        '---------------------------------------------------------------------------
        BuildMenuDrillDowntoLevel()
        If MenuDrillDowntoLevel IsNot Nothing AndAlso MenuDrillDowntoLevel.DropDownItems.Count > 0 Then
            'SEPARATOR
            PopupMenu.Items.Add(New Windows.Forms.ToolStripSeparator())
            MenuDrillDowntoLevel.Tag = MyMember
            PopupMenu.Items.Add(MenuDrillDowntoLevel)
        End If

        'ADD DATA or REMOVE DATA
        '---------------------------------------------------------------------------
        PopupMenu.Items.Add(New Windows.Forms.ToolStripSeparator())
        ' Add/Remove Measures is added whatever axis the member is on. The earlier guards only
        ' stop it when they exit the method.
        IsolateMeasureMenu = New Windows.Forms.ToolStripMenuItem("Add/Remove Measures")
        IsolateMeasureMenu.Tag = MyMember
        AddHandler IsolateMeasureMenu.Click, AddressOf OnAddRemoveMeasures
        PopupMenu.Items.Add(IsolateMeasureMenu)

        'CHANGE AXIS MENU
        '---------------------------------------------------------------------------
        If PivotOptions.AllowChangeAxis Then
            PopupMenu.Items.Add(New Windows.Forms.ToolStripSeparator())
            IsolateMeasureMenu = New Windows.Forms.ToolStripMenuItem("Change Axis")
            IsolateMeasureMenu.Tag = MyMember
            AddHandler IsolateMeasureMenu.Click, AddressOf OnChangeAxis
            PopupMenu.Items.Add(IsolateMeasureMenu)
        End If

        'MOVE TO FILTER MENU
        '---------------------------------------------------------------------------
        If MyPivotAxisIndex <> PivotAxisIndex.None Then
            ' On columns the item needs two or more axes and more than one column hierarchy, so
            ' the last column hierarchy cannot be moved out. On rows one row hierarchy is enough.
            Select Case MyPivotAxisIndex
                Case PivotAxisIndex.ColumnHeader
                    If PivotLayout IsNot Nothing AndAlso PivotLayout.Axes IsNot Nothing Then
                        If PivotLayout.Axes.Count > 1 Then
                            If PivotLayout.Axes(0).Hierarchies.Count > 1 Then
                                ' The separator is added only when some item is already in the
                                ' menu.
                                If PopupMenu.Items.Count > 0 Then
                                    PopupMenu.Items.Add(New Windows.Forms.ToolStripSeparator())
                                End If
                                IsolateMeasureMenu = New Windows.Forms.ToolStripMenuItem("Move to Filter")
                                AddHandler IsolateMeasureMenu.Click, AddressOf OnMoveMemberToFilter
                                IsolateMeasureMenu.Tag = MyMember
                                PopupMenu.Items.Add(IsolateMeasureMenu)
                            End If
                        End If
                    End If
                Case PivotAxisIndex.RowHeader
                    If PivotLayout IsNot Nothing AndAlso PivotLayout.Axes IsNot Nothing Then
                        If PivotLayout.Axes(1).Hierarchies.Count > 0 Then
                            If PopupMenu.Items.Count > 0 Then
                                PopupMenu.Items.Add(New Windows.Forms.ToolStripSeparator())
                            End If
                            IsolateMeasureMenu = New Windows.Forms.ToolStripMenuItem("Move to Filter")
                            AddHandler IsolateMeasureMenu.Click, AddressOf OnMoveMemberToFilter
                            IsolateMeasureMenu.Tag = MyMember
                            PopupMenu.Items.Add(IsolateMeasureMenu)
                        End If
                    End If
            End Select
        End If

        ' e.X and e.Y are relative to this control, so PointToScreen converts them before the
        ' context menu opens.
        PopupMenu.Show(PointToScreen(New Point(e.X, e.Y)))
    End Sub

#End Region

#End Region

End Class
