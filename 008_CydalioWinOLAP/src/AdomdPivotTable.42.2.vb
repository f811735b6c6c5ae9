Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Drill Down to..."
    ''' <summary>
    ''' occurs when clicking the "Add Hierarchy to.." context menu item.
    ''' </summary>
    Protected Overrides Sub OnHierarchyClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MySql As String

        ' The Select Case below calls Tag.GetType, which would throw on Nothing, so an
        ' untagged menu is dropped here.
        If MenuDrillDowntoLevel.Tag Is Nothing Then Exit Sub

        MySql = String.Empty

        ' Cases are tried in order and compare exact types with Is, so a subclass of Member,
        ' Hierarchy or PivotMember matches none of them and falls to Case Else.
        Select Case True

            Case MenuDrillDowntoLevel.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                'Process a drill-to-level request for a cube member
                Dim myParentHierarchy As Hierarchy
                Dim d As Microsoft.AnalysisServices.AdomdClient.Member
                Dim MyMenu As System.Windows.Forms.ToolStripMenuItem
                Dim myParserObjects As ParserObjects
                Dim myHierarchyAxisIndex As PivotAxisIndex
                Dim myPivotMember As PivotMember
                Dim myAxisHierarchy As Hierarchy

                ' CType throws on a sender of another type; the Nothing check only catches a
                ' null sender.
                MyMenu = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
                If MyMenu Is Nothing Then Exit Sub
                If MyMenu.Tag Is Nothing Then Exit Sub
                ' The clicked item must carry exactly a Hierarchy; it supplies the parser
                ' objects, not the hierarchy added to the axis.
                If Not MyMenu.Tag.GetType Is GetType(Hierarchy) Then Exit Sub

                d = CType(MenuDrillDowntoLevel.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
                myAxisHierarchy = CType(MyMenu.Tag, Hierarchy)

                myParserObjects = New ParserObjects
                myParserObjects = CType(GetParserObjects(myAxisHierarchy), ParserObjects)
                ' An empty result means nothing can be added, so the table is left untouched.
                If myParserObjects.Count <= 0 Then Exit Sub

                ' For a cube member, the hierarchy added to the axis is the member's parent
                ' hierarchy, not the one on the clicked item.
                myParentHierarchy = AdomdHelper.GetParentHeirarchy(CubeSource, d)

                ' All exits come before the filter axis is changed, so an early return leaves
                ' the table as it was.
                myHierarchyAxisIndex = GetTableAxisIndex(d)
                If myHierarchyAxisIndex = PivotAxisIndex.Unknown Then Exit Sub

                'Filter on the member being drilled
                myPivotMember = New PivotMember(d.UniqueName, d.Caption, PivotAxisIndex.None, AdomdHelper.GetParentLevel(CubeSource, d))
                ' The filter and dirty flag are set before the axis Refresh and before
                ' mvarParserBuilder.Sql is read.
                MyTable.FilterAxis.ParserObjects.Add(New ParserObject(myPivotMember))
                MyTable.FilterAxis.IsDirty = True

                ' Only Column and Row build a query. Any other index leaves MySql empty, so no
                ' query runs, though the filter member added above stays.
                Select Case myHierarchyAxisIndex
                    Case PivotAxisIndex.Column
                        MyTable.ColumnAxis.AddHierarchy(myParentHierarchy, myParserObjects)
                        MyTable.ColumnAxis.Refresh(myHierarchyAxisIndex, False)
                        MySql = mvarParserBuilder.Sql

                    Case PivotAxisIndex.Row
                        MyTable.RowAxis.AddHierarchy(myParentHierarchy, myParserObjects)
                        MyTable.RowAxis.Refresh(myHierarchyAxisIndex, False)
                        MySql = mvarParserBuilder.Sql
                End Select

            ' Unlike the member cases, this case adds no filter member; the tagged hierarchy
            ' itself goes onto its axis.
            Case MenuDrillDowntoLevel.Tag.GetType Is GetType(Hierarchy)
                'Process a drill-to-hierarchy request
                Dim myHierarchy As Hierarchy
                Dim MyMenu As System.Windows.Forms.ToolStripMenuItem
                Dim myParserObjects As ParserObjects
                Dim myHierarchyAxisIndex As PivotAxisIndex
                Dim myAxisHierarchy As Hierarchy

                myHierarchy = CType(MenuDrillDowntoLevel.Tag, Hierarchy)

                MyMenu = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
                If MyMenu Is Nothing Then Exit Sub
                If MyMenu.Tag Is Nothing Then Exit Sub
                If Not MyMenu.Tag.GetType Is GetType(Hierarchy) Then Exit Sub

                myAxisHierarchy = CType(MyMenu.Tag, Hierarchy)

                myParserObjects = New ParserObjects
                myParserObjects = CType(GetParserObjects(myAxisHierarchy), ParserObjects)
                If myParserObjects.Count <= 0 Then Exit Sub

                myHierarchyAxisIndex = GetTableAxisIndex(myHierarchy)
                If myHierarchyAxisIndex = PivotAxisIndex.Unknown Then Exit Sub

                Select Case myHierarchyAxisIndex
                    Case PivotAxisIndex.Row
                        MyTable.RowAxis.AddHierarchy(myHierarchy, myParserObjects)
                        MyTable.RowAxis.Refresh(myHierarchyAxisIndex, False)
                        MySql = mvarParserBuilder.Sql

                    Case PivotAxisIndex.Column
                        MyTable.ColumnAxis.AddHierarchy(myHierarchy, myParserObjects)
                        MyTable.ColumnAxis.Refresh(myHierarchyAxisIndex, False)
                        MySql = mvarParserBuilder.Sql
                End Select

            Case MenuDrillDowntoLevel.Tag.GetType Is GetType(PivotMember)
                'Process a drill-to-member request
                Dim myPivotMember As PivotMember
                Dim myHierarchy As Hierarchy
                Dim MyMenu As System.Windows.Forms.ToolStripMenuItem
                Dim myParserObjects As ParserObjects
                Dim myHierarchyAxisIndex As PivotAxisIndex
                Dim myAxisHierarchy As Hierarchy

                myPivotMember = CType(MenuDrillDowntoLevel.Tag, PivotMember)
                myHierarchy = myPivotMember.Hierarchy

                MyMenu = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
                If MyMenu Is Nothing Then Exit Sub
                If MyMenu.Tag Is Nothing Then Exit Sub
                If Not MyMenu.Tag.GetType Is GetType(Hierarchy) Then Exit Sub

                myParserObjects = New ParserObjects
                myAxisHierarchy = CType(MyMenu.Tag, Hierarchy)
                myParserObjects = CType(GetParserObjects(myAxisHierarchy), ParserObjects)
                If myParserObjects.Count <= 0 Then Exit Sub

                ' A PivotMember carries its own axis index, so no table lookup is needed.
                myHierarchyAxisIndex = myPivotMember.AxisIndex
                If myHierarchyAxisIndex = PivotAxisIndex.Unknown Then Exit Sub

                'Indicate that the current member is being drilled
                MyTable.FilterAxis.ParserObjects.Add(New ParserObject(myPivotMember))
                MyTable.FilterAxis.IsDirty = True

                Select Case myHierarchyAxisIndex
                    Case PivotAxisIndex.Column
                        MyTable.ColumnAxis.AddHierarchy(myHierarchy, myParserObjects)
                        MyTable.ColumnAxis.Refresh(myHierarchyAxisIndex, False)
                        MySql = mvarParserBuilder.Sql

                    Case PivotAxisIndex.Row
                        MyTable.RowAxis.AddHierarchy(myHierarchy, myParserObjects)
                        MyTable.RowAxis.Refresh(myHierarchyAxisIndex, False)
                        MySql = mvarParserBuilder.Sql
                End Select

            Case Else
                Exit Sub
        End Select

        ' Reached with an empty string when no Row or Column case ran.
        If String.IsNullOrEmpty(MySql) Then Exit Sub

        ExecuteQuery(MySql, False)

    End Sub
#End Region

#Region "QuickViews"

#Region "ToolStrip"
    ''' <summary>
    ''' Builds the tooltip markup for the cell under the mouse. An empty string means no
    ''' tooltip.
    ''' </summary>
    Protected Function GetToolStripString(ByRef MyCell As Microsoft.AnalysisServices.AdomdClient.Cell, ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer) As String

        Dim myPivotCell As AdomdPivotCell
        Dim MyString As String
        Dim MyPropertyString As String
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim myColumnMember As Microsoft.AnalysisServices.AdomdClient.Member

        If Not ShowToolTips Then Return String.Empty
        If CurrentCellSet Is Nothing Then Return String.Empty
        ' Only positions greater than zero are looked up; zero or negative values give no
        ' tooltip.
        If Not MyMouseRow > 0 Then Return String.Empty
        If Not MyMouseCol > 0 Then Return String.Empty

        ' CType throws if GetPivotCell returns a cell of another type.
        myPivotCell = CType(GetPivotCell(MyMouseRow, MyMouseCol), AdomdPivotCell)
        If myPivotCell Is Nothing Then Return String.Empty
        ' The title needs the measure caption, so a cell without a measure gets no tooltip.
        If myPivotCell.Measure Is Nothing Then Return String.Empty

        MyString = String.Empty

        '===== START TITLE SECTION
        MyString = MyString & "<table><tr><td><parm><img src='res://Measure'></parm></td>"
        MyString = MyString & "<td><parm></parm></td>"
        MyString = MyString & "<td><b><parm>@Title</parm></b></td></tr></table>"
        ' At this point only the title fragment has been built, so the replace cannot touch
        ' text added later. The caption is inserted as is.
        MyString = Replace(MyString, "@Title", myPivotCell.Measure.Caption)

        'Display the cell value if present
        If Not myPivotCell.Cell Is Nothing Then
            ' An empty formatted value skips the whole value table.
            If Not String.IsNullOrEmpty(myPivotCell.Cell.FormattedValue) Then
                MyString = MyString & "<table>"

                MyPropertyString = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                ' The name is replaced before the value, so an "@PropertyName" inside the
                ' value text stays unchanged.
                MyPropertyString = Replace(MyPropertyString, "@PropertyName", "Value")
                MyPropertyString = Replace(MyPropertyString, "@PropertyValue", myPivotCell.Cell.FormattedValue)

                MyString = MyString & MyPropertyString
                MyString = MyString & "</table>"
            End If
        End If

        '===== START MEMBERS SECTION
        If myPivotCell.RowMembers.Count > 0 Then

            MyString = MyString & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
            MyString = MyString & "<li>Row Members"
            MyString = MyString & "<ul>"

            For Each MyMember In myPivotCell.RowMembers
                MyString = MyString & "<li><b>" & MyMember.Caption & "</b></li>"
            Next

            MyString = MyString & "</ul>"
            MyString = MyString & "</li>"
        End If

        If myPivotCell.ColumnMembers.Count > 0 Then

            MyString = MyString & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
            MyString = MyString & "<li>Column Members"
            MyString = MyString & "<ul>"

            For Each myColumnMember In myPivotCell.ColumnMembers
                MyString = MyString & "<li><b>" & myColumnMember.Caption & "</b></li>"
            Next

            MyString = MyString & "</ul>"
            MyString = MyString & "</li>"
        End If
        '===== END MEMBERS SECTION

        'Display Cell Properties if present
        If Not myPivotCell.PropertyList Is Nothing Then
            MyString = MyString & myPivotCell.PropertyList.ToHtml()
        End If

        Return MyString
    End Function
#End Region

#End Region

End Class
