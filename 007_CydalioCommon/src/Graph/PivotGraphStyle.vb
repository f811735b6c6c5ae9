' Holds a pivot graph element's visual style: two back colors, a font, fore and border colors, and
' integer settings for border width, gradient, hatch, horizontal, vertical, rotation and border
' style. The style is converted to and from a semicolon-separated "Key:Value;" string. BuildString
' writes that string and ParseString reads it back, so the two must agree on keys and number
' formats. When built over an XML element, the constructor reuses the element's first child if it
' is a CDATA section, or appends a new one, and then loads the style from its text. ParserXMLNode
' loads from another node the same way, and Clone copies the values to a new instance for another
' setting.
Namespace Graph

    ''' <summary>
    ''' Property setters only store the value, and nothing in the class rewrites the CDATA text
    ''' after construction. Changes reach the XML text only when a caller writes BuildString's
    ''' result back itself.
    ''' </summary>
    Public Class PivotGraphStyle
        Implements IPivotGraphStyle

        ''' <summary>
        ''' Style values behind the properties. The first constructor sets their defaults, and
        ''' ParseString replaces them all together.
        ''' </summary>
        Private mvarBackColor1 As Color
        Private mvarBackColor2 As Color
        Private mvarFont As Font
        Private mvarForeColor As Color
        Private mvarBorderColor As Color
        Private mvarBorderWidth As Integer
        Private mvarGradient As Integer
        ''' <summary>
        ''' Starts at -1 while the other integer settings start at 0, so BuildString writes it as
        ''' "Hatch:-1".
        ''' </summary>
        Private mvarHatch As Integer
        Private mvarHorizontal As Integer
        Private mvarVertical As Integer
        Private mvarRotation As Integer
        Private mvarBorderStyle As Integer

        ''' <summary>
        ''' XML element the style is stored under. Only the second constructor sets it, so it stays
        ''' Nothing for instances made by the first constructor or by Clone.
        ''' </summary>
        Private mvarItemRoot As Xml.XmlElement
        ''' <summary>
        ''' Setting passed to each constructor and to Clone; the code here only stores it.
        ''' </summary>
        Private mvarPivotGraphSetting As PivotGraphSetting
        ''' <summary>
        ''' CDATA child of mvarItemRoot that holds the style string. InitialiseDocument either finds
        ''' it as the first child or creates and appends it.
        ''' </summary>
        Private mvarMdxCommandCData As Xml.XmlCDataSection

        ''' <summary>
        ''' Sets the defaults: white back colors, black fore and border colors, 8-point regular
        ''' Tahoma, Hatch -1 and all other integers 0. No XML is attached.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting)
            mvarBackColor1 = Color.White
            mvarBackColor2 = Color.White
            mvarFont = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
            mvarForeColor = Color.Black
            mvarBorderColor = Color.Black
            mvarBorderWidth = 0
            mvarGradient = 0
            mvarHatch = -1
            mvarHorizontal = 0
            mvarVertical = 0
            mvarRotation = 0
            mvarBorderStyle = 0
            mvarPivotGraphSetting = MyPivotGraphSetting

        End Sub

        ''' <summary>
        ''' Applies the defaults first through the other constructor, so a key missing from the
        ''' stored string keeps its default, except font name and size as handled in ParseString.
        ''' MyValue is used only when the element does not yet have a CDATA first child.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting, ByVal MyItemRoot As System.Xml.XmlElement, Optional ByVal MyValue As String = "")
            Me.New(MyPivotGraphSetting)
            mvarItemRoot = MyItemRoot
            InitialiseDocument(MyValue)
        End Sub

        ''' <summary>
        ''' Copies every style value into a new instance bound to MyPivotGraphSetting. The element
        ''' and CDATA references are not copied, so the clone is not attached to any XML. The Font
        ''' object itself is shared rather than recreated.
        ''' </summary>
        Public Function Clone(ByRef MyPivotGraphSetting As PivotGraphSetting) As PivotGraphStyle

            ''Create object
            Dim ClonedObj As PivotGraphStyle
            ' The clone starts with the first constructor's defaults, which are then overwritten
            ' field by field.
            ClonedObj = New PivotGraphStyle(MyPivotGraphSetting)

            ClonedObj.mvarBackColor1 = mvarBackColor1
            ClonedObj.mvarBackColor2 = mvarBackColor2
            ClonedObj.mvarFont = mvarFont
            ClonedObj.mvarForeColor = mvarForeColor
            ClonedObj.mvarBorderColor = mvarBorderColor
            ClonedObj.mvarBorderWidth = mvarBorderWidth
            ClonedObj.mvarGradient = mvarGradient
            ClonedObj.mvarHatch = mvarHatch
            ClonedObj.mvarHorizontal = mvarHorizontal
            ClonedObj.mvarVertical = mvarVertical
            ClonedObj.mvarRotation = mvarRotation
            ClonedObj.mvarBorderStyle = mvarBorderStyle

            Return ClonedObj

        End Function
        ''' <summary>
        ''' Errors from a missing element or a failed parse are swallowed, and the defaults set by
        ''' the constructor stay in place.
        ''' </summary>
        Private Sub InitialiseDocument(Optional ByVal MyValue As String = "")

            Try
                Dim mvarCanDescendants As Boolean
                Dim mvarTextOnly As Boolean

                ' Only the first child is examined. If it is text, a comment or an element, no
                ' existing CDATA is found even when a later child is one.
                mvarCanDescendants = mvarItemRoot.ChildNodes.Count > 0
                If mvarCanDescendants Then

                    '' There are child node, are there texts.
                    mvarTextOnly = (mvarItemRoot.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection))
                    ' When the first child is CDATA it is kept as it is, and the MyValue argument
                    ' is ignored.
                    If mvarTextOnly Then
                        mvarMdxCommandCData = CType(mvarItemRoot.ChildNodes(0), System.Xml.XmlCDataSection)
                    End If

                End If

                '' If the document has no CDATA section yet, create one.
                If mvarMdxCommandCData Is Nothing AndAlso Not mvarItemRoot.OwnerDocument Is Nothing Then
                    ' A non-empty MyValue becomes the stored text. Otherwise the default style
                    ' string from BuildString is stored, which for the white defaults begins
                    ' "BackColor1:16777215;BackColor2:16777215;".
                    If Not MyValue = "" Then
                        '' MyValue = "FontSize:8.25;BorderColor:0; ... "
                        mvarMdxCommandCData = CType(mvarItemRoot.OwnerDocument.CreateCDataSection(MyValue), System.Xml.XmlCDataSection)
                    Else
                        mvarMdxCommandCData = CType(mvarItemRoot.OwnerDocument.CreateCDataSection(Me.BuildString), System.Xml.XmlCDataSection)
                    End If
                    ' The new section is added after any children the element already has.
                    mvarItemRoot.AppendChild(mvarMdxCommandCData)
                End If

                ' Reading back the string just created keeps the fields in step with the CDATA
                ' text. For a section that was found, this is where the stored style is actually
                ' loaded.
                If Not mvarMdxCommandCData Is Nothing Then
                    Me.ParseString(mvarMdxCommandCData.Value)
                End If

            Catch ex As Exception
            End Try

        End Sub
        ''' <summary>
        ''' Produces fifteen "Key:Value;" pairs in a fixed order, each ending with a semicolon.
        ''' Colors are written as OLE integers through ColorTranslator.ToOle, with red in the low
        ''' byte: Color.Red gives 255, Color.Blue 16711680, white 16777215 and black 0.
        ''' </summary>
        Public Function BuildString() As String Implements IPivotGraphStyle.BuildString

            Dim SourceString As String

            SourceString = ""
            SourceString = SourceString & "BackColor1:" & ColorTranslator.ToOle(Me.BackColor1).ToString & ";"
            SourceString = SourceString & "BackColor2:" & ColorTranslator.ToOle(Me.BackColor2).ToString & ";"
            SourceString = SourceString & "FontFamily:" & Me.Font.FontFamily.Name & ";"
            ' The size is written with its fraction and in the invariant number format, which
            ' ParseString reads back first.
            SourceString = SourceString & "FontSize:" & Me.Font.Size.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";"
            ' Enum names come from ToString, so a combined style is written as "Bold, Italic". The
            ' comma does no harm because pairs are split only on semicolons.
            SourceString = SourceString & "FontStyle:" & Me.Font.Style.ToString & ";"
            SourceString = SourceString & "GraphicsUnit:" & Me.Font.Unit.ToString & ";"
            SourceString = SourceString & "ForeColor:" & ColorTranslator.ToOle(Me.ForeColor).ToString & ";"
            SourceString = SourceString & "BorderColor:" & ColorTranslator.ToOle(Me.BorderColor).ToString & ";"
            ' ParseString reads these integers back with XmlConvert.ToInt32, so a value such as -1
            ' round-trips as written.
            SourceString = SourceString & "BorderWidth:" & Me.BorderWidth.ToString & ";"
            SourceString = SourceString & "Gradient:" & Me.Gradient.ToString & ";"

            '' (hatching: new)
            SourceString = SourceString & "Hatch:" & Me.Hatch.ToString & ";"
            SourceString = SourceString & "Horizontal:" & Me.Horizontal.ToString & ";"
            SourceString = SourceString & "Vertical:" & Me.Vertical.ToString & ";"
            SourceString = SourceString & "Rotation:" & Me.Rotation.ToString & ";"
            SourceString = SourceString & "BorderStyle:" & Me.BorderStyle.ToString & ";"

            Return SourceString

        End Function

        ''' <summary>
        ''' Loads the style from a node other than the stored element and returns whether usable
        ''' text was found. The node's name must match the runtime type name, and its first child
        ''' must be a non-empty CDATA section.
        ''' </summary>
        Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean

            Dim mvarMdxCData As Xml.XmlCDataSection

            Try

                If MySourceNode Is Nothing Then Return False
                ' GetType.Name is the runtime class name, so for this class the node must be named
                ' PivotGraphStyle.
                If Not MySourceNode.Name.Equals(Me.GetType.Name) Then Return False
                If MySourceNode.ChildNodes Is Nothing Then Return False
                If MySourceNode.ChildNodes.Count <= 0 Then Return False

                mvarMdxCData = Nothing
                ' As in InitialiseDocument, only the first child can supply the CDATA section.
                If MySourceNode.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection) Then
                    mvarMdxCData = CType(MySourceNode.ChildNodes(0), System.Xml.XmlCDataSection)
                End If

                ' True is returned once ParseString has run, even if ParseString rejected the
                ' string and left every value unchanged.
                If Not mvarMdxCData Is Nothing AndAlso Not String.IsNullOrEmpty(mvarMdxCData.Value) Then
                    Me.ParseString(mvarMdxCData.Value)
                    Return True
                End If

            Catch ex As Exception
            End Try
            ' Reached for a missing or non-CDATA first child, empty CDATA text or any exception;
            ' no value has changed in these cases.
            Return False


        End Function

        ''' <summary>
        ''' Parses "Key:Value;" pairs into locals and assigns the fields only after every pair and
        ''' the new Font succeed. Any bad number, unreadable size or invalid Font therefore leaves
        ''' the whole style untouched. Unknown keys are ignored, and a repeated key takes its last
        ''' value.
        ''' </summary>
        Public Sub ParseString(ByVal MyString As String) Implements IPivotGraphStyle.ParseString
            Dim i As Integer
            Dim [ParamArray]() As String

            ' Font name and size fall back to Tahoma and 8 when the string lacks them. Every other
            ' local starts from the current value, so an absent FontStyle key keeps the current
            ' style.
            Dim mfontName As String = "Tahoma"
            Dim mfontSize As Single = 8
            Dim mfontStyle As FontStyle = Me.Font.Style
            Dim mfontUnit As GraphicsUnit = Me.Font.Unit
            Dim mBackColor1 As Color = Me.BackColor1
            Dim mBackColor2 As Color = Me.BackColor2
            Dim mForeColor As Color = Me.ForeColor
            Dim mBorderColor As Color = Me.BorderColor
            Dim mBorderWidth As Integer = Me.BorderWidth
            Dim mGradient As Integer = Me.Gradient
            Dim mHatch As Integer = Me.Hatch
            Dim mHorizontal As Integer = Me.Horizontal
            Dim mVertical As Integer = Me.Vertical
            Dim mRotation As Integer = Me.Rotation
            Dim mBorderStyle As Integer = Me.BorderStyle
            Dim mFont As Font
            Dim mstr As String

            Try

                ' Splitting on semicolons leaves an empty last element for the trailing ";" that
                ' BuildString writes.
                [ParamArray] = MyString.Split(CType(";", Char))

                If [ParamArray] Is Nothing Then Return
                If [ParamArray].Length <= 0 Then Return

                '' There is no blank string passed
                For i = [ParamArray].GetLowerBound(0) To [ParamArray].GetUpperBound(0)

                    ' Empty segments, from the trailing semicolon or from doubled separators such
                    ' as ";;", are skipped.
                    If [ParamArray](i) <> "" Then

                        ' Cases are tried in order, and the first key found anywhere in the
                        ' segment wins. No key contains another, so a well-formed segment matches
                        ' only its own case.
                        Select Case True

                            Case [ParamArray](i).Contains("FontFamily:")
                                [ParamArray](i) = [ParamArray](i).Replace("FontFamily:", "")
                                [ParamArray](i) = [ParamArray](i).Replace(";", "")
                                If [ParamArray](i) <> "" Then
                                    mfontName = [ParamArray](i)
                                End If

                            Case [ParamArray](i).Contains("FontSize:")
                                [ParamArray](i) = [ParamArray](i).Replace("FontSize:", "")
                                [ParamArray](i) = [ParamArray](i).Replace(";", "")
                                If [ParamArray](i) <> "" Then
                                    ' The size keeps its fraction. The invariant format is tried
                                    ' first, then the current culture's format.
                                    If Not Single.TryParse([ParamArray](i), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, mfontSize) Then
                                        ' Reached only when the invariant format fails. In a
                                        ' culture with a decimal comma, "8,25" becomes 8.25. A
                                        ' value that neither format reads makes CSng throw, and
                                        ' the whole parse is abandoned.
                                        mfontSize = CSng([ParamArray](i))
                                    End If
                                End If

                            Case [ParamArray](i).Contains("FontStyle:")
                                [ParamArray](i) = [ParamArray](i).Replace("FontStyle:", "")
                                [ParamArray](i) = [ParamArray](i).Replace(";", "")
                                If [ParamArray](i) <> "" Then
                                    mstr = [ParamArray](i).ToUpper

                                    ' A single style name matches one branch. A combined value as
                                    ' ToString writes it, such as "Bold, Italic", is read as a
                                    ' whole; if it cannot be read the previous style stays.
                                    If mstr = FontStyle.Bold.ToString.ToUpper Then
                                        mfontStyle = FontStyle.Bold
                                    ElseIf mstr = FontStyle.Italic.ToString.ToUpper Then
                                        mfontStyle = FontStyle.Italic
                                    ElseIf mstr = FontStyle.Regular.ToString.ToUpper Then
                                        mfontStyle = FontStyle.Regular
                                    ElseIf mstr = FontStyle.Strikeout.ToString.ToUpper Then
                                        mfontStyle = FontStyle.Strikeout
                                    ElseIf mstr = FontStyle.Underline.ToString.ToUpper Then
                                        mfontStyle = FontStyle.Underline
                                    ElseIf mstr.Contains(",") Then
                                        Try
                                            mfontStyle = CType([Enum].Parse(GetType(FontStyle), mstr, True), FontStyle)
                                        Catch
                                        End Try
                                    End If
                                End If

                            Case [ParamArray](i).Contains("GraphicsUnit:")
                                [ParamArray](i) = [ParamArray](i).Replace("GraphicsUnit:", "")
                                [ParamArray](i) = [ParamArray](i).Replace(";", "")
                                If [ParamArray](i) <> "" Then
                                    mstr = [ParamArray](i).ToUpper

                                    ' The unit name is matched case-insensitively, and an
                                    ' unrecognised name keeps the unit of the current font.
                                    If mstr = GraphicsUnit.Display.ToString.ToUpper Then
                                        mfontUnit = GraphicsUnit.Display
                                    ElseIf mstr = GraphicsUnit.Document.ToString.ToUpper Then
                                        mfontUnit = GraphicsUnit.Document
                                    ElseIf mstr = GraphicsUnit.Inch.ToString.ToUpper Then
                                        mfontUnit = GraphicsUnit.Inch
                                    ElseIf mstr = GraphicsUnit.Millimeter.ToString.ToUpper Then
                                        mfontUnit = GraphicsUnit.Millimeter
                                    ElseIf mstr = GraphicsUnit.Pixel.ToString.ToUpper Then
                                        mfontUnit = GraphicsUnit.Pixel
                                    ElseIf mstr = GraphicsUnit.Point.ToString.ToUpper Then
                                        mfontUnit = GraphicsUnit.Point
                                    ElseIf mstr = GraphicsUnit.World.ToString.ToUpper Then
                                        mfontUnit = GraphicsUnit.World
                                    End If
                                End If

                            Case [ParamArray](i).Contains("BackColor1:")
                                [ParamArray](i) = [ParamArray](i).Replace("BackColor1:", "")
                                [ParamArray](i) = [ParamArray](i).Replace(";", "")
                                If [ParamArray](i) <> "" Then
                                    ' Turns the OLE integer back into a color, so 255 gives red
                                    ' 255 with green and blue 0. XmlConvert reads the digits
                                    ' without regard to culture and throws on anything else, which
                                    ' abandons the parse.
                                    mBackColor1 = ColorTranslator.FromOle(System.Xml.XmlConvert.ToInt32([ParamArray](i)))
                                End If

                            Case [ParamArray](i).Contains("BackColor2:")
                                [ParamArray](i) = [ParamArray](i).Replace("BackColor2:", "")
                                [ParamArray](i) = [ParamArray](i).Replace(";", "")
                                If [ParamArray](i) <> "" Then
                                    mBackColor2 = ColorTranslator.FromOle(System.Xml.XmlConvert.ToInt32([ParamArray](i)))
                                End If

                            Case [ParamArray](i).Contains("ForeColor:")
                                [ParamArray](i) = [ParamArray](i).Replace("ForeColor:", "")
                                [ParamArray](i) = [ParamArray](i).Replace(";", "")
                                If [ParamArray](i) <> "" Then
                                    mForeColor = ColorTranslator.FromOle(System.Xml.XmlConvert.ToInt32([ParamArray](i)))
                                End If

                            Case [ParamArray](i).Contains("BorderColor:")
                                [ParamArray](i) = [ParamArray](i).Replace("BorderColor:", "")
                                [ParamArray](i) = [ParamArray](i).Replace(";", "")
                                If [ParamArray](i) <> "" Then
                                    mBorderColor = ColorTranslator.FromOle(System.Xml.XmlConvert.ToInt32([ParamArray](i)))
                                End If

                            Case [ParamArray](i).Contains("BorderWidth:")
                                [ParamArray](i) = [ParamArray](i).Replace("BorderWidth:", "")
                                [ParamArray](i) = [ParamArray](i).Replace(";", "")
                                If [ParamArray](i) <> "" Then
                                    ' Integer settings are stored as given with no range check; a
                                    ' negative value such as Hatch's -1 round-trips like any
                                    ' other.
                                    mBorderWidth = System.Xml.XmlConvert.ToInt32([ParamArray](i))
                                End If

                            Case [ParamArray](i).Contains("Gradient:")
                                [ParamArray](i) = [ParamArray](i).Replace("Gradient:", "")
                                [ParamArray](i) = [ParamArray](i).Replace(";", "")
                                If [ParamArray](i) <> "" Then
                                    mGradient = System.Xml.XmlConvert.ToInt32([ParamArray](i))
                                End If

                            Case [ParamArray](i).Contains("Hatch:")
                                [ParamArray](i) = [ParamArray](i).Replace("Hatch:", "")
                                [ParamArray](i) = [ParamArray](i).Replace(";", "")
                                If [ParamArray](i) <> "" Then
                                    mHatch = System.Xml.XmlConvert.ToInt32([ParamArray](i))
                                End If

                            Case [ParamArray](i).Contains("Horizontal:")
                                [ParamArray](i) = [ParamArray](i).Replace("Horizontal:", "")
                                [ParamArray](i) = [ParamArray](i).Replace(";", "")
                                If [ParamArray](i) <> "" Then
                                    mHorizontal = System.Xml.XmlConvert.ToInt32([ParamArray](i))
                                End If

                            Case [ParamArray](i).Contains("Vertical:")
                                [ParamArray](i) = [ParamArray](i).Replace("Vertical:", "")
                                [ParamArray](i) = [ParamArray](i).Replace(";", "")
                                If [ParamArray](i) <> "" Then
                                    mVertical = System.Xml.XmlConvert.ToInt32([ParamArray](i))
                                End If

                            Case [ParamArray](i).Contains("Rotation:")
                                [ParamArray](i) = [ParamArray](i).Replace("Rotation:", "")
                                [ParamArray](i) = [ParamArray](i).Replace(";", "")
                                If [ParamArray](i) <> "" Then
                                    mRotation = System.Xml.XmlConvert.ToInt32([ParamArray](i))
                                End If

                            Case [ParamArray](i).Contains("BorderStyle:")
                                [ParamArray](i) = [ParamArray](i).Replace("BorderStyle:", "")
                                [ParamArray](i) = [ParamArray](i).Replace(";", "")
                                If [ParamArray](i) <> "" Then
                                    mBorderStyle = System.Xml.XmlConvert.ToInt32([ParamArray](i))
                                End If

                        End Select

                    End If

                Next i

                ' A size of zero or less makes the Font constructor throw, which abandons the
                ' parse before any field is assigned.
                mFont = New Font( _
                        mfontName, _
                        mfontSize, _
                        mfontStyle, _
                        mfontUnit)

                ' All fields are replaced together here, and only after every pair has been read
                ' without error.
                mvarFont = mFont
                mvarBackColor1 = mBackColor1
                mvarBackColor2 = mBackColor2
                mvarForeColor = mForeColor
                mvarBorderColor = mBorderColor
                mvarBorderWidth = mBorderWidth
                mvarGradient = mGradient
                mvarHatch = mHatch
                mvarHorizontal = mHorizontal
                mvarVertical = mVertical
                mvarRotation = mRotation
                mvarBorderStyle = mBorderStyle

            Catch ex As Exception
            End Try

        End Sub

