' One axis of the 3D graph settings: it links to its PivotGraph3DSetting and exposes its axis
' properties and major grid. BuildString takes an optional tag name, and ParserXMLNode reads an
' XmlNode and returns a Boolean, which is why System.Xml is imported.
Imports System.Xml

Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraph3DAxis
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraph3DAxis
        ReadOnly Property PivotGraph3DSetting() As PivotGraph3DSetting

        ReadOnly Property PivotGraph3DAxisProperty() As PivotGraph3DAxisProperty
        ReadOnly Property PivotGraph3DMajorGrid() As PivotGraph3DMajorGrid


        Function BuildString(Optional ByVal MyTagName As String = "") As String

        Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean
    End Interface
End Namespace
