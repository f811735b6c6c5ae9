' Builds the HTML-like markup for pivot-grid hover tooltips, with one GetToolStripString overload
' per kind of grid element: a data cell located by mouse row and column, an ADOMD member property,
' a parser member property, a pivot member and a static member. Every overload returns an empty
' string when ShowToolStrip is off. Each starts with the same header, a one-row table holding an
' icon resource, an empty spacer cell and a bold title filled in by replacing @Title. Some
' overloads then add a rule and a name/value row built from the @PropertyName/@PropertyValue
' template.
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Returns ToolStrip String
    ''' </summary>
    ''' <param name="MyCell">MyCell</param>
    ''' <param name="MyMouseRow">MyMouseRow</param>
    ''' <param name="MyMouseCol">MyMouseCol</param>
    ''' <returns>String</returns>
    Protected Function GetToolStripString(ByRef MyCell As Cell, ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer) As String

        ' The guards run in order, so a disabled tooltip or a missing CellSet returns before the
        ' mouse position is looked at.
        If Not ShowToolStrip Then Return String.Empty

        If CellSet Is Nothing Then Return String.Empty

        ' Only strictly positive row and column indexes reach GetCell; zero or negative values
        ' give no tooltip.
        If MyMouseRow <= 0 Then Return String.Empty

        If MyMouseCol <= 0 Then Return String.Empty

        ' CType throws if GetCell returns a non-Nothing object that is not an AdomdPivotCell,
        ' while Nothing passes through to the next check.
        Dim MyPivotCell As AdomdPivotCell = CType(GetCell(MyMouseRow, MyMouseCol), AdomdPivotCell)

        If MyPivotCell Is Nothing Then Return String.Empty

        ' The title comes from ColumnMember.Caption, so a cell without a column member gets no
        ' tooltip at all, even if it has a value or paths.
        If MyPivotCell.ColumnMember Is Nothing Then Return String.Empty

        Dim Result As String = String.Empty

        Result &= "<table><tr><td><parm><img src='res://Measure'></parm></td>"
        Result &= "<td><parm></parm></td>"
        Result &= "<td><b><parm>@Title</parm></b></td></tr></table>"
        Result = Replace(Result, "@Title", MyPivotCell.ColumnMember.Caption)

        ' A value whose CStr form is empty counts as absent, so the value table is left out
        ' instead of being shown with a blank value.
        Dim HasValue As Boolean = MyPivotCell.Value IsNot Nothing AndAlso Not String.IsNullOrEmpty(CStr(MyPivotCell.Value))

        If HasValue Then

            Result &= "<table>"

            Dim S As String = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
            S = Replace(S, "@PropertyName", PivotGridConst.Newtitle)
            S = Replace(S, "@PropertyValue", CStr(MyPivotCell.Value))

            Result &= S
            Result &= "</table>"

        End If

        ' Each path section is skipped when empty. Otherwise it starts with a grey rule, then
        ' nests one bold list item per member caption under the label. For example, a row path of
        ' members A and B gives "<li>label<ul><li><b>A</b></li><li><b>B</b></li></ul></li>".
        If MyPivotCell.RowPath.Count > 0 Then

            Result &= "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
            Result = Result & "<li>" & PivotGridConst.RowPathText
            Result &= "<ul>"

            For Each Item As Member In MyPivotCell.RowPath

                Result = Result & "<li><b>" & Item.Caption & "</b></li>"

            Next

            Result &= "</ul>"
            Result &= "</li>"

        End If

        ' This is the same layout as the row path, using the column path members and
        ' ColumnPathText.
        If MyPivotCell.ColumnPath.Count > 0 Then

            Result &= "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
            Result = Result & "<li>" & PivotGridConst.ColumnPathText
            Result &= "<ul>"

            For Each CP As Member In MyPivotCell.ColumnPath

                Result = Result & "<li><b>" & CP.Caption & "</b></li>"

            Next

            Result &= "</ul>"
            Result &= "</li>"

        End If

        ' The measure description is appended as-is after the path lists, with no rule or wrapper
        ' before it.
        If Not MyPivotCell.MeasureColumnMember Is Nothing Then

            Result &= MyPivotCell.MeasureColumnMember.Description

        End If

        GetToolStripString = Result

    End Function

    ''' <summary>
    ''' Returns ToolStrip String
    ''' </summary>
    ''' <param name="MyMember">MyMember</param>
    ''' <returns>String</returns>
    Protected Function GetToolStripString(ByRef MyMember As MemberProperty) As String
        ' Unlike the cell overload, this one does not check CellSet. It uses the property name as
        ' the title and labels the value row with the literal "Value" rather than
        ' PivotGridConst.Newtitle.
        If Not ShowToolStrip Then Return String.Empty
        Dim Result As String = String.Empty
        Result &= "<table><tr><td><parm><img src='res://MemberDefinition'></parm></td>"
        Result &= "<td><parm></parm></td>"
        Result &= "<td><b><parm>@Title</parm></b></td></tr></table>"
        Result = Replace(Result, "@Title", MyMember.Name)
        Result &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
        Dim S As String = String.Empty
        Result &= "<table>"
        S = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
        S = Replace(S, "@PropertyName", "Value")
        ' The raw property value goes through PivotGridConst.ConvertToString before it is inserted
        ' into the row.
        S = Replace(S, "@PropertyValue", PivotGridConst.ConvertToString(MyMember.Value))
        Result &= S
        Result &= "</table>"
        GetToolStripString = Result

    End Function

    ''' <summary>
    ''' Returns ToolStrip String
    ''' </summary>
    ''' <param name="MyMember">MyMember</param>
    ''' <returns>String</returns>
    Protected Function GetToolStripString(ByRef MyMember As Cydalio.OlapParser.ParserMemberProperty) As String
        ' The title is MemberValue, and the value row shows the whole member formatted by
        ' PivotGridConst.FormatMemberValue.
        If Not ShowToolStrip Then Return String.Empty
        Dim Result As String = String.Empty
        Result &= "<table><tr><td><parm><img src='res://Properties'></parm></td>"
        Result &= "<td><parm></parm></td>"
        Result &= "<td><b><parm>@Title</parm></b></td></tr></table>"
        Result = Replace(Result, "@Title", MyMember.MemberValue)
        Result &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
        Dim S As String = String.Empty
        Result &= "<table>"
        S = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
        S = Replace(S, "@PropertyName", PivotGridConst.Newtitle)
        S = Replace(S, "@PropertyValue", PivotGridConst.FormatMemberValue(MyMember))
        Result &= S
        Result &= "</table>"
        GetToolStripString = Result
    End Function

    ''' <summary>
    ''' Returns ToolStrip String
    ''' </summary>
    ''' <param name="MyMember">MyMember</param>
    ''' <returns>String</returns>
    Protected Function GetToolStripString(ByRef MyMember As Cydalio.Olap.Data.PivotMember) As String
        ' This gives a header and a rule only, with no value table.
        If Not ShowToolStrip Then Return String.Empty
        Dim Result As String = String.Empty
        Result &= "<table><tr><td><parm><img src='res://Member'></parm></td>"
        Dim MeasureLevel As Boolean = PivotServer.IsLevel(MyMember.MemberReference, "[Measures].[MeasuresLevel]")
        ' The assignment overwrites the Member icon opening with the Measure one rather than
        ' appending, so exactly one icon cell is kept.
        If MeasureLevel Then
            Result = "<table><tr><td><parm><img src='res://Measure'></parm></td>"
        End If
        Result &= "<td><parm></parm></td>"
        Result &= "<td><b><parm>@Title</parm></b></td></tr></table>"
        Result = Replace(Result, "@Title", MyMember.ToolStripTitle)
        Result &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
        GetToolStripString = Result
    End Function

    ''' <summary>
    ''' Returns ToolStrip String
    ''' </summary>
    ''' <param name="MyMember">MyMember</param>
    ''' <returns>String</returns>
    Protected Function GetToolStripString(ByRef MyMember As Cydalio.Olap.Data.StaticMember) As String
        ' This works like the PivotMember overload, but tests the level with LN and takes the
        ' title from CP.
        If Not ShowToolStrip Then Return String.Empty
        Dim Result As String = String.Empty
        Result &= "<table><tr><td><parm><img src='res://Member'></parm></td>"
        Dim MeasureLevel As Boolean = PivotServer.IsLevel(MyMember.LN, "[Measures].[MeasuresLevel]")
        If MeasureLevel Then
            Result = "<table><tr><td><parm><img src='res://Measure'></parm></td>"
        End If
        Result &= "<td><parm></parm></td>"
        Result &= "<td><b><parm>@Title</parm></b></td></tr></table>"
        Result = Replace(Result, "@Title", MyMember.CP)
        Result &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
        GetToolStripString = Result
    End Function

End Class