#Region " Interface IPivotGraphStyle Property "

        ''' <summary>
        ''' Each setter returns early when the value is unchanged and otherwise only stores it. No
        ''' setter updates the CDATA text or raises a notification.
        ''' </summary>
        Public Property BackColor1() As Color Implements IPivotGraphStyle.BackColor1
            Get
                Return mvarBackColor1
            End Get
            Set(ByVal Value As Color)

                Dim mNewColor As Boolean

                ' Color.Equals also compares whether a color is named, so setting Color.Red over
                ' the same ARGB value built with Color.FromArgb still stores it.
                mNewColor = Not mvarBackColor1.Equals(Value)
                If Not mNewColor Then Return

                mvarBackColor1 = Value

            End Set
        End Property

        Public Property BackColor2() As Color Implements IPivotGraphStyle.BackColor2
            Get
                Return mvarBackColor2
            End Get
            Set(ByVal Value As Color)

                Dim mNewColor As Boolean

                mNewColor = Not mvarBackColor2.Equals(Value)
                If Not mNewColor Then Return

                mvarBackColor2 = Value

            End Set
        End Property

        Public Property Font() As Font Implements IPivotGraphStyle.Font
            Get
                Return mvarFont
            End Get
            Set(ByVal Value As Font)

                Dim mNewFont As Boolean
                ' Font.Equals compares the font's family, size, style and unit rather than the
                ' instance, so an equivalent new Font is not stored.
                mNewFont = Not mvarFont.Equals(Value)
                If Not mNewFont Then Return
                mvarFont = Value

            End Set
        End Property

        Public Property ForeColor() As Color Implements IPivotGraphStyle.ForeColor
            Get
                Return mvarForeColor
            End Get
            Set(ByVal Value As Color)

                Dim mNewColor As Boolean
                mNewColor = Not mvarForeColor.Equals(Value)    '←增加判断有否改变的代码
                If Not mNewColor Then Return   '←增加判断有否改变的代码
                mvarForeColor = Value

            End Set
        End Property


        Public Property BorderColor() As Color Implements IPivotGraphStyle.BorderColor
            Get
                Return mvarBorderColor
            End Get
            Set(ByVal Value As Color)

                Dim mNewColor As Boolean
                mNewColor = Not mvarBorderColor.Equals(Value)
                If Not mNewColor Then Return
                mvarBorderColor = Value

            End Set
        End Property

        Public Property BorderWidth() As Integer Implements IPivotGraphStyle.BorderWidth
            Get
                Return mvarBorderWidth
            End Get
            Set(ByVal Value As Integer)
                Dim mNewValue As Boolean
                ' Integer settings are compared with <>, and the field is left untouched when the
                ' value is equal.
                mNewValue = mvarBorderWidth <> Value
                If Not mNewValue Then Return
                mvarBorderWidth = Value

            End Set
        End Property

        Public Property Gradient() As Integer Implements IPivotGraphStyle.Gradient
            Get
                Return mvarGradient
            End Get
            Set(ByVal Value As Integer)
                Dim mNewValue As Boolean
                mNewValue = mvarGradient <> Value
                If Not mNewValue Then Return

                mvarGradient = Value

            End Set
        End Property

        ''' <summary>
        ''' Hatch alone starts at -1, so a newly built style reports -1 here until it is set or
        ''' parsed.
        ''' </summary>
        Public Property Hatch() As Integer Implements IPivotGraphStyle.Hatch
            Get
                Return mvarHatch
            End Get
            Set(ByVal Value As Integer)

                Dim mNewValue As Boolean
                mNewValue = mvarHatch <> Value
                If Not mNewValue Then Return

                mvarHatch = Value

            End Set
        End Property


        Public Property Horizontal() As Integer Implements IPivotGraphStyle.Horizontal
            Get
                Return mvarHorizontal
            End Get
            Set(ByVal Value As Integer)

                Dim mNewValue As Boolean
                mNewValue = mvarHorizontal <> Value
                If Not mNewValue Then Return

                mvarHorizontal = Value

            End Set
        End Property

        Public Property Vertical() As Integer Implements IPivotGraphStyle.Vertical
            Get
                Return mvarVertical
            End Get
            Set(ByVal Value As Integer)
                Dim mNewValue As Boolean
                mNewValue = mvarVertical <> Value
                If Not mNewValue Then Return
                mvarVertical = Value

            End Set
        End Property

        Public Property Rotation() As Integer Implements IPivotGraphStyle.Rotation
            Get
                Return mvarRotation
            End Get
            Set(ByVal Value As Integer)
                Dim mNewValue As Boolean
                mNewValue = mvarRotation <> Value
                If Not mNewValue Then Return
                mvarRotation = Value

            End Set
        End Property

        ''' <summary>
        ''' BuildString writes this as the last key, and ParseString reads it with the same integer
        ''' conversion as the other settings.
        ''' </summary>
        Public Property BorderStyle() As Integer Implements IPivotGraphStyle.BorderStyle
            Get
                Return mvarBorderStyle
            End Get
            Set(ByVal Value As Integer)

                Dim mNewValue As Boolean
                mNewValue = mvarBorderStyle <> Value
                If Not mNewValue Then Return
                mvarBorderStyle = Value

            End Set
        End Property

#End Region

    End Class

End Namespace
