' Scale and annotation settings for a 3D axis: Min and Max with AutoMin and AutoMax, major and
' minor units with their Auto flags, annotation format, method, rotation and position, and title
' and visibility. BuildString produces a String of the set and ParseString accepts one.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraph3DAxisProperty
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraph3DAxisProperty
        Property AnnoFormat() As Integer
        Property AnnoFormatString() As String
        Property AnnoMethod() As Integer
        Property AnnoRotated() As Boolean
        Property AnnoPosition() As Integer

        Property AutoMajor() As Boolean
        Property AutoMax() As Boolean
        Property AutoMin() As Boolean
        Property AutoMinor() As Boolean

        Property Max() As Double
        Property Min() As Double
        Property Title() As String
        Property UnitMajor() As Double
        Property UnitMinor() As Double
        Property Visible() As Boolean

        Function BuildString() As String
        Sub ParseString(ByVal MyString As String)
    End Interface
End Namespace
