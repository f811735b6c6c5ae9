Imports System.Windows.Forms
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Exceptions Events"

    ''' <summary>
    ''' Adds seven items under the parent menu in three groups: "&gt;=" and "&lt;=", then "&gt;" and
    ''' "&lt;", then "=" and "&lt;&gt;", then a custom item. Each caption joins the cell data with
    ''' its CellExcWeight formatted by ToString under the current culture.
    ''' </summary>
    Private Sub PrepareExceptionsMenus(ByRef MyParentMenu As ToolStripMenuItem, ByVal MyAdomdPivotCell As AdomdPivotCell)

        Dim menuItem As ToolStripMenuItem

        menuItem = New ToolStripMenuItem(MyAdomdPivotCell.Adomd_Data + " >= " + MyAdomdPivotCell.CellExcWeight.ToString, Nothing, AddressOf Me.ExceptionCellMaxMoreClicked)

        AddAdomdDataToMenuItem(menuItem, MyAdomdPivotCell)

        MyParentMenu.DropDownItems.Add(menuItem)

        menuItem = New ToolStripMenuItem(MyAdomdPivotCell.Adomd_Data + " <= " + MyAdomdPivotCell.CellExcWeight.ToString, Nothing, AddressOf Me.ExceptionCellMinMoreClicked)

        AddAdomdDataToMenuItem(menuItem, MyAdomdPivotCell)

        MyParentMenu.DropDownItems.Add(menuItem)

        MyParentMenu.DropDownItems.Add(New ToolStripSeparator)

        menuItem = New ToolStripMenuItem(MyAdomdPivotCell.Adomd_Data + " > " + MyAdomdPivotCell.CellExcWeight.ToString, Nothing, AddressOf Me.ExceptionCellMaxClicked)

        AddAdomdDataToMenuItem(menuItem, MyAdomdPivotCell)

        MyParentMenu.DropDownItems.Add(menuItem)

        menuItem = New ToolStripMenuItem(MyAdomdPivotCell.Adomd_Data + " < " + MyAdomdPivotCell.CellExcWeight.ToString, Nothing, AddressOf Me.ExceptionCellMinClicked)

        AddAdomdDataToMenuItem(menuItem, MyAdomdPivotCell)

        MyParentMenu.DropDownItems.Add(menuItem)

        MyParentMenu.DropDownItems.Add(New ToolStripSeparator)

        menuItem = New ToolStripMenuItem(MyAdomdPivotCell.Adomd_Data + " = " + MyAdomdPivotCell.CellExcWeight.ToString, Nothing, AddressOf Me.ExceptionCellEqualClicked)

        AddAdomdDataToMenuItem(menuItem, MyAdomdPivotCell)

        MyParentMenu.DropDownItems.Add(menuItem)

        menuItem = New ToolStripMenuItem(MyAdomdPivotCell.Adomd_Data + " <> " + MyAdomdPivotCell.CellExcWeight.ToString, Nothing, AddressOf Me.ExceptionCellNotEqualClicked)

        AddAdomdDataToMenuItem(menuItem, MyAdomdPivotCell)

        MyParentMenu.DropDownItems.Add(menuItem)

        MyParentMenu.DropDownItems.Add(New ToolStripSeparator)

        menuItem = New ToolStripMenuItem(MyAdomdPivotCell.Adomd_Data + " ... ", Nothing, AddressOf Me.ExceptionCellCustomClicked)

        AddAdomdDataToMenuItem(menuItem, MyAdomdPivotCell)

        MyParentMenu.DropDownItems.Add(menuItem)

    End Sub

#End Region

#Region "Collapse and Expand"

    Private Sub OnMenuInternalCollapseSet(ByVal MySender As Object, ByVal e As EventArgs)

        Dim MyTag As ToolStripMenuItem
        Dim MyTagMember As Member
        Dim IsError As Boolean
        Dim MyLevel As Cydalio.Connectors.Olap.Level
        Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim MyHeirarchy As Cydalio.OlapParser.ParserHierarchy
        Dim MyPivotMember As PivotMember

        Dim CMD As String

        Dim AxisIndex As PivotAxisIndex

        If MySender Is Nothing Then Exit Sub

        ' Exact type match: a subclass of ToolStripMenuItem is rejected here.
        If MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub

        MyTag = DirectCast(MySender, System.Windows.Forms.ToolStripMenuItem)

        IsError = MyTag Is Nothing
        If Not IsError Then IsError = MyTag.Tag Is Nothing

        If IsError Then Exit Sub

        CMD = ""

        ' Exact type match on the Tag as well; any other tag leaves CMD empty.
        If MyTag.Tag.GetType Is GetType(Member) Then

            MyTagMember = DirectCast(MyTag.Tag, Member)

            AxisIndex = GetTableAxisIndex(MyTagMember)

            ' Only members found on the column or row axis can be collapsed.
            IsError = AxisIndex = PivotAxisIndex.PivotNone

            If IsError Then Exit Sub

            MyHierarchy = AdomdHelper.GetParentHeirarchy(Cube, MyTagMember)

            MyHeirarchy = Nothing

            MyLevel = AdomdHelper.GetParentLevel(Cube, MyTagMember)

            IsError = MyLevel Is Nothing

            If IsError Then Exit Sub

            ' A member on the top level has no parent level, so there is nothing to collapse to
            ' and the click is ignored.
            IsError = MyLevel.ParentLevel Is Nothing

            If IsError Then Exit Sub

            ' Appending ".Parent" to the unique name turns the member into its parent in the
            ' query, e.g. "[Geo].[City].[X]" becomes "[Geo].[City].[X].Parent", tagged with the
            ' parent level.
            MyPivotMember = New PivotMember(MyTagMember.UniqueName & ".Parent", MyTagMember.Name, AxisIndex, MyLevel.ParentLevel)

            Select Case AxisIndex
                Case PivotAxisIndex.PivotC
                    MyHeirarchy = DirectCast(PivotQuery.QueryAxisColumn.Hierarchy(MyHierarchy.Hierarchy), Cydalio.OlapParser.ParserHierarchy)
                    ' The whole set of this hierarchy on the column axis is replaced by the single
                    ' parent member. The axis is rebuilt before the MDX text is read from the
                    ' builder.
                    PivotQuery.QueryAxisColumn.ReplaceSet(MyHierarchy, New Cydalio.OlapParser.ParserObject(MyPivotMember))
                    PivotQuery.QueryAxisColumn.Rebuild(AxisIndex, False)
                    CMD = mvarParserBuilder.MDX
                Case PivotAxisIndex.PivotR
                    MyHeirarchy = DirectCast(PivotQuery.QueryAxisRow.Hierarchy(MyHierarchy.Hierarchy), Cydalio.OlapParser.ParserHierarchy)
                    PivotQuery.QueryAxisRow.ReplaceSet(MyHierarchy, New Cydalio.OlapParser.ParserObject(MyPivotMember))
                    PivotQuery.QueryAxisRow.Rebuild(AxisIndex, False)
                    CMD = mvarParserBuilder.MDX
            End Select

        End If

        ' CMD stays empty when the tag is not a Member or the axis is neither column nor row, and
        ' no query runs then.
        If String.IsNullOrEmpty(CMD) Then Exit Sub

        ExecuteQuery(CMD, False)

    End Sub

    Private Sub OnMenuInternalCollapseMember(ByVal MySender As Object, ByVal e As EventArgs)

        Dim MyTag As ToolStripMenuItem

        Dim IsError As Boolean

        If MySender Is Nothing Then Exit Sub

        If MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub

        MyTag = DirectCast(MySender, System.Windows.Forms.ToolStripMenuItem)

        IsError = MyTag Is Nothing
        If Not IsError Then IsError = MyTag.Tag Is Nothing

        If IsError Then Exit Sub

        ' The tag is passed on as it stands, whatever its type.
        ExecuteOperation(PivotTableOperations.CollapseMember, MyTag.Tag)

    End Sub

    ''' <summary>
    ''' The clicked item's Tag must be the target Level, and its OwnerItem's Tag must be the Member
    ''' to expand, so this handler only works on an item placed inside a member's submenu.
    ''' </summary>
    Private Sub ExpandSetDescendantLevelExt(ByVal MySender As Object, ByVal e As EventArgs)

        Dim MyTagLevel As Cydalio.Connectors.Olap.Level
        Dim CMD As String
        Dim ExtMenuItem As System.Windows.Forms.ToolStripMenuItem
        Dim MyTagHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim MyMember As Member

        Dim MyHeirarchy As Cydalio.OlapParser.ParserHierarchy

        Dim AxisIndex As PivotAxisIndex

        Dim MyPivotMember As PivotMember

        Dim MyPivotMember2 As PivotMember

        Dim IsError As Boolean

        If MySender Is Nothing Then Exit Sub

        If MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub

        ExtMenuItem = DirectCast(MySender, System.Windows.Forms.ToolStripMenuItem)

        IsError = ExtMenuItem Is Nothing

        If IsError Then Exit Sub

        IsError = ExtMenuItem.Tag Is Nothing

        If IsError Then Exit Sub

        If ExtMenuItem.Tag.GetType IsNot GetType(Cydalio.Connectors.Olap.Level) Then Exit Sub

        If ExtMenuItem.OwnerItem Is Nothing Then Exit Sub

        If ExtMenuItem.OwnerItem.Tag Is Nothing Then Exit Sub

        MyTagLevel = DirectCast(ExtMenuItem.Tag, Cydalio.Connectors.Olap.Level)

        CMD = ""

        ' Only a Member on the owner item leads to a query; any other owner tag leaves CMD empty.
        If ExtMenuItem.OwnerItem.Tag.GetType Is GetType(Member) Then

            MyMember = DirectCast(ExtMenuItem.OwnerItem.Tag, Member)

            AxisIndex = GetTableAxisIndex(MyMember)

            IsError = AxisIndex = PivotAxisIndex.PivotNone

            If IsError Then Exit Sub

            MyTagHierarchy = AdomdHelper.GetParentHeirarchy(Cube, MyMember)

            MyHeirarchy = Nothing

            Select Case AxisIndex

                Case PivotAxisIndex.PivotC

                    MyHeirarchy = DirectCast(PivotQuery.QueryAxisColumn.Hierarchy(MyTagHierarchy.Hierarchy), Cydalio.OlapParser.ParserHierarchy)

                    ' The member keeps its own unique name and level. The chosen level is stored
                    ' in DescendantLevel so the rebuilt query expands it down to that level.
                    MyPivotMember2 = New PivotMember(MyMember.UniqueName, MyMember.Name, AxisIndex, AdomdHelper.GetParentLevel(Me.Cube, MyMember))

                    MyPivotMember2.DescendantLevel = MyTagLevel

                    MyHeirarchy.AddMember(MyPivotMember2, False)

                    PivotQuery.QueryAxisColumn.Rebuild(AxisIndex, False)

                    CMD = mvarParserBuilder.MDX

                Case PivotAxisIndex.PivotR

                    MyHeirarchy = DirectCast(PivotQuery.QueryAxisRow.Hierarchy(MyTagHierarchy.Hierarchy), Cydalio.OlapParser.ParserHierarchy)

                    MyPivotMember = New PivotMember(MyMember.UniqueName, MyMember.Name, AxisIndex, AdomdHelper.GetParentLevel(Me.Cube, MyMember))

                    MyPivotMember.DescendantLevel = MyTagLevel

                    MyHeirarchy.AddMember(MyPivotMember, False)

                    PivotQuery.QueryAxisRow.Rebuild(AxisIndex, False)

                    CMD = mvarParserBuilder.MDX

            End Select

        End If

        If String.IsNullOrEmpty(CMD) Then Exit Sub

        ExecuteQuery(CMD, False)

    End Sub

#End Region

End Class
