' Holds the text style of a pivot graph cell in fields and converts it to and from a single text
' of Key:value pairs separated by semicolons. The XML constructor keeps that text in a CDATA
' section under an item element. BuildString writes every style value in a fixed order, and
' ParseString reads the pairs back in any order. For most absent keys ParseString keeps the
' current values. The second constructor sets defaults through the first, then reuses or attaches
' the CDATA section and parses it, so an existing section decides the style. Clone copies the
' fields into a new instance that is not linked to any XML.
Imports System.Drawing
Imports System.Xml


Namespace Graph

#Region "PivotGraph3DStyle Class"
    ''' <summary>
    ''' <para>
    ''' Create and parse TextStyle for Pivot Cell
    ''' </para>
    ''' <para>
    ''' TextStyle is string contains properties: 
    ''' <code>
    ''' FontFamily, FontSize, Horizontal, Vertical, GraphicsUnit, Rotation, ImageAlignment, Autowrap, VerticalText, 
    ''' FontStyle, Hatch, Opaque, BackColor1, BackColor2
    ''' Gradient, ForeColor, BorderStyle, BorderColor, BorderWidth, BorderRounding
    ''' </code>
    ''' </para>
    ''' <para>
    ''' Each Property are separate by ;
    ''' Property name and value is separate by :
    ''' </para>
    ''' </summary>
    Public Class PivotGraph3DStyle

        Implements IPivotGraph3DStyle

#Region "Properties Class"
        ''' <summary>
        ''' Backing fields for the style properties. The constructor, Clone and ParseString write
        ''' them directly. The property setters write them only after an equality check.
        ''' </summary>
        Private mvarAutowrap As Boolean

        Private mvarBackColor1 As Color
        Private mvarBackColor2 As Color
        Private mvarBorderColor As Color
        Private mvarBorderRounding As Integer
        Private mvarBorderStyle As Integer
        Private mvarBorderWidth As Integer
        Private mvarFont As Font
        Private mvarForeColor As Color
        Private mvarGradient As Integer
        Private mvarHatch As Integer
        Private mvarImageAlignment As Integer
        Private mvarHorizontal As Integer
        Private mvarVertical As Integer
        Private mvarRotation As Integer
        Private mvarOpaque As Boolean
        Private mvarVerticalText As Boolean

#End Region

        ''' <summary>
        ''' Sets the starting style of every new instance. These are the values BuildString writes
        ''' when the XML constructor finds no style text and no value is passed in.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting)
            ' Set the properties of the object the first time it is loaded: 
            mvarAutowrap = True

            ' Color.Transparent has the ARGB value 0x00FFFFFF, so BuildString writes both default
            ' back colours as #00FFFFFF and ColorFromString reads that back as fully transparent.
            mvarBackColor1 = Color.Transparent
            mvarBackColor2 = Color.Transparent
            mvarBorderColor = Color.Black
            mvarBorderRounding = 0
            mvarBorderStyle = 1
            mvarBorderWidth = 0
            ' Tahoma at 8 points is the same name and size that ParseString assumes when a string
            ' omits FontFamily or FontSize.
            mvarFont = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
            mvarForeColor = Color.Black
            mvarGradient = 0
            mvarHatch = -1
            mvarImageAlignment = 5
            mvarHorizontal = 0
            mvarVertical = 0
            mvarRotation = 0
            mvarOpaque = True
            mvarVerticalText = False

            Me.mvarPivotGraphSetting = MyPivotGraphSetting
        End Sub

        ''' <summary>
        ''' Builds a style bound to an XML element. The style text comes from the element's first
        ''' child when that child is a CDATA section. Otherwise it comes from MyValue, or from the
        ''' defaults when MyValue is empty.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting, ByVal MyItemRoot As System.Xml.XmlElement, Optional ByVal MyValue As String = "")
            ' This must run first. InitialiseDocument may call BuildString, which reads Me.Font,
            ' and the font is only set by the first constructor.
            Me.New(MyPivotGraphSetting)
            mvarItemRoot = MyItemRoot
            ' The root must already be stored, because InitialiseDocument reads it and may append
            ' to it. An existing CDATA section wins over MyValue, so MyValue is then ignored.
            InitialiseDocument(MyValue)
        End Sub

        ''' <summary>
        ''' Copies each style field straight into a new instance, so no setter checks run. The Font
        ''' reference is shared with this style rather than rebuilt. The clone gets no item root or
        ''' CDATA section, so parsing or building on it never touches the XML this style came from.
        ''' </summary>
        Public Function Clone(ByRef MyPivotGraphSetting As PivotGraph3DSetting) As PivotGraph3DStyle
            Dim loTextStyle As PivotGraph3DStyle
            loTextStyle = New PivotGraph3DStyle(MyPivotGraphSetting)

            loTextStyle.mvarForeColor = Me.mvarForeColor
            loTextStyle.mvarFont = Me.mvarFont
            loTextStyle.mvarForeColor = Me.mvarForeColor
            loTextStyle.mvarGradient = Me.mvarGradient
            loTextStyle.mvarHatch = Me.mvarHatch
            loTextStyle.mvarImageAlignment = Me.mvarImageAlignment
            loTextStyle.mvarAutowrap = Me.mvarAutowrap
            loTextStyle.mvarOpaque = Me.mvarOpaque
            loTextStyle.mvarHorizontal = Me.mvarHorizontal
            loTextStyle.mvarVertical = Me.mvarVertical
            loTextStyle.mvarRotation = Me.mvarRotation
            loTextStyle.mvarVerticalText = Me.mvarVerticalText
            loTextStyle.mvarBorderStyle = Me.mvarBorderStyle
            loTextStyle.mvarBorderWidth = Me.mvarBorderWidth
            loTextStyle.mvarBorderColor = Me.mvarBorderColor
            loTextStyle.mvarBackColor1 = Me.mvarBackColor1
            loTextStyle.mvarBackColor2 = Me.mvarBackColor2
            loTextStyle.mvarBorderRounding = Me.mvarBorderRounding
            loTextStyle.mvarBorderStyle = Me.mvarBorderStyle
            Return loTextStyle

        End Function

        Public Property Autowrap() As Boolean Implements IPivotGraph3DStyle.Autowrap
            Get
                Return mvarAutowrap
            End Get
            Set(ByVal Value As Boolean)

                ' Each setter compares the new value with its field and leaves early when they are
                ' equal. The check only guards the assignment, so setting a property never has any
                ' further effect.
                Dim loIsChange As Boolean
                loIsChange = Not mvarAutowrap.Equals(Value)
                If Not loIsChange Then Exit Property
                mvarAutowrap = Value

            End Set
        End Property

        Public Property BackColor1() As Color Implements IPivotGraph3DStyle.BackColor1
            Get
                Return mvarBackColor1
            End Get
            Set(ByVal Value As Color)
                Dim loIsChange As Boolean
                ' Color.Equals also compares how a colour was made, not only its ARGB value. For
                ' example, Color.Red and Color.FromArgb(255, 0, 0) count as different, so the
                ' second one is stored.
                loIsChange = Not mvarBackColor1.Equals(Value)
                If Not loIsChange Then Exit Property
                mvarBackColor1 = Value
            End Set
        End Property

        Public Property BackColor2() As Color Implements IPivotGraph3DStyle.BackColor2
            Get
                Return mvarBackColor2
            End Get
            Set(ByVal Value As Color)
                Dim loIsChange As Boolean
                loIsChange = Not mvarBackColor2.Equals(Value)
                If Not loIsChange Then Exit Property
                mvarBackColor2 = Value
            End Set
        End Property

        Public Property BorderColor() As Color Implements IPivotGraph3DStyle.BorderColor
            Get
                Return mvarBorderColor
            End Get
            Set(ByVal Value As Color)
                Dim loIsChange As Boolean
                loIsChange = Not mvarBorderColor.Equals(Value)
                If Not loIsChange Then Exit Property
                mvarBorderColor = Value
            End Set
        End Property

        Public Property BorderWidth() As Integer Implements IPivotGraph3DStyle.BorderWidth
            Get
                Return mvarBorderWidth
            End Get
            Set(ByVal Value As Integer)
                Dim loIsChange As Boolean
                loIsChange = Not mvarBorderWidth = Value
                If Not loIsChange Then Exit Property
                mvarBorderWidth = Value
            End Set
        End Property

        Public Property BorderStyle() As Integer Implements IPivotGraph3DStyle.BorderStyle
            Get
                Return mvarBorderStyle
            End Get
            Set(ByVal Value As Integer)
                Dim loIsChange As Boolean
                loIsChange = Not mvarBorderStyle = Value
                If Not loIsChange Then Exit Property
                mvarBorderStyle = Value
            End Set
        End Property

        Public Property BorderRounding() As Integer Implements IPivotGraph3DStyle.BorderRounding
            Get
                Return mvarBorderRounding
            End Get
            Set(ByVal Value As Integer)
                Dim loIsChange As Boolean
                loIsChange = Not mvarBorderRounding = Value
                If Not loIsChange Then Exit Property
                mvarBorderRounding = Value
            End Set
        End Property

        Public Property Font() As Font Implements IPivotGraph3DStyle.Font
            Get
                Return mvarFont
            End Get
            Set(ByVal Value As Font)
                Dim loIsChange As Boolean
                ' Font.Equals compares values such as family, size, style and unit. An equal new
                ' Font object is therefore not stored, and the existing instance stays in the
                ' field.
                loIsChange = Not mvarFont.Equals(Value)
                If Not loIsChange Then Exit Property
                mvarFont = Value
            End Set
        End Property

        Public Property ForeColor() As Color Implements IPivotGraph3DStyle.ForeColor
            Get
                Return mvarForeColor
            End Get
            Set(ByVal Value As Color)
                Dim loIsChange As Boolean
                loIsChange = Not mvarForeColor.Equals(Value)
                If Not loIsChange Then Exit Property
                mvarForeColor = Value
            End Set
        End Property

        Public Property Gradient() As Integer Implements IPivotGraph3DStyle.Gradient
            Get
                Return mvarGradient
            End Get
            Set(ByVal Value As Integer)
                Dim loIsChange As Boolean
                loIsChange = Not mvarGradient = Value
                If Not loIsChange Then Exit Property
                mvarGradient = Value
            End Set
        End Property

        Public Property Hatch() As Integer Implements IPivotGraph3DStyle.Hatch
            Get
                Return mvarHatch
            End Get
            Set(ByVal Value As Integer)
                Dim loIsChange As Boolean
                loIsChange = Not mvarHatch = Value
                If Not loIsChange Then Exit Property
                mvarHatch = Value
            End Set
        End Property

        Public Property Horizontal() As Integer Implements IPivotGraph3DStyle.Horizontal
            Get
                Return mvarHorizontal
            End Get
            Set(ByVal Value As Integer)
                Dim loIsChange As Boolean
                loIsChange = Not mvarHorizontal = Value
                If Not loIsChange Then Exit Property
                mvarHorizontal = Value
            End Set
        End Property

        Public Property Vertical() As Integer Implements IPivotGraph3DStyle.Vertical
            Get
                Return mvarVertical
            End Get
            Set(ByVal Value As Integer)
                Dim loIsChange As Boolean
                loIsChange = Not mvarVertical = Value
                If Not loIsChange Then Exit Property
                mvarVertical = Value
            End Set
        End Property

        Public Property Rotation() As Integer Implements IPivotGraph3DStyle.Rotation
            Get
                Return mvarRotation
            End Get
            Set(ByVal Value As Integer)
                Dim loIsChange As Boolean
                loIsChange = Not mvarRotation = Value
                If Not loIsChange Then Exit Property
                mvarRotation = Value
            End Set
        End Property

        Public Property ImageAlignment() As Integer Implements IPivotGraph3DStyle.ImageAlignment
            Get
                Return mvarImageAlignment
            End Get
            Set(ByVal Value As Integer)
                Dim loIsChange As Boolean
                loIsChange = Not mvarImageAlignment = Value
                If Not loIsChange Then Exit Property
                mvarImageAlignment = Value
            End Set
        End Property

        Public Property Opaque() As Boolean Implements IPivotGraph3DStyle.Opaque
            Get
                Return mvarOpaque
            End Get
            Set(ByVal Value As Boolean)
                Dim loIsChange As Boolean
                loIsChange = Not mvarOpaque.Equals(Value)
                If Not loIsChange Then Exit Property
                mvarOpaque = Value
            End Set
        End Property

        Public Property VerticalText() As Boolean Implements IPivotGraph3DStyle.VerticalText
            Get
                Return mvarVerticalText
            End Get
            Set(ByVal Value As Boolean)
                Dim loIsChange As Boolean
                loIsChange = Not mvarVerticalText.Equals(Value)
                If Not loIsChange Then Exit Property
                mvarVerticalText = Value
            End Set
        End Property

#Region "Parse String"
        ''' <summary>
        ''' The item element that holds the style text. Only the XML constructor sets it, so it
        ''' stays Nothing for the first constructor and for clones.
        ''' </summary>
        Dim mvarItemRoot As System.Xml.XmlElement
        Dim mvarPivotGraphSetting As PivotGraph3DSetting
        ''' <summary>
        ''' The CDATA section found or created under mvarItemRoot. Its Value is the text parsed when
        ''' the instance is constructed.
        ''' </summary>
        Dim mvarMdxCommandCData As System.Xml.XmlCDataSection

        ''' <summary>
        ''' Links the style to its XML in a fixed order: it finds the section, creates it if needed,
        ''' then parses it. Any exception is swallowed, for example a Nothing root failing at the
        ''' first check. The object then keeps the defaults set by the first constructor.
        ''' </summary>
        Private Sub InitialiseDocument(Optional ByVal MyValue As String = "")
            Try
                ' Only the first child is checked, and its type must be exactly XmlCDataSection.
                ' Style text placed after a text or whitespace node is therefore not found.
                If mvarItemRoot.ChildNodes.Count > 0 AndAlso mvarItemRoot.ChildNodes(0).GetType Is GetType(XmlCDataSection) Then
                    mvarMdxCommandCData = CType(mvarItemRoot.ChildNodes(0), System.Xml.XmlCDataSection)
                End If

                ' A section is created only when none was found and the root has an OwnerDocument.
                ' The new node has to be made by that document.
                If mvarMdxCommandCData Is Nothing AndAlso mvarItemRoot.OwnerDocument IsNot Nothing Then
                    If MyValue <> "" Then
                        mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(MyValue)
                    Else
                        ' With no value given, the new section is seeded from BuildString, so it
                        ' holds the constructor defaults, starting with
                        ' Autowrap:true;BackColor1:#00FFFFFF;.
                        mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(Me.BuildString)
                    End If
                    ' AppendChild adds the section after any existing children. When the root
                    ' already had a first child of another kind, this section does not become the
                    ' first child.
                    mvarItemRoot.AppendChild(mvarMdxCommandCData)
                End If

                If mvarMdxCommandCData IsNot Nothing Then
                    ' When the section was just seeded from BuildString, parsing it writes back
                    ' the values the fields already held. In that case the net effect is the new
                    ' XML node.
                    Me.ParseString(mvarMdxCommandCData.Value)
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' A colour as BuildString writes it: "#" and the eight hex digits of ToArgb, so the alpha of a
        ''' transparent colour is kept (Color.Red is written as #FFFF0000).
        ''' </summary>
        Friend Shared Function ColorToString(ByVal MyColor As Color) As String
            Return "#" & MyColor.ToArgb.ToString("X8")
        End Function

        ''' <summary>
        ''' Reads a colour that ColorToString wrote. A plain number, as older styles and views hold, is an
        ''' OLE colour.
        ''' </summary>
        Friend Shared Function ColorFromString(ByVal MyValue As String) As Color
            ' The eight hex digits are read as a signed 32-bit value, which is what Color.FromArgb
            ' takes. For example, #FFFF0000 gives -65536, which is opaque red. Bad hex digits
            ' throw a FormatException, which ends ParseString's loop.
            If MyValue.StartsWith("#") Then Return Color.FromArgb(Convert.ToInt32(MyValue.Substring(1), 16))
            ' An OLE colour holds its channels as 0x00BBGGRR, so 255 reads as red and 16711680 as
            ' blue. Colours read this way come back fully opaque, so transparency cannot be stored
            ' in this form.
            Return ColorTranslator.FromOle(XmlConvert.ToInt32(MyValue))
        End Function

        ''' <summary>
        ''' Writes every value as Key:value followed by a semicolon, in a fixed order. Splitting the
        ''' result on ';' therefore leaves one empty last item. With the defaults the text includes
        ''' BorderColor:#FF000000; and
        ''' FontFamily:Tahoma;FontSize:8;FontStyle:Regular;GraphicsUnit:Point;.
        ''' </summary>
        Public Function BuildString() As String Implements IPivotGraph3DStyle.BuildString
            Dim lovBuild As String
            lovBuild = ""

            ' XmlConvert writes booleans in lower case, as true or false, which is the form
            ' XmlConvert.ToBoolean reads back.
            lovBuild &= "Autowrap:" & XmlConvert.ToString(Me.Autowrap) & ";"
            ' Colours keep their alpha (ColorToString).
            lovBuild &= "BackColor1:" & ColorToString(Me.BackColor1) & ";"
            lovBuild &= "BackColor2:" & ColorToString(Me.BackColor2) & ";"
            lovBuild &= "BorderColor:" & ColorToString(Me.BorderColor) & ";"
            lovBuild &= "BorderRounding:" & Me.BorderRounding.ToString & ";"
            lovBuild &= "BorderStyle:" & Me.BorderStyle.ToString & ";"
            lovBuild &= "BorderWidth:" & Me.BorderWidth.ToString & ";"
            ' The family name is written as it is, so the Font's FontFamily name is what
            ' ParseString later passes to the Font constructor.
            lovBuild &= "FontFamily:" & Me.Font.FontFamily.Name & ";"
            ' The invariant culture writes the decimal point as a dot, for example 8.25. The
            ' invariant TryParse in ParseString reads this back the same way on every machine.
            lovBuild &= "FontSize:" & Me.Font.Size.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";"
            ' Enum names are written here. A combined style comes out comma-separated, for example
            ' Bold, Italic for Bold Or Italic, and ParseString reads that form through
            ' Enum.TryParse.
            lovBuild &= "FontStyle:" & CType(Me.Font.Style, System.Drawing.FontStyle).ToString & ";"
            lovBuild &= "GraphicsUnit:" & CType(Me.Font.Unit, System.Drawing.GraphicsUnit).ToString & ";"
            lovBuild &= "ForeColor:" & ColorToString(Me.ForeColor) & ";"
            lovBuild &= "Gradient:" & Me.Gradient.ToString & ";"
            lovBuild &= "Hatch:" & Me.Hatch.ToString & ";"
            lovBuild &= "ImageAlignment:" & Me.ImageAlignment.ToString & ";"
            lovBuild &= "Horizontal:" & Me.Horizontal.ToString & ";"
            lovBuild &= "Vertical:" & Me.Vertical.ToString & ";"
            lovBuild &= "Rotation:" & Me.Rotation.ToString & ";"
            lovBuild &= "Opaque:" & XmlConvert.ToString(Me.Opaque) & ";"
            lovBuild &= "VerticalText:" & XmlConvert.ToString(Me.VerticalText) & ";"

            Return lovBuild
        End Function

        ''' <summary>
        ''' Parses the style text from a node whose first child is a non-empty CDATA section,
        ''' without binding this style to that node. True only means the text was handed to
        ''' ParseString. That method swallows its own errors, so True does not prove that any field
        ''' changed.
        ''' </summary>
        Public Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean
            ' Read the XML node and parse the style text it holds.
            Dim CDataCommand As System.Xml.XmlCDataSection
            Try
                If MySourceNode Is Nothing Then
                    Return False
                End If
                If MySourceNode.ChildNodes Is Nothing Then
                    Return False
                End If
                If MySourceNode.ChildNodes.Count <= 0 Then
                    Return False
                End If
                CDataCommand = Nothing
                ' The first child must be exactly a CDATA section. Style text held in an ordinary
                ' text node is ignored, and the method returns False.
                If MySourceNode.ChildNodes(0).GetType Is GetType(XmlCDataSection) Then
                    CDataCommand = CType(MySourceNode.ChildNodes(0), XmlCDataSection)
                End If
                If CDataCommand IsNot Nothing AndAlso String.IsNullOrEmpty(CDataCommand.Value) = False Then
                    ParseString(CDataCommand.Value)
                    Return True
                End If
            Catch ex As Exception
            End Try
            ' Reached when the first child is not CDATA, when its text is empty, or when an
            ' exception was caught while checking the node.
            Return False
        End Function

        ''' <summary>
        ''' Reads Key:value pairs separated by ';' into local copies of the fields, then assigns
        ''' them together at the end. Keys may come in any order, and a later duplicate overrides an
        ''' earlier one; for example, Rotation:10;Rotation:20 leaves 20. A key that is absent or has
        ''' an empty value keeps the starting value of its local.
        ''' </summary>
        Public Sub ParseString(ByVal MyString As String) Implements IPivotGraph3DStyle.ParseString
            Dim ls() As String
            Dim i As Integer

            ' Set default value for variable
            Dim myFontName As String
            ' This is held as a Single, so a fractional size written by BuildString, such as
            ' 8.25, is kept as it was written.
            Dim myFontSize As Single
            Dim myFontStyle As FontStyle
            Dim myGraphicsUnit As GraphicsUnit

            Dim myBackcolor1, myBackColor2, myForeColor, myBorderColor As System.Drawing.Color

            Dim myHorizontal As Integer
            Dim myVertical As Integer
            Dim myRotation As Integer
            Dim myImageAlignment As Integer
            Dim myAutoWrap As Boolean
            Dim myVerticalText As Boolean

            Dim myHatch As Integer
            Dim myOpaque As Boolean
            Dim myGradient As Integer
            Dim myBorderWidth As Integer
            Dim myBorderStyle As Integer
            Dim myBorderRounding As Integer

            Dim myFontStyleText As String
            Dim myGraphicsUnitText As String

            ' Unlike the other locals, the font name and size do not start from the current font.
            ' A string without them gives a Tahoma 8 font even when the current font differs.
            myFontName = "Tahoma"
            myFontSize = 8
            ' Style and unit start from the current font. They survive a string that omits them or
            ' names a value that is not recognised.
            myFontStyle = Me.Font.Style
            myGraphicsUnit = Me.Font.Unit
            myBackcolor1 = Me.BackColor1
            myBackColor2 = Me.BackColor2
            myForeColor = Me.ForeColor
            myBorderColor = Me.BorderColor
            myBorderWidth = Me.BorderWidth
            myBorderRounding = Me.BorderRounding
            myBorderStyle = Me.BorderStyle
            myGradient = Me.Gradient
            myHatch = Me.Hatch
            myImageAlignment = Me.ImageAlignment
            myHorizontal = Me.Horizontal
            myVertical = Me.Vertical
            myRotation = Me.Rotation
            myAutoWrap = Me.Autowrap
            myOpaque = Me.Opaque
            myVerticalText = Me.VerticalText

            ' Any exception in the loop ends the parse before the assignments below run, so every
            ' field keeps its previous value. A bad number, boolean or colour value is an example.
            ' The failure is not reported to the caller.
            Try
                ' Text written by BuildString ends with ';', which gives an empty last item. The
                ' empty-item check below skips it.
                ls = MyString.Split(";"c)
                If ls Is Nothing Then
                    Exit Sub
                End If
                If ls.Length <= 0 Then
                    Exit Sub
                End If

                For i = ls.GetLowerBound(0) To ls.GetUpperBound(0)
                    If ls(i) <> "" Then
                        ' Select Case True takes the first Case whose Contains test holds.
                        ' Contains looks anywhere in the item, so a key need not be at its start.
                        ' An item such as VerticalText:true does not contain the text Vertical:,
                        ' so it reaches its own case further down.
                        Select Case True
                            Case ls(i).Contains("Autowrap:")
                                ls(i) = ls(i).Replace("Autowrap:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    ' XmlConvert.ToBoolean accepts true, false, 1 and 0, so a
                                    ' capitalised True throws and ends the whole parse.
                                    myAutoWrap = XmlConvert.ToBoolean(ls(i))
                                End If

                            Case ls(i).Contains("FontFamily:")
                                ls(i) = ls(i).Replace("FontFamily:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    ' The name is taken as written, so any spaces left around it
                                    ' become part of the family name given to the Font
                                    ' constructor.
                                    myFontName = ls(i)
                                End If

                            Case ls(i).Contains("FontSize:")
                                ls(i) = ls(i).Replace("FontSize:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    ' The invariant parse comes first so that 8.25 reads the same
                                    ' on every machine. Failing that, CSng uses the current
                                    ' culture, which reads 8,25 on a machine with a comma decimal
                                    ' separator. If CSng also fails, its InvalidCastException ends
                                    ' the parse.
                                    If Not Single.TryParse(ls(i), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, myFontSize) Then
                                        myFontSize = CSng(ls(i))
                                    End If
                                End If

                            Case ls(i).Contains("FontStyle:")
                                ls(i) = ls(i).Replace("FontStyle:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    ' The name is compared upper-cased, so "bold" and "BOLD" both
                                    ' match. Combined names such as "Bold, Italic" are read as a
                                    ' set of flags. Text that names no member leaves the
                                    ' previous style in place.
                                    myFontStyleText = ls(i).ToUpper
                                    Select Case myFontStyleText
                                        Case FontStyle.Bold.ToString.ToUpper
                                            myFontStyle = FontStyle.Bold
                                        Case FontStyle.Italic.ToString.ToUpper
                                            myFontStyle = FontStyle.Italic
                                        Case FontStyle.Regular.ToString.ToUpper
                                            myFontStyle = FontStyle.Regular
                                        Case FontStyle.Strikeout.ToString.ToUpper
                                            myFontStyle = FontStyle.Strikeout
                                        Case FontStyle.Underline.ToString.ToUpper
                                            myFontStyle = FontStyle.Underline
                                        Case Else
                                            Dim loCombinedStyle As FontStyle
                                            If [Enum].TryParse(ls(i).Trim, True, loCombinedStyle) Then
                                                myFontStyle = loCombinedStyle
                                            End If
                                    End Select
                                End If

                            Case ls(i).Contains("GraphicsUnit:")
                                ls(i) = ls(i).Replace("GraphicsUnit:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    ' Only single unit names are matched, and they are compared
                                    ' upper-cased. Unknown text leaves the unit taken from the
                                    ' current font.
                                    myGraphicsUnitText = ls(i).ToUpper
                                    Select Case myGraphicsUnitText
                                        Case GraphicsUnit.Display.ToString.ToUpper
                                            myGraphicsUnit = GraphicsUnit.Display
                                        Case GraphicsUnit.Document.ToString.ToUpper
                                            myGraphicsUnit = GraphicsUnit.Document
                                        Case GraphicsUnit.Inch.ToString.ToUpper
                                            myGraphicsUnit = GraphicsUnit.Inch
                                        Case GraphicsUnit.Millimeter.ToString.ToUpper
                                            myGraphicsUnit = GraphicsUnit.Millimeter
                                        Case GraphicsUnit.Pixel.ToString.ToUpper
                                            myGraphicsUnit = GraphicsUnit.Pixel
                                        Case GraphicsUnit.Point.ToString.ToUpper
                                            myGraphicsUnit = GraphicsUnit.Point
                                        Case GraphicsUnit.World.ToString.ToUpper
                                            myGraphicsUnit = GraphicsUnit.World
                                    End Select
                                End If

                            Case ls(i).Contains("BackColor1:")
                                ls(i) = ls(i).Replace("BackColor1:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    ' A malformed colour value throws inside ColorFromString and
                                    ' ends the whole parse, not just this key.
                                    myBackcolor1 = ColorFromString(ls(i))
                                End If

                            Case ls(i).Contains("BackColor2:")
                                ls(i) = ls(i).Replace("BackColor2:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    myBackColor2 = ColorFromString(ls(i))
                                End If

                            Case ls(i).Contains("ForeColor:")
                                ls(i) = ls(i).Replace("ForeColor:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    myForeColor = ColorFromString(ls(i))
                                End If

                            Case ls(i).Contains("BorderColor:")
                                ls(i) = ls(i).Replace("BorderColor:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    myBorderColor = ColorFromString(ls(i))
                                End If

                            Case ls(i).Contains("BorderRounding:")
                                ls(i) = ls(i).Replace("BorderRounding:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    ' XmlConvert.ToInt32 takes invariant digits with an optional
                                    ' sign and surrounding whitespace. The default Hatch of -1
                                    ' therefore reads back, while values outside the Int32 range
                                    ' throw.
                                    myBorderRounding = XmlConvert.ToInt32(ls(i))
                                End If

                            Case ls(i).Contains("BorderWidth:")
                                ls(i) = ls(i).Replace("BorderWidth:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    myBorderWidth = XmlConvert.ToInt32(ls(i))
                                End If

                            Case ls(i).Contains("BorderStyle:")
                                ls(i) = ls(i).Replace("BorderStyle:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    myBorderStyle = XmlConvert.ToInt32(ls(i))
                                End If

                            Case ls(i).Contains("Gradient:")
                                ls(i) = ls(i).Replace("Gradient:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    myGradient = XmlConvert.ToInt32(ls(i))
                                End If

                            Case ls(i).Contains("Hatch:")
                                ls(i) = ls(i).Replace("Hatch:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    myHatch = XmlConvert.ToInt32(ls(i))
                                End If

                            Case ls(i).Contains("ImageAlignment:")
                                ls(i) = ls(i).Replace("ImageAlignment:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    myImageAlignment = XmlConvert.ToInt32(ls(i))
                                End If

                            Case ls(i).Contains("Horizontal:")
                                ls(i) = ls(i).Replace("Horizontal:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    myHorizontal = XmlConvert.ToInt32(ls(i))
                                End If

                            ' A Horizontal: item never reaches this case, because the Horizontal:
                            ' case above matches it first.
                            Case ls(i).Contains("Vertical:")
                                ls(i) = ls(i).Replace("Vertical:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    myVertical = XmlConvert.ToInt32(ls(i))
                                End If

                            Case ls(i).Contains("Rotation:")
                                ls(i) = ls(i).Replace("Rotation:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    myRotation = XmlConvert.ToInt32(ls(i))
                                End If

                            Case ls(i).Contains("Opaque:")
                                ls(i) = ls(i).Replace("Opaque:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    myOpaque = XmlConvert.ToBoolean(ls(i))
                                End If

                            Case ls(i).Contains("VerticalText:")
                                ls(i) = ls(i).Replace("VerticalText:", "")
                                ls(i) = ls(i).Replace(";", "")
                                If ls(i) <> "" Then
                                    myVerticalText = XmlConvert.ToBoolean(ls(i))
                                End If
                        End Select
                    End If
                Next

                ' The fields are assigned only after the whole string has been read, so the object
                ' never holds a mix of old and new values from a failed loop.
                mvarAutowrap = myAutoWrap
                mvarBackColor1 = myBackcolor1
                mvarBackColor2 = myBackColor2
                ' The Font is built at this point in the list. If its constructor throws, for
                ' example for a size of zero or less, Autowrap and both back colours have already
                ' taken their new values while the rest keep the old ones.
                mvarFont = New Font(myFontName, myFontSize, myFontStyle, myGraphicsUnit)
                mvarForeColor = myForeColor
                mvarBorderColor = myBorderColor
                mvarBorderWidth = myBorderWidth
                mvarBorderStyle = myBorderStyle
                mvarBorderRounding = myBorderRounding
                mvarGradient = myGradient
                mvarHatch = myHatch
                mvarImageAlignment = myImageAlignment
                mvarHorizontal = myHorizontal
                mvarVertical = myVertical
                mvarRotation = myRotation
                mvarOpaque = myOpaque
                mvarVerticalText = myVerticalText
            Catch ex As Exception
            End Try

        End Sub
#End Region


    End Class

#End Region


End Namespace
