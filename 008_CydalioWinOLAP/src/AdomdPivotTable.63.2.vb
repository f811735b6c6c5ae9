' Builds the right-click "Create measure" menu for a pivot-table cell and handles its
' simple-measure entries. PrepareCalculatedMeasureMenus returns a tree of ToolStripMenuItems whose
' clickable items carry either the clicked cell member or a target hierarchy in Tag, each wired to
' a handler of this class. OnMenuCreateSimpleMeasure is one of those handlers. It reads the Member
' back from Tag and picks an operator by matching the clicked item's caption against the same
' localized messages. It then runs DialogCalculatedMemberSimple, adds the result to the row or
' column layout and re-executes the query. Captions and Tag values set by the builder are what the
' handler relies on, so the two must change together.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports System.Windows.Forms
Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Adomd
Imports C1.Win.C1Command
Imports Cydalio.Connectors.Olap.Filters

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Private methods"
    ''' <summary>
    ''' Returns Nothing only when no cell member is given. Otherwise it always returns the "Create
    ''' measure" item, which may end up empty if building the submenus throws. MyCPQueryHierarchies
    ''' decides whether the comparison submenus appear, and only its first hierarchy is used.
    ''' </summary>
    Private Function PrepareCalculatedMeasureMenus(ByVal MyCellMember As Member, ByVal MyCPQueryHierarchies As Cydalio.Connectors.Olap.Hierarchies) As System.Windows.Forms.ToolStripMenuItem
        ' Unique name of the cell member. It is appended to the "Simple measure (...)" captions in
        ' the comparison submenus.
        Dim UniqueName As String = ""

        ' Guard before any menu object is created, so callers must handle a Nothing result as "no
        ' menu" rather than an empty one.
        If MyCellMember Is Nothing Then Return Nothing

        Dim MyCalculatedMenu As New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE", "Create measure"))

        Try
            ' Get axis for the cell member
            Dim MyAxisIndex As PivotAxisIndex = GetTableAxisIndex(MyCellMember)

            UniqueName = MyCellMember.UniqueName

            MyCalculatedMenu.DropDownItems.Clear()

            ' Always create simple measure
            Dim MySimpleMeasureMenu As New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_SIMPLE", "Simple measure"))
            ' The simple-measure submenu is added unconditionally. Its six children below differ
            ' only in caption, and all share the OnMenuCreateSimpleMeasure handler.
            MyCalculatedMenu.DropDownItems.Add(MySimpleMeasureMenu)

            ' Add menus according to type
            Dim MyMeasureCurrent As ToolStripMenuItem = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_CURRENT", "Current"), Nothing, AddressOf OnMenuCreateSimpleMeasure)
            ' Tag carries the clicked member to the handler. OnMenuCreateSimpleMeasure returns
            ' silently if Tag is not exactly a Member, so these assignments must stay.
            MyMeasureCurrent.Tag = MyCellMember : MySimpleMeasureMenu.DropDownItems.Add(MyMeasureCurrent)

            MyMeasureCurrent = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_PLUS", "Plus"), Nothing, AddressOf OnMenuCreateSimpleMeasure)
            MyMeasureCurrent.Tag = MyCellMember : MySimpleMeasureMenu.DropDownItems.Add(MyMeasureCurrent)

            MyMeasureCurrent = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_MINUS", "Minus"), Nothing, AddressOf OnMenuCreateSimpleMeasure)
            MyMeasureCurrent.Tag = MyCellMember : MySimpleMeasureMenu.DropDownItems.Add(MyMeasureCurrent)

            MyMeasureCurrent = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_MULTIPLY", "Multiply"), Nothing, AddressOf OnMenuCreateSimpleMeasure)
            MyMeasureCurrent.Tag = MyCellMember : MySimpleMeasureMenu.DropDownItems.Add(MyMeasureCurrent)

            MyMeasureCurrent = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_DIVIDE", "Divide"), Nothing, AddressOf OnMenuCreateSimpleMeasure)
            MyMeasureCurrent.Tag = MyCellMember : MySimpleMeasureMenu.DropDownItems.Add(MyMeasureCurrent)

            MyMeasureCurrent = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_PARENT", "Parent"), Nothing, AddressOf OnMenuCreateSimpleMeasure)
            MyMeasureCurrent.Tag = MyCellMember : MySimpleMeasureMenu.DropDownItems.Add(MyMeasureCurrent)

            ' Create custom Measure
            MyCalculatedMenu.DropDownItems.Add(New ToolStripSeparator)
            ' Custom measure gets its own handler but receives the same cell member through Tag.
            Dim MyCustomMeasure As ToolStripMenuItem = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_CUSTOM", "Custom measure..."), Nothing, AddressOf OnMenuCreateCustomMeasure)
            MyCustomMeasure.Tag = MyCellMember : MyCalculatedMenu.DropDownItems.Add(MyCustomMeasure)

            ' Calculate percent depending on column or row 
            If QueryDefinition IsNot Nothing AndAlso QueryDefinition.Hierarchies.Count > 1 Then
                Select Case MyAxisIndex
                    Case PivotAxisIndex.PivotRow
                        MyCalculatedMenu.DropDownItems.Add(New ToolStripSeparator)
                        Dim MyPercentTo As ToolStripMenuItem = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_PERCENT_PARENT", "Contribute parent"))
                        MyCalculatedMenu.DropDownItems.Add(MyPercentTo)

                        Dim MyPercent As ToolStripMenuItem = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_PERCENT_ROW", "Contribute to row"), Nothing, AddressOf OnPercentToParent)
                        MyPercent.Tag = MyCellMember : MyPercentTo.DropDownItems.Add(MyPercent)

                    Case PivotAxisIndex.PivotColumn
                        MyCalculatedMenu.DropDownItems.Add(New ToolStripSeparator)
                        Dim MyPercentTo As ToolStripMenuItem = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_PERCENT_PARENT", "Contribute parent"))
                        MyCalculatedMenu.DropDownItems.Add(MyPercentTo)

                        Dim MyPercent As ToolStripMenuItem = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_PERCENT_COLUMN", "Contribute to column"), Nothing, AddressOf OnPercentToParent)
                        MyPercent.Tag = MyCellMember : MyPercentTo.DropDownItems.Add(MyPercent)
                End Select
            End If

            ' Get target hierarchy (for comparison)
            If MyCPQueryHierarchies IsNot Nothing AndAlso MyCPQueryHierarchies.Count > 0 Then

                ' Get Target Hierarchy (only work with the FIRST hierarchy in the column section
                Dim MyTargetHierarchy As Cydalio.Connectors.Olap.Hierarchy = Nothing
                ' Takes the first hierarchy in enumeration order and stops. For example, with
                ' hierarchies {Time, Product} only Time becomes the comparison target.
                For Each item As Cydalio.Connectors.Olap.Hierarchy In MyCPQueryHierarchies
                    If MyTargetHierarchy Is Nothing Then
                        MyTargetHierarchy = item
                        Exit For
                    End If
                Next

                ' Stays Nothing only if the collection yields no item despite a positive Count. In
                ' that case no comparison menu is built.
                If MyTargetHierarchy IsNot Nothing Then

                    ' Comparison measures
                    If QueryDefinition.Measures.Count > 1 Then

                        ' With more than one measure in the query, each comparison kind becomes a
                        ' submenu instead of a direct command.
                        Dim MyMeasureCompare As ToolStripMenuItem

                        ' Create common menus 
                        ' Differences 
                        MyCalculatedMenu.DropDownItems.Add(New ToolStripSeparator)
                        MyMeasureCompare = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_COMPARE_MEASURES", "Compare measure"))
                        MyCalculatedMenu.DropDownItems.Add(MyMeasureCompare)
                        MyMeasureCompare.Tag = MyCellMember

                        ' MySimpleMeasureMenu is reused here as a scratch variable. The
                        ' simple-measure submenu built earlier is already attached, so reassigning
                        ' it does not remove it.
                        MySimpleMeasureMenu = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_DIFFERENCE_SIMPLE", "Difference"))
                        MySimpleMeasureMenu.DropDownItems.Add(New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_SIMPLE", "Simple measure") & " (" & UniqueName & ")", Nothing, AddressOf OnMeasureDifferenceSimple))
                        ' Index 0 is the "Simple measure (name)" item just added. It gets the
                        ' target hierarchy, while the parent submenu gets the cell member further
                        ' down.
                        MySimpleMeasureMenu.DropDownItems(0).Tag = MyTargetHierarchy
                        MySimpleMeasureMenu.DropDownItems.Add(New ToolStripSeparator)
                        ' The "Difference only" items get no Tag of their own. Only their parent
                        ' submenu is tagged with the cell member.
                        MySimpleMeasureMenu.DropDownItems.Add(New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_DIFFERENCE_ONLY", "Difference only"), Nothing, AddressOf OnDifferenceOnly))
                        MySimpleMeasureMenu.Tag = MyCellMember
                        MyMeasureCompare.DropDownItems.Add(MySimpleMeasureMenu)

                        MySimpleMeasureMenu = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_PERCENT_DIFFERENCE", "Percent"))
                        MySimpleMeasureMenu.DropDownItems.Add(New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_SIMPLE", "Simple measure") & " (" & UniqueName & ")", Nothing, AddressOf OnMeasureDifferencePercent))
                        MySimpleMeasureMenu.DropDownItems(0).Tag = MyTargetHierarchy
                        MySimpleMeasureMenu.DropDownItems.Add(New ToolStripSeparator)
                        MySimpleMeasureMenu.DropDownItems.Add(New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_DIFFERENCE_ONLY", "Difference only"), Nothing, AddressOf OnDifferencePercent))
                        MySimpleMeasureMenu.Tag = MyCellMember
                        MyMeasureCompare.DropDownItems.Add(MySimpleMeasureMenu)

                        MySimpleMeasureMenu = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_DIFFERENCE_INDEX", "Index"))
                        MySimpleMeasureMenu.DropDownItems.Add(New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_SIMPLE", "Simple measure") & " (" & UniqueName & ")", Nothing, AddressOf OnMeasureDifferenceIndex))
                        MySimpleMeasureMenu.DropDownItems(0).Tag = MyTargetHierarchy
                        MySimpleMeasureMenu.DropDownItems.Add(New ToolStripSeparator)
                        MySimpleMeasureMenu.DropDownItems.Add(New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_DIFFERENCE_ONLY", "Difference only"), Nothing, AddressOf OnDifferenceIndex))
                        MySimpleMeasureMenu.Tag = MyCellMember
                        MyMeasureCompare.DropDownItems.Add(MySimpleMeasureMenu)


                        ' DIFFERENCE
                        MyMeasureCompare.DropDownItems.Add(New ToolStripSeparator)
                        ' Standard difference follows the same three-item pattern (tagged simple
                        ' item, separator, untagged "Difference only"). It is placed after an
                        ' extra separator in the compare menu.
                        MySimpleMeasureMenu = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_DIFFERENCE", "Standard difference"))
                        MySimpleMeasureMenu.DropDownItems.Add(New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_SIMPLE", "Simple measure") & " (" & UniqueName & ")", Nothing, AddressOf OnMeasureDifference))
                        MySimpleMeasureMenu.DropDownItems(0).Tag = MyTargetHierarchy
                        MySimpleMeasureMenu.DropDownItems.Add(New ToolStripSeparator)
                        MySimpleMeasureMenu.DropDownItems.Add(New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_DIFFERENCE_ONLY", "Difference only"), Nothing, AddressOf OnDifference))
                        MySimpleMeasureMenu.Tag = MyCellMember
                        MyMeasureCompare.DropDownItems.Add(MySimpleMeasureMenu)
                    Else


                        ' With one measure or fewer, the same four comparison kinds are offered as
                        ' flat commands. Each is tagged with the target hierarchy instead of the
                        ' cell member.
                        Dim MyMeasureCompare As ToolStripMenuItem

                        ' Create common menus 
                        ' Differences 
                        MyCalculatedMenu.DropDownItems.Add(New ToolStripSeparator)
                        MyMeasureCompare = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_COMPARE_MEASURES", "Compare measure"))
                        MyCalculatedMenu.DropDownItems.Add(MyMeasureCompare)
                        MyMeasureCompare.Tag = MyCellMember

                        MySimpleMeasureMenu = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_DIFFERENCE_SIMPLE", "Difference"), Nothing, AddressOf OnMeasureDifferenceSimple) : MySimpleMeasureMenu.Tag = MyTargetHierarchy
                        MyMeasureCompare.DropDownItems.Add(MySimpleMeasureMenu)

                        MySimpleMeasureMenu = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_PERCENT_DIFFERENCE", "Percent"), Nothing, AddressOf OnMeasureDifferencePercent) : MySimpleMeasureMenu.Tag = MyTargetHierarchy
                        MyMeasureCompare.DropDownItems.Add(MySimpleMeasureMenu)

                        MySimpleMeasureMenu = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_DIFFERENCE_INDEX", "Index"), Nothing, AddressOf OnMeasureDifferenceIndex) : MySimpleMeasureMenu.Tag = MyTargetHierarchy
                        MyMeasureCompare.DropDownItems.Add(MySimpleMeasureMenu)

                        ' DIFFERENCE
                        MyMeasureCompare.DropDownItems.Add(New ToolStripSeparator)
                        MySimpleMeasureMenu = New ToolStripMenuItem(MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_DIFFERENCE", "Standard difference"), Nothing, AddressOf OnMeasureDifference) : MySimpleMeasureMenu.Tag = MyTargetHierarchy
                        MyMeasureCompare.DropDownItems.Add(MySimpleMeasureMenu)

                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception discards the partly built children but still returns the top item.
            ' Callers therefore get an empty "Create measure" entry rather than Nothing.
            MyCalculatedMenu.DropDownItems.Clear()
        End Try

        Return MyCalculatedMenu
    End Function

    ''' <summary>
    ''' Handler for the six simple-measure items. It returns silently on any unexpected sender or
    ''' Tag, or when the hierarchy or axis cannot be resolved. It also returns when the dialog is
    ''' cancelled or produces no formula text, without touching the layout in that last case.
    ''' </summary>
    Private Sub OnMenuCreateSimpleMeasure(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyMenu As ToolStripMenuItem
        Dim MyCellMember As Member
        Dim MyQueryDefinition As Cydalio.Connectors.Olap.Cube = Me.QueryDefinition

        Dim MyCalculatedMember As CalculatedMember = Nothing

        If MySender Is Nothing Then Return
        ' The sender must be exactly a ToolStripMenuItem. A subclass instance fails this Is
        ' comparison and the handler returns.
        If MySender.GetType Is GetType(ToolStripMenuItem) = False Then Return
        MyMenu = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        If MyMenu Is Nothing Then Return

        If MyMenu.Tag Is Nothing Then Return

        ' Exact type match again, so a Tag holding a subclass of Member is ignored rather than
        ' cast.
        If MyMenu.Tag.GetType Is GetType(Member) Then
            MyCellMember = CType(MyMenu.Tag, Member)
        Else
            Return
        End If

        ' Get hierarchy for parent member
        Dim MyDimensionCurrent As Cydalio.Connectors.Olap.Hierarchy = AdomdHelper.GetParentHeirarchy(MyQueryDefinition, MyCellMember)
        ' The dialog is built around this hierarchy, and its axis later decides where the new
        ' member goes. Without it there is nothing to build on.
        If MyDimensionCurrent Is Nothing Then Return

        Dim MyDialogMeasure As Cydalio.Win.OLAP.Source.DialogCalculatedMemberSimple
        ' Created outside the Try, so the Finally always has an instance to dispose once the Try
        ' is entered.
        MyDialogMeasure = New Cydalio.Win.OLAP.Source.DialogCalculatedMemberSimple(MyDimensionCurrent, Me.SmallImageList, Me.MsgManager)
        Try
            Dim MySimpleMeasureName As String = MyMenu.Text

            ' The operator is chosen by comparing the clicked caption with the same localized
            ' messages used when the menu was built. A changed message key or text makes the item
            ' fall through to None.
            If MySimpleMeasureName = MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_CURRENT", "Current") Then
                MyDialogMeasure.ConnectorCurrent = Cydalio.Win.OLAP.Source.DialogCalculatedMemberSimple.ConnectorEnum.None
            ElseIf MySimpleMeasureName = MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_PLUS", "Plus") Then
                MyDialogMeasure.ConnectorCurrent = Cydalio.Win.OLAP.Source.DialogCalculatedMemberSimple.ConnectorEnum.Add
            ElseIf MySimpleMeasureName = MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_MINUS", "Minus") Then
                MyDialogMeasure.ConnectorCurrent = Cydalio.Win.OLAP.Source.DialogCalculatedMemberSimple.ConnectorEnum.Subtract
            ElseIf MySimpleMeasureName = MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_MULTIPLY", "Multiply") Then
                MyDialogMeasure.ConnectorCurrent = Cydalio.Win.OLAP.Source.DialogCalculatedMemberSimple.ConnectorEnum.Multiply
            ElseIf MySimpleMeasureName = MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_DIVIDE", "Divide") Then
                MyDialogMeasure.ConnectorCurrent = Cydalio.Win.OLAP.Source.DialogCalculatedMemberSimple.ConnectorEnum.Divide
            ElseIf MySimpleMeasureName = MsgManager.GetMessage("DATA_CONTEXT_MENU_CALCULATED_MEASURE_PARENT", "Parent") Then
                MyDialogMeasure.ConnectorCurrent = Cydalio.Win.OLAP.Source.DialogCalculatedMemberSimple.ConnectorEnum.Parent
            Else
                ' Any caption not recognised above, including one from another menu sharing this
                ' handler, opens the dialog with no connector preselected.
                MyDialogMeasure.ConnectorCurrent = Cydalio.Win.OLAP.Source.DialogCalculatedMemberSimple.ConnectorEnum.None
            End If

            ' Only an OK result yields a calculated member. Cancel leaves MyCalculatedMember as
            ' Nothing, and the handler stops after disposal.
            If MyDialogMeasure.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                MyCalculatedMember = CType(MyDialogMeasure.Object, CalculatedMember)
            End If
        Finally
            ' Disposal happens whether the dialog returned OK, was cancelled, or threw while the
            ' connector was being set.
            If MyDialogMeasure IsNot Nothing Then MyDialogMeasure.Dispose()
        End Try

        If MyCalculatedMember Is Nothing Then Return

        ' The axis is looked up from the hierarchy, not the cell member. The new member therefore
        ' joins whichever axis that hierarchy is on, and a hierarchy on neither axis aborts the
        ' change.
        Dim MyAxisIndex As PivotAxisIndex = GetTableAxisIndex(MyDimensionCurrent)
        If MyAxisIndex = PivotAxisIndex.None Then Return

        Dim MyFormula As String = String.Empty

        Select Case MyAxisIndex
            Case PivotAxisIndex.PivotRow
                ' The new calculated member is appended to the row layout by unique name, and
                ' SetAxis is then called for that axis.
                Me.PivotLayout.Rows.Add(MyCalculatedMember.UniqueName, True)
                Me.PivotLayout.Rows.SetAxis(MyAxisIndex, False)
                ' The formula is taken from mvarParserBuilder with CStr only after the layout
                ' change. It is read the same way in both axis branches.
                MyFormula = CStr(mvarParserBuilder)
            Case PivotAxisIndex.PivotColumn
                Me.PivotLayout.Columns.Add(MyCalculatedMember.UniqueName, True)
                Me.PivotLayout.Columns.SetAxis(MyAxisIndex, False)
                MyFormula = CStr(mvarParserBuilder)
        End Select

        '========

        If String.IsNullOrEmpty(MyFormula) Then Return
        ' Runs the query text produced above. The query is skipped when that text is null or
        ' empty, even though the layout was already changed.
        ExecuteQuery(MyFormula, False)
    End Sub

#End Region

End Class
