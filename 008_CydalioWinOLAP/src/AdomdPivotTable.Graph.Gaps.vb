Imports Cydalio.Olap.Data

' Members the graph tooltips of AdomdPivotTable (AdomdPivotTable.62.Graph GetToolTipForGraph, which
' AdomdPivotGraph's mouse move calls) need and no built piece holds: the captions before a point's
' members, measure and value, and the tooltip of a static (snapshot) cell, whose first-commit form
' (Cydalio.Win.OLAP.Adomd.2.Other) reads the measure from a layout model nothing fills.
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>A static cell's measure (its member on the measures) and formatted value.</summary>
    Protected Overloads Function GetToolStripString(ByRef MyCell As StaticCell) As String
        If Not Me.ShowToolTips OrElse MyCell Is Nothing Then Return String.Empty
        Dim MyMeasure As String = String.Empty
        If MyCell.StaticMembers IsNot Nothing Then
            For Each MyMember As StaticMember In MyCell.StaticMembers
                If MyMember.UN IsNot Nothing AndAlso MyMember.UN.StartsWith("[Measures].", StringComparison.OrdinalIgnoreCase) Then MyMeasure = MyMember.CP
            Next
        End If
        Return "<table><tr><td><parm><img src='res://Measure'></parm></td><td><b><parm>" & MyMeasure & "</parm></b></td></tr></table>" & _
               "<table><tr><td><parm>" & PivotCaptions.Value & "</parm></td><td><b><parm>" & MyCell.FV & "</parm></b></td></tr></table>"
    End Function

End Class

Friend NotInheritable Class PivotCaptions
    Public Const Rows As String = "Rows"
    Public Const Columns As String = "Columns"
    Public Const Measure As String = "Measure"
    Public Const Value As String = "Value"
End Class
