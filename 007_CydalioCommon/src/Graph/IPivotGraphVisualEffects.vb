' Declares visual effect settings: a Boolean Enabled, Integer, Single and Boolean tuning values, a
' read-only PivotGraphSetting, and BuildString/ParseString.
Namespace Graph
Public Interface IPivotGraphVisualEffects
   Property Enabled() As Boolean
   Property Brightness() As Integer
   Property Saturation() As Integer
   Property HueShift() As Integer
   Property Angle() As Integer
   Property Rounding() As Integer
   ''' <summary>
   ''' Width, Offset, Focus, Intensity, Scale, Shift and Size are Single, so unlike the Integer
   ''' members they can hold fractional values.
   ''' </summary>
   Property Width() As Single
   Property Offset() As Single
   Property Soft() As Boolean
   Property Transparency() As Integer
   Property Focus() As Single
   Property Gradient() As Integer
   Property Intensity() As Single
   Property Scale() As Single
   Property Shape() As Integer
   Property Shift() As Single
   Property Size() As Single

   ReadOnly Property PivotGraphSetting() As PivotGraphSetting

   Function BuildString() As String
   Sub ParseString(ByVal MyString As String)

End Interface
End Namespace
