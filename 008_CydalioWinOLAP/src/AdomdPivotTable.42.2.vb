' Builds the markup for a tooltip about the pivot cell under the mouse. It starts with the measure
' caption as a title and adds the cell's formatted value when there is one. It then lists the
' captions of the cell's row members and column members under separators. Every guard that fails,
' such as tooltips being off, no cell set being loaded, or no cell or measure at the position,
' yields an empty string, which callers can treat as "show nothing".
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Drill Down to..."
#End Region

#Region "QuickViews"

#Region "ToolStrip"
    Protected Overloads Function GetToolStripString(ByRef MyCell As Microsoft.AnalysisServices.AdomdClient.Cell, ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer) As String

        Dim myPivotCell As AdomdPivotCell
        Dim MyString As String
        Dim MyPropertyString As String
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim myColumnMember As Microsoft.AnalysisServices.AdomdClient.Member

        If Not ShowToolTips Then Return String.Empty
        If mvarCellSet Is Nothing Then Return String.Empty
        ' The mouse row and column must both be at least 1; zero or negative positions return
        ' empty before any cell lookup.
        If Not MyMouseRow > 0 Then Return String.Empty
        If Not MyMouseCol > 0 Then Return String.Empty

        ' The cast assumes the cell at that position is an AdomdPivotCell; a cell without a
        ' measure still gets no tooltip.
        myPivotCell = CType(GetPivotCell(MyMouseRow, MyMouseCol), AdomdPivotCell)
        If myPivotCell Is Nothing Then Return String.Empty
        If myPivotCell.PivotMeasure Is Nothing Then Return String.Empty

        MyString = String.Empty

        '===== START TITLE SECTION
        MyString = MyString & "<table><tr><td><parm><img src='res://Measure'></parm></td>"
        MyString = MyString & "<td><parm></parm></td>"
        MyString = MyString & "<td><b><parm>@Title</parm></b></td></tr></table>"
        ' The template is built first and the caption substituted afterwards, so the caption lands
        ' inside the bold cell of the title table.
        MyString = Replace(MyString, "@Title", myPivotCell.PivotMeasure.Caption)

        'Display the cell value if present
        If Not myPivotCell.Cell Is Nothing Then
            ' The value row is only added for a non-empty formatted value, so an empty cell shows
            ' just the title and member lists.
            If Not String.IsNullOrEmpty(myPivotCell.Cell.FormattedValue) Then
                MyString = MyString & "<table>"

                MyPropertyString = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                ' The name token is replaced before the value is inserted, so a value whose text
                ' contains "@PropertyName" stays literal.
                MyPropertyString = Replace(MyPropertyString, "@PropertyName", "Value")
                MyPropertyString = Replace(MyPropertyString, "@PropertyValue", myPivotCell.Cell.FormattedValue)

                MyString = MyString & MyPropertyString
                MyString = MyString & "</table>"
            End If
        End If

        '===== START MEMBERS SECTION
        If myPivotCell.RowMembers.Count > 0 Then

            ' Each member section starts with a grey rule and nests one bold list item per member,
            ' in collection order.
            MyString = MyString & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
            MyString = MyString & "<li>Row Members"
            MyString = MyString & "<ul>"

            For Each MyMember In myPivotCell.RowMembers
                MyString = MyString & "<li><b>" & MyMember.Caption & "</b></li>"
            Next

            MyString = MyString & "</ul>"
            MyString = MyString & "</li>"
        End If

        ' Either section is skipped when its member collection is empty; with both empty, only the
        ' title and value remain.
        If myPivotCell.ColMembers.Count > 0 Then

            MyString = MyString & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
            MyString = MyString & "<li>Column Members"
            MyString = MyString & "<ul>"

            For Each myColumnMember In myPivotCell.ColMembers
                MyString = MyString & "<li><b>" & myColumnMember.Caption & "</b></li>"
            Next

            MyString = MyString & "</ul>"
            MyString = MyString & "</li>"
        End If
        '===== END MEMBERS SECTION

        Return MyString
    End Function
#End Region

#End Region

End Class
