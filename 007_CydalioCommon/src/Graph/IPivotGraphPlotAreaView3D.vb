' Declares 3D view settings: a Boolean Enabled switch, four Integer values (Depth, Elevation,
' Rotation, Shading), read-only PivotGraphSetting and PivotGraphPlotArea references, and
' BuildString/ParseString.
Namespace Graph
Public Interface IPivotGraphPlotAreaView3D

   Property Enabled() As Boolean
   Property Depth() As Integer
   Property Elevation() As Integer
   Property Rotation() As Integer
   Property Shading() As Integer

   ReadOnly Property PivotGraphSetting() As PivotGraphSetting
   ReadOnly Property PivotGraphPlotArea() As PivotGraphPlotArea

   Function BuildString() As String
   Sub ParseString(ByVal MyString As String)

End Interface
End Namespace
