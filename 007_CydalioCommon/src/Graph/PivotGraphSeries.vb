' Keeps one chart series' display settings in public fields and converts them to and from text.
' The constructor sets only Index; until assigned or parsed, colours stay Empty, Thickness 1, Size
' 5 and the other numbers 0.
Namespace Graph
''' <summary>
''' The saved look of one chart series (its place among the fifty of a PivotGraphChartDataSeries).
''' BuildString gives "Name:value;" pieces, colours as ARGB numbers; ParseString reads them back
''' and keeps the current values when a piece does not convert.
''' </summary>
Public Class PivotGraphSeries
    Public Index As Integer
    Public Display As Integer
    ''' <summary>
    ''' BuildString writes Empty as 0, which ParseString reads back as Color.FromArgb(0), a colour
    ''' whose IsEmpty is False.
    ''' </summary>
    Public Color As Color = Color.Empty
    Public Color2 As Color = Color.Empty
    Public SymbolColor As Color = Color.Empty
    Public Outline As Color = Color.Empty
    Public FillType As Integer
    Public GradientStyle As Integer
    Public HatchStyle As Integer
    Public LinePattern As Integer
    Public Thickness As Integer = 1
    Public MarkerStyle As Integer
    Public Size As Integer = 5

    Public Sub New(ByVal MyIndex As Integer)
        Index = MyIndex
    End Sub

    Public Function Clone() As PivotGraphSeries
        ' Every field is an Integer or a Color structure, so the copy shares no state with the
        ' original.
        Return CType(Me.MemberwiseClone(), PivotGraphSeries)
    End Function

    Public Function BuildString() As String
        ' Colours are written as signed numbers, e.g. opaque Color.Red as Color:-65536.
        Return "Index:" & Index & ";Display:" & Display & ";Color:" & Color.ToArgb & ";Color2:" & Color2.ToArgb & _
            ";SymbolColor:" & SymbolColor.ToArgb & ";Outline:" & Outline.ToArgb & ";FillType:" & FillType & ";GradientStyle:" & GradientStyle & _
            ";HatchStyle:" & HatchStyle & ";LinePattern:" & LinePattern & ";Thickness:" & Thickness & _
            ";MarkerStyle:" & MarkerStyle & ";Size:" & Size & ";"
    End Function

    Public Sub ParseString(ByVal MyString As String)
        ' The trailing ';' leaves an empty last piece, which has one part and is skipped; a
        ' Nothing string throws.
        For Each MyPiece As String In MyString.Split(";"c)
            Dim MyPair() As String = MyPiece.Split(":"c)
            Dim MyValue As Integer
            ' A piece without exactly one colon or with a non-integer value, such as Size:5.5,
            ' changes nothing.
            If MyPair.Length <> 2 OrElse Not Integer.TryParse(MyPair(1), MyValue) Then Continue For
            ' Unknown names match no case; a name given twice keeps its last value.
            Select Case MyPair(0)
                Case "Index" : Index = MyValue
                Case "Display" : Display = MyValue
                Case "Color" : Color = Color.FromArgb(MyValue)
                Case "Color2" : Color2 = Color.FromArgb(MyValue)
                Case "SymbolColor" : SymbolColor = Color.FromArgb(MyValue)
                Case "Outline" : Outline = Color.FromArgb(MyValue)
                Case "FillType" : FillType = MyValue
                Case "GradientStyle" : GradientStyle = MyValue
                Case "HatchStyle" : HatchStyle = MyValue
                Case "LinePattern" : LinePattern = MyValue
                Case "Thickness" : Thickness = MyValue
                Case "MarkerStyle" : MarkerStyle = MyValue
                Case "Size" : Size = MyValue
            End Select
        Next
    End Sub
End Class
End Namespace
