' Declares a title: Integer Compass, Boolean Enabled, String Title, a read-only PivotGraphSetting,
' and BuildString/ParseString.
Namespace Graph
Public Interface IPivotGraphTitle

   Property Compass() As Integer
   Property Enabled() As Boolean
   Property Title() As String

   ReadOnly Property PivotGraphSetting() As PivotGraphSetting

   Function BuildString() As String
   Sub ParseString(ByVal MyString As String)

End Interface
End Namespace
