' Holds the display settings of one 3D chart group (flags, integer codes, two widths and four
' colors) and persists them as semicolon-delimited "Key:value;" text stored in a CDATA section
' under an XML element. The first constructor only fills defaults. The second also binds to an
' element: it reuses a CDATA first child if one is present, or appends a new section holding the
' caller's text or BuildString's defaults, and then loads that text through ParseString.
' BuildString and ParseString are the two ends of one text format and share the same 22 keys, so a
' key added to one must also be added to the other, to Clone and to the first constructor.
' Property setters change only the in-memory field, and nothing here rewrites the CDATA text after
' it is created.
#Region "Imports"

Imports System.Drawing.Color
Imports System.Xml

#End Region 'Imports

Namespace Graph
    ''' <summary>
    ''' The public properties, BuildString and ParseString implement IPivotGraph3DChartGroup
    ''' members, while Clone and ParserXMLNode are extra to that interface.
    ''' </summary>
    Public Class PivotGraph3DChartGroup
        Implements IPivotGraph3DChartGroup

        ''' <summary>
        ''' Sets the default state that every other path starts from. ParseString keeps these values
        ''' for any key its text omits, and InitialiseDocument serializes them when the element has
        ''' no section and no text is passed. mvarItemRoot stays Nothing here, so an instance built
        ''' this way is not tied to any XML.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting)
            mvarPivotGraphSetting = MyPivotGraphSetting
            mvarAutoDistribution = True
            mvarIsShaded = True
            mvarIsZoned = True
            mvarIsMeshed = True
            mvarIsColumnMeshShowing = True
            mvarIsRowMeshShowing = True
            mvarIsContoured = True
            mvarChartType = 1
            mvarColorSet = 1
            mvarNumLevels = 10
            ' CByte(255) then CInt gives 255. Transparency is kept as an Integer, so nothing here
            ' clamps later values to the byte range.
            mvarTransparency = CInt(CByte(255))
            mvarZoneMethod = 0

            ' These colors lose any alpha when saved, because BuildString writes them through
            ' ColorTranslator.ToOle, which keeps only red, green and blue. For DarkBlue (red 0,
            ' green 0, blue 139) the stored number is 139 × 65536 = 9109504.
            mvarMeshBottomColor = DarkBlue
            mvarMeshTopColor = Maroon
            mvarShadedBottomColor = LightBlue
            mvarShadedTopColor = WhiteSmoke

            mvarRowFormat = 0
            mvarColumnFormat = 0
            mvarRowWidth = 80
            mvarColumnWidth = 80
            mvarDepthCue = False
            mvarDropLines = False
        End Sub

        ''' <summary>
        ''' Runs the default constructor first, so every field has a value before InitialiseDocument
        ''' may overwrite some of them from the element's text. MyValue is used only when the
        ''' element has no CDATA first child; an existing section always wins over it.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting, ByVal MyItemRoot As System.Xml.XmlElement, Optional ByVal MyValue As String = "")
            Me.New(MyPivotGraphSetting)
            mvarItemRoot = MyItemRoot
            InitialiseDocument(MyValue)
        End Sub

        ''' <summary>
        ''' Copies all 22 setting fields into a fresh instance built with the given setting object.
        ''' The XML element and CDATA section are not copied, so the clone starts unbound and edits
        ''' to it never reach the source element.
        ''' </summary>
        Public Function Clone(ByRef MyPivotGraphSetting As PivotGraph3DSetting) As PivotGraph3DChartGroup
            Dim objClone As New PivotGraph3DChartGroup(MyPivotGraphSetting)

            objClone.mvarAutoDistribution = mvarAutoDistribution
            objClone.mvarIsShaded = mvarIsShaded
            objClone.mvarIsZoned = mvarIsZoned
            objClone.mvarIsMeshed = mvarIsMeshed
            objClone.mvarIsColumnMeshShowing = mvarIsColumnMeshShowing
            objClone.mvarIsRowMeshShowing = mvarIsRowMeshShowing
            objClone.mvarIsContoured = mvarIsContoured
            objClone.mvarChartType = mvarChartType
            objClone.mvarColorSet = mvarColorSet
            objClone.mvarNumLevels = mvarNumLevels
            objClone.mvarTransparency = mvarTransparency
            objClone.mvarZoneMethod = mvarZoneMethod

            objClone.mvarMeshBottomColor = mvarMeshBottomColor
            objClone.mvarMeshTopColor = mvarMeshTopColor
            objClone.mvarShadedBottomColor = mvarShadedBottomColor
            objClone.mvarShadedTopColor = mvarShadedTopColor

            objClone.mvarRowFormat = mvarRowFormat
            objClone.mvarColumnFormat = mvarColumnFormat
            objClone.mvarRowWidth = mvarRowWidth
            objClone.mvarColumnWidth = mvarColumnWidth
            objClone.mvarDepthCue = mvarDepthCue
            objClone.mvarDropLines = mvarDropLines

            Return objClone
        End Function

        ''' <summary>
        ''' Finds or creates the CDATA node that carries this group's text, then loads the fields
        ''' from it. Only the first child is examined: an element whose first child is a text or
        ''' element node is treated as having no section, and the new section is appended after the
        ''' existing children. Any exception, including the one raised when the element passed in is
        ''' Nothing, is swallowed and leaves the constructor defaults in place.
        ''' </summary>
        Private Sub InitialiseDocument(Optional ByVal MyValue As String = "")

            Try
                Dim hasElement As Boolean = mvarItemRoot.ChildNodes.Count > 0
                Dim hasCDataSection As Boolean
                If hasElement Then
                    ' This is an exact type comparison: the first child must itself be an
                    ' XmlCDataSection, not merely any node that has a value.
                    hasCDataSection = CType(mvarItemRoot.ChildNodes(0).GetType() Is GetType(XmlCDataSection), Boolean)
                    If hasCDataSection Then
                        mvarMdxCommandCData = CType(mvarItemRoot.ChildNodes(0), XmlCDataSection)
                    End If
                End If

                ' A section is created only when the element belongs to a document, since
                ' CreateCDataSection is a document method. With no owner document the field stays
                ' Nothing and no parsing happens.
                If mvarMdxCommandCData Is Nothing AndAlso mvarItemRoot.OwnerDocument IsNot Nothing Then
                    If MyValue <> "" Then
                        mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(MyValue)
                    Else
                        ' With no text supplied, the section is seeded with the constructor
                        ' defaults, so parsing it next reproduces the same values and the element
                        ' carries a complete text from the start.
                        mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(Me.BuildString())
                    End If

                    ' AppendChild changes the caller's document, so building an instance over an
                    ' element without a section adds one to that element as a side effect.
                    mvarItemRoot.AppendChild(mvarMdxCommandCData)
                End If

                If mvarMdxCommandCData IsNot Nothing Then
                    ' Parsing runs for both found and newly made sections; for a new section built
                    ' from MyValue, this is the step that applies the caller's text to the fields.
                    ParseString(mvarMdxCommandCData.Value)
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Each setter here compares before assigning, but the outcome is the same as a plain
        ''' assignment: no event is raised, nothing is validated and the CDATA text is not updated.
        ''' The same pattern repeats in every property below.
        ''' </summary>
        Public Property AutoDistribution() As Boolean Implements IPivotGraph3DChartGroup.AutoDistribution
            Get
                Return mvarAutoDistribution
            End Get
            Set(ByVal value As Boolean)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarAutoDistribution <> value)
                If bIsChanged Then
                    mvarAutoDistribution = value
                End If

            End Set
        End Property

        ''' <summary>
        ''' ChartType, ColorSet, the two formats, NumLevels and ZoneMethod are bare integers with no
        ''' range check here; whatever is set is written and read back unchanged.
        ''' </summary>
        Public Property ChartType() As Integer Implements IPivotGraph3DChartGroup.ChartType
            Get
                Return mvarChartType
            End Get
            Set(ByVal value As Integer)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarChartType <> value)
                If bIsChanged Then
                    mvarChartType = value
                End If

            End Set
        End Property

        Public Property ColorSet() As Integer Implements IPivotGraph3DChartGroup.ColorSet
            Get
                Return mvarColorSet
            End Get
            Set(ByVal value As Integer)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarColorSet <> value)
                If bIsChanged Then
                    mvarColorSet = value
                End If

            End Set
        End Property

        Public Property ColumnFormat() As Integer Implements IPivotGraph3DChartGroup.ColumnFormat
            Get
                Return mvarColumnFormat
            End Get
            Set(ByVal value As Integer)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarColumnFormat <> value)
                If bIsChanged Then
                    mvarColumnFormat = value
                End If

            End Set
        End Property

        ''' <summary>
        ''' Stored as Single. BuildString writes it with XmlConvert, which uses invariant
        ''' formatting, so values such as 80 or 12.5 round-trip regardless of the machine's decimal
        ''' separator.
        ''' </summary>
        Public Property ColumnWidth() As Single Implements IPivotGraph3DChartGroup.ColumnWidth
            Get
                Return mvarColumnWidth
            End Get
            Set(ByVal value As Single)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarColumnWidth <> value)
                If bIsChanged Then
                    mvarColumnWidth = value
                End If

            End Set
        End Property
        Public Property DepthCue() As Boolean Implements IPivotGraph3DChartGroup.DepthCue
            Get
                Return mvarDepthCue
            End Get
            Set(ByVal value As Boolean)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarDepthCue <> value)
                If bIsChanged Then
                    mvarDepthCue = value
                End If

            End Set
        End Property

        Public Property DropLines() As Boolean Implements IPivotGraph3DChartGroup.DropLines
            Get
                Return mvarDropLines
            End Get
            Set(ByVal value As Boolean)
                Dim bIsChanged As Boolean
                bIsChanged = (mvarDropLines <> value)
                If bIsChanged Then
                    mvarDropLines = value
                End If

            End Set
        End Property

        Public Property IsColumnMeshShowing() As Boolean Implements IPivotGraph3DChartGroup.IsColumnMeshShowing
            Get
                Return mvarIsColumnMeshShowing
            End Get
            Set(ByVal value As Boolean)
                Dim bIsChanged As Boolean
                bIsChanged = (mvarIsColumnMeshShowing <> value)
                If bIsChanged Then
                    mvarIsColumnMeshShowing = value
                End If
            End Set
        End Property

        Public Property IsContoured() As Boolean Implements IPivotGraph3DChartGroup.IsContoured
            Get
                Return mvarIsContoured
            End Get
            Set(ByVal value As Boolean)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarIsContoured <> value)
                If bIsChanged Then
                    mvarIsContoured = value
                End If
            End Set
        End Property

        Public Property IsMeshed() As Boolean Implements IPivotGraph3DChartGroup.IsMeshed
            Get
                Return mvarIsMeshed
            End Get
            Set(ByVal value As Boolean)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarIsMeshed <> value)
                If bIsChanged Then
                    mvarIsMeshed = value
                End If

            End Set
        End Property

        Public Property IsRowMeshShowing() As Boolean Implements IPivotGraph3DChartGroup.IsRowMeshShowing
            Get
                Return mvarIsRowMeshShowing
            End Get
            Set(ByVal value As Boolean)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarIsRowMeshShowing <> value)
                If bIsChanged Then
                    mvarIsRowMeshShowing = value
                End If

            End Set
        End Property

        Public Property IsShaded() As Boolean Implements IPivotGraph3DChartGroup.IsShaded
            Get
                Return mvarIsShaded
            End Get
            Set(ByVal value As Boolean)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarIsShaded <> value)
                If bIsChanged Then
                    mvarIsShaded = value
                End If

            End Set
        End Property

        Public Property IsZoned() As Boolean Implements IPivotGraph3DChartGroup.IsZoned
            Get
                Return mvarIsZoned
            End Get
            Set(ByVal value As Boolean)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarIsZoned <> value)
                If bIsChanged Then
                    mvarIsZoned = value
                End If

            End Set
        End Property

        ''' <summary>
        ''' Color.Equals compares the name and known-color state as well as the ARGB value, so
        ''' assigning Color.FromArgb(0, 0, 139) over DarkBlue counts as a change even though the
        ''' components match. Either way the field ends up holding the new value.
        ''' </summary>
        Public Property MeshBottomColor() As System.Drawing.Color Implements IPivotGraph3DChartGroup.MeshBottomColor
            Get
                Return mvarMeshBottomColor
            End Get
            Set(ByVal value As System.Drawing.Color)

                Dim bIsChanged As Boolean
                bIsChanged = (Not mvarMeshBottomColor.Equals(value))
                If bIsChanged Then
                    mvarMeshBottomColor = value
                End If

            End Set
        End Property

        Public Property MeshTopColor() As System.Drawing.Color Implements IPivotGraph3DChartGroup.MeshTopColor
            Get
                Return mvarMeshTopColor
            End Get
            Set(ByVal value As System.Drawing.Color)

                Dim bIsChanged As Boolean
                bIsChanged = (Not mvarMeshTopColor.Equals(value))
                If bIsChanged Then
                    mvarMeshTopColor = value
                End If

            End Set
        End Property

        Public Property NumLevels() As Integer Implements IPivotGraph3DChartGroup.NumLevels
            Get
                Return mvarNumLevels
            End Get
            Set(ByVal value As Integer)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarNumLevels <> value)
                If bIsChanged Then
                    mvarNumLevels = value
                End If

            End Set
        End Property

        Public Property RowFormat() As Integer Implements IPivotGraph3DChartGroup.RowFormat
            Get
                Return mvarRowFormat
            End Get
            Set(ByVal value As Integer)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarRowFormat <> value)
                If bIsChanged Then
                    mvarRowFormat = value
                End If

            End Set
        End Property

        Public Property RowWidth() As Single Implements IPivotGraph3DChartGroup.RowWidth
            Get
                Return mvarRowWidth
            End Get
            Set(ByVal value As Single)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarRowWidth <> value)
                If bIsChanged Then
                    mvarRowWidth = value
                End If

            End Set
        End Property

        Public Property ShadedBottomColor() As System.Drawing.Color Implements IPivotGraph3DChartGroup.ShadedBottomColor
            Get
                Return mvarShadedBottomColor
            End Get
            Set(ByVal value As System.Drawing.Color)

                Dim bIsChanged As Boolean
                bIsChanged = (Not mvarShadedBottomColor.Equals(value))
                If bIsChanged Then
                    mvarShadedBottomColor = value
                End If

            End Set
        End Property

        Public Property ShadedTopColor() As System.Drawing.Color Implements IPivotGraph3DChartGroup.ShadedTopColor
            Get
                Return mvarShadedTopColor
            End Get
            Set(ByVal value As System.Drawing.Color)

                Dim bIsChanged As Boolean
                bIsChanged = (Not mvarShadedTopColor.Equals(value))
                If bIsChanged Then
                    mvarShadedTopColor = value
                End If

            End Set
        End Property

        ''' <summary>
        ''' Kept separately from the four colors, which lose their alpha in the text format. No
        ''' range is enforced, so values outside 0 to 255 are stored and written as given.
        ''' </summary>
        Public Property Transparency() As Integer Implements IPivotGraph3DChartGroup.Transparency
            Get
                Return mvarTransparency
            End Get
            Set(ByVal value As Integer)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarTransparency <> value)
                If bIsChanged Then
                    mvarTransparency = value
                End If

            End Set
        End Property

        Public Property ZoneMethod() As Integer Implements IPivotGraph3DChartGroup.ZoneMethod
            Get
                Return mvarZoneMethod
            End Get
            Set(ByVal value As Integer)

                Dim bIsChanged As Boolean
                bIsChanged = (mvarZoneMethod <> value)
                If bIsChanged Then
                    mvarZoneMethod = value
                End If

            End Set
        End Property

