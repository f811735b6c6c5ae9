' Declares a plot-area fill style: Integer Alpha, Boolean Boxed, read-only PivotGraphSetting and
' PivotGraphPlotArea references, and BuildString/ParseString.
Namespace Graph
Public Interface IPivotGraphPlotAreaFillStyle

   Property Alpha() As Integer
   Property Boxed() As Boolean

   ReadOnly Property PivotGraphSetting() As PivotGraphSetting
   ReadOnly Property PivotGraphPlotArea() As PivotGraphPlotArea

   Function BuildString() As String
   Sub ParseString(ByVal MyString As String)

End Interface
End Namespace
