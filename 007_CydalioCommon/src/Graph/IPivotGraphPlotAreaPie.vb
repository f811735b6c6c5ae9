' Declares pie settings as three Integer properties (InnerRadius, Offset, Start), read-only
' PivotGraphSetting and PivotGraphPlotArea references, and a BuildString/ParseString pair.
Namespace Graph
Public Interface IPivotGraphPlotAreaPie

   Property InnerRadius() As Integer
   Property Offset() As Integer
   Property Start() As Integer

   ReadOnly Property PivotGraphSetting() As PivotGraphSetting
   ReadOnly Property PivotGraphPlotArea() As PivotGraphPlotArea

   Function BuildString() As String
   Sub ParseString(ByVal MyString As String)

End Interface
End Namespace