#Region "Others"

        ''' <summary>
        ''' Writes all 22 settings as "Key:value;" pairs in a fixed alphabetical order, each ending
        ''' with a semicolon. The default instance yields text beginning
        ''' "AutoDistribution:true;ChartType:1;ColorSet:1;ColumnFormat:0;ColumnWidth:80;".
        ''' XmlConvert gives lowercase true or false and culture-independent numbers, which is
        ''' exactly what ParseString's XmlConvert readers expect.
        ''' </summary>
        Public Function BuildString() As String Implements IPivotGraph3DChartGroup.BuildString
            Dim strResult As String

            strResult = ""

            strResult &= "AutoDistribution:" & Xml.XmlConvert.ToString(Me.AutoDistribution) & ";"
            strResult &= "ChartType:" & Xml.XmlConvert.ToString(Me.ChartType) & ";"
            strResult &= "ColorSet:" & Xml.XmlConvert.ToString(Me.ColorSet) & ";"
            strResult &= "ColumnFormat:" & Xml.XmlConvert.ToString(Me.ColumnFormat) & ";"
            strResult &= "ColumnWidth:" & Xml.XmlConvert.ToString(Me.ColumnWidth) & ";"
            strResult &= "DepthCue:" & Xml.XmlConvert.ToString(Me.DepthCue) & ";"
            strResult &= "DropLines:" & Xml.XmlConvert.ToString(Me.DropLines) & ";"
            strResult &= "IsColumnMeshShowing:" & Xml.XmlConvert.ToString(Me.IsColumnMeshShowing) & ";"
            strResult &= "IsContoured:" & Xml.XmlConvert.ToString(Me.IsContoured) & ";"
            strResult &= "IsMeshed:" & Xml.XmlConvert.ToString(Me.IsMeshed) & ";"
            strResult &= "IsRowMeshShowing:" & Xml.XmlConvert.ToString(Me.IsRowMeshShowing) & ";"
            strResult &= "IsShaded:" & Xml.XmlConvert.ToString(Me.IsShaded) & ";"
            strResult &= "IsZoned:" & Xml.XmlConvert.ToString(Me.IsZoned) & ";"
            ' Colors are stored as OLE integers, not names. ToOle keeps only red, green and blue,
            ' so a color with partial alpha comes back opaque after a round trip through
            ' ParseString.
            strResult &= "MeshBottomColor:" & Drawing.ColorTranslator.ToOle(Me.MeshBottomColor).ToString() & ";"
            strResult &= "MeshTopColor:" & Drawing.ColorTranslator.ToOle(Me.MeshTopColor).ToString() & ";"
            strResult &= "NumLevels:" & Xml.XmlConvert.ToString(Me.NumLevels) & ";"
            strResult &= "RowFormat:" & Xml.XmlConvert.ToString(Me.RowFormat) & ";"
            strResult &= "RowWidth:" & Xml.XmlConvert.ToString(Me.RowWidth) & ";"
            strResult &= "ShadedBottomColor:" & Drawing.ColorTranslator.ToOle(Me.ShadedBottomColor).ToString() & ";"
            strResult &= "ShadedTopColor:" & Drawing.ColorTranslator.ToOle(Me.ShadedTopColor).ToString() & ";"
            strResult &= "Transparency:" & Xml.XmlConvert.ToString(Me.Transparency) & ";"
            strResult &= "ZoneMethod:" & Xml.XmlConvert.ToString(Me.ZoneMethod) & ";"

            Return strResult
        End Function
        ''' <summary>
        ''' Loads settings from any node whose first child is a non-empty CDATA section, returning
        ''' True once ParseString has been called. It returns False for a Nothing node, a node
        ''' without children, a first child of another type or an empty section. True does not mean
        ''' every value was applied, because ParseString drops its changes silently on a bad value.
        ''' Unlike InitialiseDocument, this method neither remembers the node nor creates a section.
        ''' </summary>
        Public Function ParserXMLNode(ByVal MySourceNode As Xml.XmlNode) As Boolean
            Dim hasChildNodes As Boolean
            Dim hasCDataSection As Boolean
            Dim objCDataSection As Xml.XmlCDataSection

            Try
                ' hasChildNodes first holds whether the node is Nothing and then whether its child
                ' list is Nothing; in both cases True means leave with False.
                hasChildNodes = (MySourceNode Is Nothing)

                If hasChildNodes Then
                    Return False
                Else
                    hasChildNodes = (MySourceNode.ChildNodes Is Nothing)

                    If hasChildNodes Then Return False

                    ' hasCDataSection likewise starts out meaning the node has no children, and
                    ' only takes its literal meaning at the type check below.
                    hasCDataSection = (MySourceNode.ChildNodes.Count <= 0)

                    If hasCDataSection Then Return False

                    objCDataSection = Nothing
                    hasCDataSection =
                     (CType(MySourceNode.ChildNodes(0).GetType() Is GetType(Xml.XmlCDataSection), Boolean))
                    If Not hasCDataSection Then
                        Return False
                    Else
                        objCDataSection = CType(MySourceNode.ChildNodes(0), Xml.XmlCDataSection)

                        If objCDataSection IsNot Nothing Then
                            If Not String.IsNullOrEmpty(objCDataSection.Value) Then
                                ParseString(objCDataSection.Value)
                                Return True
                            Else
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try

            ' Reached only after an exception was swallowed, so any failure while reading the node
            ' reports False.
            Return False
        End Function
        ''' <summary>
        ''' Parses "Key:value" tokens into local copies that start from the current field values,
        ''' and commits all the locals to the fields only after the whole loop succeeds. A key
        ''' absent from the text keeps its current value, an unknown key is skipped, and a repeated
        ''' key takes its last value. If any value fails to convert, for example "ChartType:abc" or
        ''' "IsShaded:True" (XmlConvert accepts only true, false, 1 and 0), the exception jumps past
        ''' the commit block and no field changes.
        ''' </summary>
        Public Sub ParseString(ByVal MyString As String) Implements IPivotGraph3DChartGroup.ParseString
            Dim bAutoDistribution As Boolean = Me.AutoDistribution
            Dim iChartType As Integer = Me.ChartType
            Dim iColorSet As Integer = Me.ColorSet
            Dim iColumnFormat As Integer = Me.ColumnFormat
            Dim sngColumnWidth As Single = Me.ColumnWidth
            Dim bDepthCue As Boolean = Me.DepthCue
            Dim bDropLines As Boolean = Me.DropLines
            Dim bIsColumnMeshShowing As Boolean = Me.IsColumnMeshShowing
            Dim bIsContoured As Boolean = Me.IsContoured
            Dim bIsMeshed As Boolean = Me.IsMeshed
            Dim bIsRowMeshShowing As Boolean = Me.IsRowMeshShowing
            Dim bIsShaded As Boolean = Me.IsShaded
            Dim bIsZoned As Boolean = Me.IsZoned
            Dim clrMeshBottomColor As System.Drawing.Color = Me.MeshBottomColor
            Dim clrMeshTopColor As System.Drawing.Color = Me.MeshTopColor
            Dim iNumLevels As Integer = Me.NumLevels
            Dim iRowFormat As Integer = Me.RowFormat
            Dim sngRowWidth As Single = Me.RowWidth
            Dim clrShadedBottomColor As System.Drawing.Color = Me.ShadedBottomColor
            Dim clrShadedTopColor As System.Drawing.Color = Me.ShadedTopColor
            Dim iTransparency As Integer = Me.Transparency
            Dim iZoneMethod As Integer = Me.ZoneMethod

            Dim ary() As String
            Dim i As Integer

            Try
                ' Splitting on ";" turns the trailing semicolon that BuildString writes into an
                ' empty last element, which the check inside the loop skips. A Nothing string
                ' throws here and is caught, leaving the object unchanged.
                ary = MyString.Split(";"c)

                If ary Is Nothing Then Exit Sub
                If ary.Length <= 0 Then Exit Sub

                For i = ary.GetLowerBound(0) To ary.GetUpperBound(0)
                    If ary(i) <> "" Then
                        ' Select Case True picks the first case whose Contains test passes. With
                        ' the colons included, no key in this list is a substring of another, so
                        ' the order does not change the result. Because Contains is used rather
                        ' than a prefix test, a token such as " ChartType:2" still matches, and
                        ' the remaining " 2" converts because XmlConvert allows surrounding
                        ' whitespace.
                        Select Case True
                            Case ary(i).Contains("AutoDistribution:")
                                ary(i) = ary(i).Replace("AutoDistribution:", "")
                                ary(i) = ary(i).Replace(";", "")
                                ' An empty value such as "AutoDistribution:" leaves the current
                                ' value in place instead of failing the whole parse.
                                If ary(i) <> "" Then
                                    bAutoDistribution = Xml.XmlConvert.ToBoolean(ary(i))
                                End If
                            Case ary(i).Contains("ChartType:")
                                ary(i) = ary(i).Replace("ChartType:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    iChartType = Xml.XmlConvert.ToInt32(ary(i))
                                End If
                            Case ary(i).Contains("ColorSet:")
                                ary(i) = ary(i).Replace("ColorSet:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    iColorSet = Xml.XmlConvert.ToInt32(ary(i))
                                End If
                            Case ary(i).Contains("ColumnFormat:")
                                ary(i) = ary(i).Replace("ColumnFormat:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    iColumnFormat = Xml.XmlConvert.ToInt32(ary(i))
                                End If
                            Case ary(i).Contains("ColumnWidth:")
                                ary(i) = ary(i).Replace("ColumnWidth:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    sngColumnWidth = Xml.XmlConvert.ToSingle(ary(i))
                                End If
                            Case ary(i).Contains("DepthCue:")
                                ary(i) = ary(i).Replace("DepthCue:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    bDepthCue = Xml.XmlConvert.ToBoolean(ary(i))
                                End If
                            Case ary(i).Contains("DropLines:")
                                ary(i) = ary(i).Replace("DropLines:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    bDropLines = Xml.XmlConvert.ToBoolean(ary(i))
                                End If
                            Case ary(i).Contains("IsColumnMeshShowing:")
                                ary(i) = ary(i).Replace("IsColumnMeshShowing:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    bIsColumnMeshShowing = Xml.XmlConvert.ToBoolean(ary(i))
                                End If
                            Case ary(i).Contains("IsContoured:")
                                ary(i) = ary(i).Replace("IsContoured:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    bIsContoured = Xml.XmlConvert.ToBoolean(ary(i))
                                End If
                            Case ary(i).Contains("IsMeshed:")
                                ary(i) = ary(i).Replace("IsMeshed:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    bIsMeshed = Xml.XmlConvert.ToBoolean(ary(i))
                                End If
                            Case ary(i).Contains("IsRowMeshShowing:")
                                ary(i) = ary(i).Replace("IsRowMeshShowing:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    bIsRowMeshShowing = Xml.XmlConvert.ToBoolean(ary(i))
                                End If
                            Case ary(i).Contains("IsShaded:")
                                ary(i) = ary(i).Replace("IsShaded:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    bIsShaded = Xml.XmlConvert.ToBoolean(ary(i))
                                End If
                            Case ary(i).Contains("IsZoned:")
                                ary(i) = ary(i).Replace("IsZoned:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    bIsZoned = Xml.XmlConvert.ToBoolean(ary(i))
                                End If
                            Case ary(i).Contains("MeshBottomColor:")
                                ary(i) = ary(i).Replace("MeshBottomColor:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    ' The stored integer is an OLE color, and FromOle rebuilds
                                    ' red, green and blue from it. For example, 9109504 (139 ×
                                    ' 65536) becomes red 0, green 0, blue 139, fully opaque.
                                    clrMeshBottomColor = Drawing.ColorTranslator.FromOle(Xml.XmlConvert.ToInt32(ary(i)))
                                End If
                            Case ary(i).Contains("MeshTopColor:")
                                ary(i) = ary(i).Replace("MeshTopColor:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    clrMeshTopColor = Drawing.ColorTranslator.FromOle(Xml.XmlConvert.ToInt32(ary(i)))
                                End If
                            Case ary(i).Contains("NumLevels:")
                                ary(i) = ary(i).Replace("NumLevels:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    iNumLevels = Xml.XmlConvert.ToInt32(ary(i))
                                End If
                            Case ary(i).Contains("RowFormat:")
                                ary(i) = ary(i).Replace("RowFormat:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    iRowFormat = Xml.XmlConvert.ToInt32(ary(i))
                                End If
                            Case ary(i).Contains("RowWidth:")
                                ary(i) = ary(i).Replace("RowWidth:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    ' XmlConvert.ToSingle reads invariant text, including the INF
                                    ' and NaN forms that XmlConvert.ToString can write. A
                                    ' comma-decimal value like "12,5" throws and cancels the whole
                                    ' parse.
                                    sngRowWidth = Xml.XmlConvert.ToSingle(ary(i))
                                End If
                            Case ary(i).Contains("ShadedBottomColor:")
                                ary(i) = ary(i).Replace("ShadedBottomColor:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    clrShadedBottomColor = Drawing.ColorTranslator.FromOle(Xml.XmlConvert.ToInt32(ary(i)))
                                End If
                            Case ary(i).Contains("ShadedTopColor:")
                                ary(i) = ary(i).Replace("ShadedTopColor:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    clrShadedTopColor = Drawing.ColorTranslator.FromOle(Xml.XmlConvert.ToInt32(ary(i)))
                                End If
                            Case ary(i).Contains("Transparency:")
                                ary(i) = ary(i).Replace("Transparency:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    iTransparency = Xml.XmlConvert.ToInt32(ary(i))
                                End If
                            Case ary(i).Contains("ZoneMethod:")
                                ary(i) = ary(i).Replace("ZoneMethod:", "")
                                ary(i) = ary(i).Replace(";", "")
                                If ary(i) <> "" Then
                                    iZoneMethod = Xml.XmlConvert.ToInt32(ary(i))
                                End If
                        End Select
                    End If
                Next

                ' This is the commit point. It is reached only when every token converted, so the
                ' 22 fields are replaced together; plain assignments follow, and none of them can
                ' throw.
                mvarAutoDistribution = bAutoDistribution
                mvarChartType = iChartType
                mvarColorSet = iColorSet
                mvarColumnFormat = iColumnFormat
                mvarColumnWidth = sngColumnWidth
                mvarDepthCue = bDepthCue
                mvarDropLines = bDropLines
                mvarIsColumnMeshShowing = bIsColumnMeshShowing
                mvarIsContoured = bIsContoured
                mvarIsMeshed = bIsMeshed
                mvarIsRowMeshShowing = bIsRowMeshShowing
                mvarIsShaded = bIsShaded
                mvarIsZoned = bIsZoned
                mvarMeshBottomColor = clrMeshBottomColor
                mvarMeshTopColor = clrMeshTopColor
                mvarNumLevels = iNumLevels
                mvarRowFormat = iRowFormat
                mvarRowWidth = sngRowWidth
                mvarShadedBottomColor = clrShadedBottomColor
                mvarShadedTopColor = clrShadedTopColor
                mvarTransparency = iTransparency
                mvarZoneMethod = iZoneMethod
            Catch ex As Exception

            End Try
        End Sub
#End Region 'Others

        ''' <summary>
        ''' There is one setting field per key in the text format. Clone, BuildString, ParseString
        ''' and the first constructor each list all 22 fields and must stay in step.
        ''' </summary>
        Private mvarAutoDistribution As Boolean
        Private mvarChartType As Integer
        Private mvarColorSet As Integer
        Private mvarColumnFormat As Integer
        Private mvarColumnWidth As Single
        Private mvarDepthCue As Boolean
        Private mvarDropLines As Boolean
        Private mvarIsColumnMeshShowing As Boolean
        Private mvarIsContoured As Boolean
        Private mvarIsMeshed As Boolean
        Private mvarIsRowMeshShowing As Boolean
        Private mvarIsShaded As Boolean
        Private mvarIsZoned As Boolean
        Private mvarMeshBottomColor As System.Drawing.Color
        Private mvarMeshTopColor As System.Drawing.Color
        Private mvarNumLevels As Integer
        Private mvarRowFormat As Integer
        Private mvarRowWidth As Single
        Private mvarShadedBottomColor As System.Drawing.Color
        Private mvarShadedTopColor As System.Drawing.Color
        Private mvarTransparency As Integer
        Private mvarZoneMethod As Integer

        ''' <summary>
        ''' The element this group's text lives under. It is Nothing when the instance came from the
        ''' first constructor or from Clone.
        ''' </summary>
        Private mvarItemRoot As Xml.XmlElement
        Private mvarPivotGraphSetting As PivotGraph3DSetting
        ''' <summary>
        ''' The CDATA node found or created by InitialiseDocument. Its Value is read once when the
        ''' instance is bound, and later property changes do not alter it.
        ''' </summary>
        Private mvarMdxCommandCData As Xml.XmlCDataSection
    End Class
End Namespace
