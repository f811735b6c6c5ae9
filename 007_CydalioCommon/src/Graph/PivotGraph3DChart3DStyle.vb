' Holds the line and symbol style of a 3D pivot graph and keeps it as text in an XML CDATA
' section. The second constructor binds an instance to an XML element: it reuses that element's
' CDATA child or creates one, then parses the text back into fields. BuildString and ParseString
' convert between the eight style fields and a "Key:value;" string, using OLE integers for colours
' and XmlConvert for numbers. ParserXMLNode reads a separate XML node. Clone and GetDefaultStyle
' build instances that are not attached to any XML element.
Imports System.Xml

Namespace Graph

Public Class PivotGraph3DChart3DStyle
    Implements IPivotGraph3DChart3DStyle
    ''' <summary>
    ''' These initial values are what an unbound instance reports. They are also what BuildString
    ''' writes when an element with no CDATA is bound and no text is supplied.
    ''' </summary>
    Private mvarLineColor As System.Drawing.Color = System.Drawing.Color.Empty
    Private mvarLinePattern As Integer = 0
    Private mvarLineThickness As Single = 1
    Private mvarSymbolColor As System.Drawing.Color = System.Drawing.Color.Empty
    Private mvarSymbolOutlineColor As System.Drawing.Color = System.Drawing.Color.Empty
    Private mvarSymbolOutlineWidth As Integer = 1
    Private mvarSymbolShape As Integer = 1
    Private mvarSymbolSize As Integer = 5
    ''' <summary>
    ''' The element whose first child is expected to hold the style text. It stays Nothing for
    ''' instances built with the one-argument constructor.
    ''' </summary>
    Private mvarItemRoot As System.Xml.XmlElement
    Private mvarPivotGraphSetting As PivotGraph3DSetting
    ''' <summary>
    ''' The CDATA section that holds the serialised style. It is either the element's existing first
    ''' child or a section created and appended by InitialiseDocument.
    ''' </summary>
    Private mvarMdxCommandCData As System.Xml.XmlCDataSection

    ''' <summary>
    ''' Stores the setting reference only. The fields keep their initial values and no XML is
    ''' touched.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting)
        MyBase.New()
        mvarPivotGraphSetting = MyPivotGraphSetting
    End Sub

    ''' <summary>
    ''' Binding happens here, so the fields end up holding whatever the CDATA text says. An empty
    ''' MyValue means the instance's current field values are written when no CDATA exists yet.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting, ByVal MyItemRoot As System.Xml.XmlElement, Optional ByVal MyValue As String = "")
        Me.New(MyPivotGraphSetting)
        mvarItemRoot = MyItemRoot
        InitialiseDocument(MyValue)
    End Sub

    ''' <summary>
    ''' Copies only the eight style fields. The copy has no element or CDATA section, and it takes
    ''' the setting passed in rather than this instance's setting.
    ''' </summary>
    Public Function Clone(ByRef MyPivotGraphSetting As PivotGraph3DSetting) As PivotGraph3DChart3DStyle
        Dim loThis As New PivotGraph3DChart3DStyle(MyPivotGraphSetting)
        loThis.mvarLineColor = mvarLineColor
        loThis.mvarLinePattern = mvarLinePattern
        loThis.mvarLineThickness = mvarLineThickness
        loThis.mvarSymbolColor = mvarSymbolColor
        loThis.mvarSymbolOutlineColor = mvarSymbolOutlineColor
        loThis.mvarSymbolOutlineWidth = mvarSymbolOutlineWidth
        loThis.mvarSymbolShape = mvarSymbolShape
        loThis.mvarSymbolSize = mvarSymbolSize
        Clone = loThis
    End Function

    ''' <summary>
    ''' Differs from the field initialisers in LineColor (Black instead of Empty) and SymbolColor
    ''' (Coral instead of Empty). Like Clone, the result is not bound to XML.
    ''' </summary>
    Public Shared Function GetDefaultStyle(ByRef MyPivotGraphSetting As PivotGraph3DSetting) As PivotGraph3DChart3DStyle
        Dim loThis As New PivotGraph3DChart3DStyle(MyPivotGraphSetting)
        loThis.mvarLineColor = System.Drawing.Color.Black
        loThis.mvarLinePattern = 0
        loThis.mvarLineThickness = 1
        loThis.mvarSymbolColor = System.Drawing.Color.Coral
        loThis.mvarSymbolOutlineColor = System.Drawing.Color.Empty
        loThis.mvarSymbolOutlineWidth = 1
        loThis.mvarSymbolShape = 1
        loThis.mvarSymbolSize = 5
        GetDefaultStyle = loThis
    End Function

    ''' <summary>
    ''' The whole method runs inside a swallowing Try. If mvarItemRoot is Nothing, the failure is
    ''' silent and the fields keep their initial values.
    ''' </summary>
    Private Sub InitialiseDocument(Optional ByVal MyValue As String = "")
        Try
            Dim lbError As Boolean
            Dim lbParsed As Boolean

            ' An existing CDATA section is adopted only when it is the element's very first child.
            ' A CDATA section in any later position is ignored.
            lbError = (mvarItemRoot.ChildNodes.Count) > 0

            If lbError Then
                lbParsed = mvarItemRoot.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection)
                If lbParsed Then
                    mvarMdxCommandCData = CType(mvarItemRoot.ChildNodes(0), System.Xml.XmlCDataSection)
                End If
            End If

            ' Creation needs an owner document. An element with no owner document and no leading
            ' CDATA leaves mvarMdxCommandCData as Nothing, so nothing is parsed.
            lbParsed = (mvarMdxCommandCData Is Nothing) AndAlso (Not mvarItemRoot.OwnerDocument Is Nothing)
            If lbParsed Then
                lbError = (MyValue <> "")
                If lbError Then
                    ' Supplied text is stored as given and is only checked later when ParseString
                    ' reads it.
                    mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(MyValue)
                Else
                    ' BuildString runs before any parsing, so this writes the field initialiser
                    ' values into the new section.
                    mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(Me.BuildString)
                End If
                ' AppendChild places the new section after any existing children. It becomes the
                ' first child only when the element was empty.
                mvarItemRoot.AppendChild(mvarMdxCommandCData)
            End If

            lbParsed = Not mvarMdxCommandCData Is Nothing
            If lbParsed Then
                ' Parsing also runs on freshly created text, so the fields always reflect what the
                ' CDATA section holds at construction.
                Call ParseString(mvarMdxCommandCData.Value)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' None of the setters write back to mvarMdxCommandCData. After a change, the XML keeps its old
    ''' text until something else stores BuildString's output.
    ''' </summary>
    Public Property LineColor() As System.Drawing.Color Implements IPivotGraph3DChart3DStyle.LineColor
        Get
            LineColor = mvarLineColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Dim llChanged As Boolean
            ' Color.Equals compares the stored colour, not just its RGB value. For example, a
            ' named colour and an ARGB colour with the same channels count as a change.
            llChanged = Not mvarLineColor.Equals(Value)
            If llChanged Then
                mvarLineColor = Value
            End If
        End Set
    End Property


    Public Property LinePattern() As Integer Implements IPivotGraph3DChart3DStyle.LinePattern
        Get
            LinePattern = mvarLinePattern
        End Get
        Set(ByVal Value As Integer)
            Dim llChanged As Boolean
            llChanged = (mvarLinePattern <> Value)
            If llChanged Then
                mvarLinePattern = Value
            End If
        End Set
    End Property


    Public Property LineThickness() As Single Implements IPivotGraph3DChart3DStyle.LineThickness
        Get
            LineThickness = mvarLineThickness
        End Get
        Set(ByVal Value As Single)
            Dim llChanged As Boolean
            llChanged = (mvarLineThickness <> Value)
            If llChanged Then
                mvarLineThickness = Value
            End If
        End Set
    End Property


    Public Property SymbolColor() As System.Drawing.Color Implements IPivotGraph3DChart3DStyle.SymbolColor
        Get
            SymbolColor = mvarSymbolColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Dim llChanged As Boolean
            llChanged = Not mvarSymbolColor.Equals(Value)
            If llChanged Then
                mvarSymbolColor = Value
            End If
        End Set
    End Property


    Public Property SymbolOutlineColor() As System.Drawing.Color Implements IPivotGraph3DChart3DStyle.SymbolOutlineColor
        Get
            SymbolOutlineColor = mvarSymbolOutlineColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Dim llChanged As Boolean
            llChanged = Not mvarSymbolOutlineColor.Equals(Value)
            If llChanged Then
                mvarSymbolOutlineColor = Value
            End If
        End Set
    End Property


    Public Property SymbolOutlineWidth() As Integer Implements IPivotGraph3DChart3DStyle.SymbolOutlineWidth
        Get
            SymbolOutlineWidth = mvarSymbolOutlineWidth
        End Get
        Set(ByVal Value As Integer)
            Dim llChanged As Boolean
            llChanged = (mvarSymbolOutlineWidth <> Value)
            If llChanged Then
                mvarSymbolOutlineWidth = Value
            End If
        End Set
    End Property


    Public Property SymbolShape() As Integer Implements IPivotGraph3DChart3DStyle.SymbolShape
        Get
            SymbolShape = mvarSymbolShape
        End Get
        Set(ByVal Value As Integer)
            Dim llChanged As Boolean
            llChanged = (mvarSymbolShape <> Value)
            If llChanged Then
                mvarSymbolShape = Value
            End If
        End Set
    End Property


    Public Property SymbolSize() As Integer Implements IPivotGraph3DChart3DStyle.SymbolSize
        Get
            SymbolSize = mvarSymbolSize
        End Get
        Set(ByVal Value As Integer)
            Dim llChanged As Boolean
            llChanged = (mvarSymbolSize <> Value)
            If llChanged Then
                mvarSymbolSize = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Writes all eight keys in a fixed order, each ending in ";". ParseString matches keys by
    ''' substring, not position, so the order is not needed for reading back.
    ''' </summary>
    Public Function BuildString() As String Implements IPivotGraph3DChart3DStyle.BuildString
        Dim MyText As String

        MyText = ""
        ' ToOle packs a colour into a single integer with red in the low byte. For example, Coral
        ' (255,127,80) becomes 80*65536 + 127*256 + 255 = 5275647.
        MyText = MyText & "LineColor:" & System.Drawing.ColorTranslator.ToOle(Me.LineColor).ToString & ";"
        MyText = MyText & "LinePattern:" & XmlConvert.ToString(Me.LinePattern) & ";"
        ' XmlConvert always uses a period as the decimal point, whatever the culture. A thickness
        ' of 1.5 is written as "LineThickness:1.5;" and ParseString reads it back the same way.
        MyText = MyText & "LineThickness:" & XmlConvert.ToString(Me.LineThickness) & ";"
        MyText = MyText & "SymbolColor:" & System.Drawing.ColorTranslator.ToOle(Me.SymbolColor).ToString & ";"
        MyText = MyText & "SymbolOutlineColor:" & System.Drawing.ColorTranslator.ToOle(Me.SymbolOutlineColor).ToString & ";"
        MyText = MyText & "SymbolOutlineWidth:" & XmlConvert.ToString(Me.SymbolOutlineWidth) & ";"
        MyText = MyText & "SymbolShape:" & XmlConvert.ToString(Me.SymbolShape) & ";"
        MyText = MyText & "SymbolSize:" & XmlConvert.ToString(Me.SymbolSize) & ";"

        BuildString = MyText
    End Function

    ''' <summary>
    ''' Returns True only when the node passes every check and has a non-empty leading CDATA
    ''' section. It does not rebind this instance to that node.
    ''' </summary>
    Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean
        Dim lo As System.Xml.XmlCDataSection
        Try
            Dim lbError As Boolean
            Dim lbParsed As Boolean

            lbError = (MySourceNode Is Nothing)
            If lbError Then
                ParserXMLNode = False
                Exit Function
            End If

            ' The node name must equal the runtime type name, "PivotGraph3DChart3DStyle" for this
            ' class itself. A derived class would require its own name instead.
            lbError = Not MySourceNode.Name.Equals(Me.GetType.Name)
            If lbError Then
                ParserXMLNode = False
                Exit Function
            End If

            lbError = MySourceNode.ChildNodes Is Nothing
            If lbError Then
                ParserXMLNode = False
                Exit Function
            End If

            lbError = MySourceNode.ChildNodes.Count <= 0
            If lbError Then
                ParserXMLNode = False
                Exit Function
            End If

            lo = Nothing
            ' As in InitialiseDocument, only the first child is examined. Text or whitespace
            ' placed before the CDATA causes a False result.
            lbParsed = MySourceNode.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection)
            If lbParsed Then
                lo = CType(MySourceNode.ChildNodes(0), System.Xml.XmlCDataSection)
            End If

            lbParsed = (Not lo Is Nothing) AndAlso Not String.IsNullOrEmpty(lo.Value)
            If lbParsed Then
                ' ParseString hides its own failures, so True here means text was found and handed
                ' over, not that every value was read.
                ParseString(lo.Value)
                ParserXMLNode = True
                Exit Function
            End If
        Catch ex As Exception
        End Try
        ParserXMLNode = False

    End Function


    ''' <summary>
    ''' Unknown keys are ignored. Keys that are missing keep their current value. When a key appears
    ''' more than once, the last occurrence wins.
    ''' </summary>
    Public Sub ParseString(ByVal MyString As String) Implements IPivotGraph3DChart3DStyle.ParseString
        Dim piCounter As Integer
        Dim plLineColor As System.Drawing.Color
        Dim plLinePattern As Integer
        Dim plLineThickness As Single
        Dim plSymbolColor As System.Drawing.Color
        Dim plSymbolOutlineColor As System.Drawing.Color
        Dim plSymbolOutlineWidth As Integer
        Dim plSymbolShape As Integer
        Dim plSymbolSize As Integer

        ' Every value is first staged in a local copy of the current state. Fields are assigned
        ' only after the loop finishes, so a single bad value leaves all eight fields unchanged.
        plLineColor = Me.LineColor
        plLinePattern = Me.LinePattern
        plLineThickness = Me.LineThickness
        plSymbolColor = Me.SymbolColor
        plSymbolOutlineColor = Me.SymbolOutlineColor
        plSymbolOutlineWidth = Me.SymbolOutlineWidth
        plSymbolShape = Me.SymbolShape
        plSymbolSize = Me.SymbolSize
        Try

            ' Splitting "LineThickness:2.5;SymbolSize:8;" gives "LineThickness:2.5",
            ' "SymbolSize:8" and a trailing "". The empty piece is skipped, giving a thickness of
            ' 2.5 and a size of 8. An empty input string yields one empty piece, so nothing
            ' changes. A Nothing input fails here and is swallowed.
            Dim arrStrings() As String = MyString.Split(";"c)
            If arrStrings Is Nothing Then
                Exit Sub
            ElseIf arrStrings.Length <= 0 Then
                Exit Sub
            End If

            For piCounter = arrStrings.GetLowerBound(0) To arrStrings.GetUpperBound(0)
                If arrStrings(piCounter) <> "" Then
                    ' The first case whose key text appears anywhere in the piece wins. Contains
                    ' is case-sensitive, so "SymbolOutlineColor:" does not match "LineColor:". A
                    ' new key whose text contains an existing key's text must be placed above that
                    ' key.
                    Select Case True
                        Case arrStrings(piCounter).Contains("LineColor:")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace("LineColor:", "")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace(";", "")
                            If arrStrings(piCounter) <> "" Then
                                ' A non-numeric or out-of-range value makes XmlConvert throw.
                                ' Control then jumps to the Catch, and no staged value is kept.
                                plLineColor = System.Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(arrStrings(piCounter)))
                            End If
                        Case arrStrings(piCounter).Contains("LinePattern:")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace("LinePattern:", "")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace(";", "")
                            If arrStrings(piCounter) <> "" Then
                                plLinePattern = XmlConvert.ToInt32(arrStrings(piCounter))
                            End If
                        Case arrStrings(piCounter).Contains("LineThickness:")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace("LineThickness:", "")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace(";", "")
                            If arrStrings(piCounter) <> "" Then
                                plLineThickness = XmlConvert.ToSingle(arrStrings(piCounter))
                            End If
                        Case arrStrings(piCounter).Contains("SymbolColor:")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace("SymbolColor:", "")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace(";", "")
                            If arrStrings(piCounter) <> "" Then
                                plSymbolColor = System.Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(arrStrings(piCounter)))
                            End If
                        Case arrStrings(piCounter).Contains("SymbolOutlineColor:")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace("SymbolOutlineColor:", "")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace(";", "")
                            If arrStrings(piCounter) <> "" Then
                                plSymbolOutlineColor = System.Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(arrStrings(piCounter)))
                            End If
                        Case arrStrings(piCounter).Contains("SymbolOutlineWidth:")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace("SymbolOutlineWidth:", "")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace(";", "")
                            If arrStrings(piCounter) <> "" Then
                                plSymbolOutlineWidth = XmlConvert.ToInt32(arrStrings(piCounter))
                            End If
                        Case arrStrings(piCounter).Contains("SymbolShape:")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace("SymbolShape:", "")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace(";", "")
                            If arrStrings(piCounter) <> "" Then
                                plSymbolShape = XmlConvert.ToInt32(arrStrings(piCounter))
                            End If
                        Case arrStrings(piCounter).Contains("SymbolSize:")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace("SymbolSize:", "")
                            arrStrings(piCounter) = arrStrings(piCounter).Replace(";", "")
                            If arrStrings(piCounter) <> "" Then
                                plSymbolSize = XmlConvert.ToInt32(arrStrings(piCounter))
                            End If
                    End Select
                End If
            Next piCounter

            ' The commit step is reached only when every piece has parsed without an exception.
            mvarLineColor = plLineColor
            mvarLinePattern = plLinePattern
            mvarLineThickness = plLineThickness
            mvarSymbolColor = plSymbolColor
            mvarSymbolOutlineColor = plSymbolOutlineColor
            mvarSymbolOutlineWidth = plSymbolOutlineWidth
            mvarSymbolShape = plSymbolShape
            mvarSymbolSize = plSymbolSize
        Catch ex As Exception
        End Try

    End Sub
End Class
End Namespace
