' Keeps the display settings of one axis of a 3D pivot graph and stores them as a single
' "Key:value;" text inside a CDATA section of an XML element. The second constructor binds the
' object to that element. InitialiseDocument adopts an existing CDATA first child, or creates one
' from the given text or from BuildString, and then loads the fields through ParseString.
' BuildString and ParseString share one format: numbers and booleans go through XmlConvert, and
' text is encoded as XML local names. ParserXMLNode loads the same format from another node named
' after this class, while the property setters and Clone work only on the fields and never touch
' the XML.
Option Explicit On
Option Strict On
Option Compare Binary

Imports System.Xml

Namespace Graph
    ''' <summary>
    ''' InitialiseDocument, ParserXMLNode and ParseString end in empty Catch blocks, so bad XML or
    ''' bad text leaves the fields as they were and raises nothing to the caller.
    ''' </summary>
    Public Class PivotGraph3DAxisProperty
        Implements IPivotGraph3DAxisProperty

        ''' <summary>
        ''' Besides the constructors, the setters and Clone, only ParseString writes these fields,
        ''' and it writes all fifteen together at its end.
        ''' </summary>
        Private mvarAnnoFormat As Integer
        Private mvarAnnoFormatString As String
        Private mvarAnnoMethod As Integer
        Private mvarAnnoPosition As Integer
        Private mvarAnnoRotated As Boolean
        Private mvarAutoMajor As Boolean
        Private mvarAutoMax As Boolean
        Private mvarAutoMinor As Boolean
        Private mvarAutoMin As Boolean
        Private mvarMax As Double
        Private mvarMin As Double
        Private mvarTitle As String
        Private mvarUnitMajor As Double
        Private mvarUnitMinor As Double
        Private mvarVisible As Boolean

        ''' <summary>
        ''' Element that hosts the CDATA text; it stays Nothing when the object comes from the
        ''' one-argument constructor or from Clone, and InitialiseDocument is then never run.
        ''' </summary>
        Private mvarItemRoot As System.Xml.XmlElement
        Private mvarPivotGraphSetting As PivotGraph3DSetting

        ''' <summary>
        ''' CDATA node whose text is the serialized axis; InitialiseDocument finds or creates it and
        ''' afterwards it is only read, so later property changes do not reach it.
        ''' </summary>
        Private mvarMdxCommandCData As System.Xml.XmlCDataSection

        ''' <summary>
        ''' Sets the defaults that BuildString writes when a new CDATA section is created, and that
        ''' ParseString keeps for any key missing from the text.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting)
            mvarAnnoFormat = 2
            mvarAnnoFormatString = String.Empty
            mvarAnnoMethod = 1
            mvarAnnoPosition = 0
            mvarAnnoRotated = True
            mvarAutoMajor = True
            mvarAutoMax = True
            mvarAutoMinor = True
            mvarAutoMin = True
            mvarMax = 0.0R
            mvarMin = 0.0R
            mvarTitle = String.Empty
            mvarUnitMajor = 0.0R
            mvarUnitMinor = 0.0R
            mvarVisible = True
            Me.mvarPivotGraphSetting = MyPivotGraphSetting
        End Sub

        ''' <summary>
        ''' Binds the object to MyItemRoot; MyValue is used only when the element has no CDATA first
        ''' child, otherwise the stored text wins.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting, ByVal MyItemRoot As System.Xml.XmlElement, Optional ByVal MyValue As String = "")
            ' Defaults must be in place first, because InitialiseDocument may serialize them with
            ' BuildString, and ParseString starts from the current values.
            Me.New(MyPivotGraphSetting)
            mvarItemRoot = MyItemRoot
            InitialiseDocument(MyValue)
        End Sub

        ''' <summary>
        ''' Copies the fifteen axis values into an object built with the one-argument constructor,
        ''' so the clone has no XML element or CDATA node and belongs to the setting passed in
        ''' rather than to this one's.
        ''' </summary>
        Public Function Clone(ByRef MyPivotGraphSetting As PivotGraph3DSetting) As PivotGraph3DAxisProperty
            Dim MyClone As New PivotGraph3DAxisProperty(MyPivotGraphSetting)

            MyClone.mvarAnnoFormat = Me.mvarAnnoFormat
            MyClone.mvarAnnoFormatString = Me.mvarAnnoFormatString
            MyClone.mvarAnnoMethod = Me.mvarAnnoMethod
            MyClone.mvarAnnoPosition = Me.mvarAnnoPosition
            MyClone.mvarAnnoRotated = Me.mvarAnnoRotated
            MyClone.mvarAutoMajor = Me.mvarAutoMajor
            MyClone.mvarAutoMax = Me.mvarAutoMax
            MyClone.mvarAutoMinor = Me.mvarAutoMinor
            MyClone.mvarAutoMin = Me.mvarAutoMin
            MyClone.mvarMax = Me.mvarMax
            MyClone.mvarMin = Me.mvarMin
            MyClone.mvarTitle = Me.mvarTitle
            MyClone.mvarUnitMajor = Me.mvarUnitMajor
            MyClone.mvarUnitMinor = Me.mvarUnitMinor
            MyClone.mvarVisible = Me.mvarVisible

            Return MyClone
        End Function

        ''' <summary>
        ''' Order of steps: adopt an existing CDATA first child, otherwise create and append one,
        ''' then parse whichever node was chosen.
        ''' </summary>
        Private Sub InitialiseDocument(Optional ByVal MyValue As String = "")
            Dim flgCheck As Boolean

            Try
                ' Only the first child node is examined; when some other node comes first, the
                ' existing CDATA is not found and a new section is appended.
                Dim flgHasValue As Boolean = (mvarItemRoot.ChildNodes.Count > 0)

                If flgHasValue Then
                    ' Exact type test, so only a node whose runtime type is XmlCDataSection itself
                    ' qualifies.
                    flgCheck = mvarItemRoot.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection)

                    If flgCheck Then
                        mvarMdxCommandCData = CType(mvarItemRoot.ChildNodes(0), System.Xml.XmlCDataSection)
                    End If
                End If

                ' Creating a section needs the owner document as node factory; without one nothing
                ' is created or parsed and the defaults stay.
                flgCheck = (mvarMdxCommandCData Is Nothing) AndAlso (mvarItemRoot.OwnerDocument IsNot Nothing)

                If flgCheck Then
                    ' An empty MyValue falls back to BuildString, so the new section holds the
                    ' current defaults, beginning "AnnoFormat:2;AnnoFormatString:".
                    flgHasValue = (MyValue <> "")

                    If flgHasValue Then
                        mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(MyValue)
                    Else
                        mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(BuildString)
                    End If

                    ' Appended after any existing children, so the new section becomes the first
                    ' child only when the element was empty.
                    mvarItemRoot.AppendChild(mvarMdxCommandCData)
                End If

                flgCheck = (mvarMdxCommandCData IsNot Nothing)

                If flgCheck Then
                    ' Parsing text just built from the defaults leaves the fields unchanged;
                    ' parsing adopted or supplied text loads them.
                    ParseString(mvarMdxCommandCData.Value)
                End If

            Catch ex As System.Exception
            End Try

        End Sub


        ''' <summary>
        ''' Each setter in this class assigns only when the value differs and has no other effect;
        ''' the CDATA text is not rewritten, so persisting a change takes a fresh BuildString.
        ''' </summary>
        Public Property AnnoFormat() As Integer Implements IPivotGraph3DAxisProperty.AnnoFormat
            Get
                Return mvarAnnoFormat
            End Get

            Set(ByVal Value As Integer)
                Dim flgChanged As Boolean

                flgChanged = (mvarAnnoFormat <> Value)

                If flgChanged Then
                    mvarAnnoFormat = Value
                End If
            End Set
        End Property

        Public Property AnnoFormatString() As String Implements IPivotGraph3DAxisProperty.AnnoFormatString
            Get
                Return mvarAnnoFormatString
            End Get

            Set(ByVal Value As String)
                Dim flgChanged As Boolean

                ' VB string comparison treats Nothing as equal to an empty string, so setting
                ' Nothing over an empty value leaves the field as it is; under Option Compare
                ' Binary, "abc" and "ABC" count as different.
                flgChanged = (mvarAnnoFormatString <> Value)

                If flgChanged Then
                    mvarAnnoFormatString = Value
                End If
            End Set
        End Property

        Public Property AnnoMethod() As Integer Implements IPivotGraph3DAxisProperty.AnnoMethod
            Get
                Return mvarAnnoMethod
            End Get

            Set(ByVal Value As Integer)
                Dim flgChanged As Boolean

                flgChanged = (mvarAnnoMethod <> Value)

                If flgChanged Then
                    mvarAnnoMethod = Value
                End If
            End Set
        End Property

        Public Property AnnoPosition() As Integer Implements IPivotGraph3DAxisProperty.AnnoPosition
            Get
                Return mvarAnnoPosition
            End Get

            Set(ByVal Value As Integer)
                Dim flgChanged As Boolean

                flgChanged = (mvarAnnoPosition <> Value)

                If flgChanged Then
                    mvarAnnoPosition = Value
                End If
            End Set
        End Property


        Public Property AnnoRotated() As Boolean Implements IPivotGraph3DAxisProperty.AnnoRotated
            Get
                Return mvarAnnoRotated
            End Get

            Set(ByVal Value As Boolean)
                Dim flgChanged As Boolean

                flgChanged = (mvarAnnoRotated <> Value)

                If flgChanged Then
                    mvarAnnoRotated = Value
                End If
            End Set
        End Property


        Public Property AutoMajor() As Boolean Implements IPivotGraph3DAxisProperty.AutoMajor
            Get
                Return mvarAutoMajor
            End Get

            Set(ByVal Value As Boolean)
                Dim flgChanged As Boolean

                flgChanged = (mvarAutoMajor <> Value)

                If flgChanged Then
                    mvarAutoMajor = Value
                End If
            End Set
        End Property

        Public Property AutoMax() As Boolean Implements IPivotGraph3DAxisProperty.AutoMax
            Get
                Return mvarAutoMax
            End Get

            Set(ByVal Value As Boolean)
                Dim flgChanged As Boolean

                flgChanged = (mvarAutoMax <> Value)

                If flgChanged Then
                    mvarAutoMax = Value
                End If
            End Set
        End Property

        Public Property AutoMinor() As Boolean Implements IPivotGraph3DAxisProperty.AutoMinor
            Get
                Return mvarAutoMinor
            End Get

            Set(ByVal Value As Boolean)
                Dim flgChanged As Boolean

                flgChanged = (mvarAutoMinor <> Value)

                If flgChanged Then
                    mvarAutoMinor = Value
                End If
            End Set
        End Property

        Public Property AutoMin() As Boolean Implements IPivotGraph3DAxisProperty.AutoMin
            Get
                Return mvarAutoMin
            End Get

            Set(ByVal Value As Boolean)
                Dim flgChanged As Boolean

                flgChanged = (mvarAutoMin <> Value)

                If flgChanged Then
                    mvarAutoMin = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Max and Min are plain stored values; nothing here compares them with each other or with
        ''' AutoMax and AutoMin.
        ''' </summary>
        Public Property Max() As Double Implements IPivotGraph3DAxisProperty.Max
            Get
                Return mvarMax
            End Get

            Set(ByVal Value As Double)
                Dim flgChanged As Boolean

                flgChanged = (mvarMax <> Value)

                If flgChanged Then
                    mvarMax = Value
                End If
            End Set
        End Property


        Public Property Min() As Double Implements IPivotGraph3DAxisProperty.Min
            Get
                Return mvarMin
            End Get

            Set(ByVal Value As Double)
                Dim flgChanged As Boolean

                flgChanged = (mvarMin <> Value)

                If flgChanged Then
                    mvarMin = Value
                End If
            End Set
        End Property


        ''' <summary>
        ''' Any characters may be stored here, since BuildString encodes the title before writing
        ''' it.
        ''' </summary>
        Public Property Title() As String Implements IPivotGraph3DAxisProperty.Title
            Get
                Return mvarTitle
            End Get

            Set(ByVal Value As String)
                Dim flgChanged As Boolean

                flgChanged = (mvarTitle <> Value)

                If flgChanged Then
                    mvarTitle = Value
                End If
            End Set
        End Property


        Public Property UnitMajor() As Double Implements IPivotGraph3DAxisProperty.UnitMajor
            Get
                Return mvarUnitMajor
            End Get

            Set(ByVal Value As Double)
                Dim flgChanged As Boolean

                flgChanged = (mvarUnitMajor <> Value)

                If flgChanged Then
                    mvarUnitMajor = Value
                End If
            End Set
        End Property

        Public Property UnitMinor() As Double Implements IPivotGraph3DAxisProperty.UnitMinor
            Get
                Return mvarUnitMinor
            End Get

            Set(ByVal Value As Double)
                Dim flgChanged As Boolean

                flgChanged = (mvarUnitMinor <> Value)

                If flgChanged Then
                    mvarUnitMinor = Value
                End If
            End Set
        End Property

        Public Property Visible() As Boolean Implements IPivotGraph3DAxisProperty.Visible
            Get
                Return mvarVisible
            End Get

            Set(ByVal Value As Boolean)
                Dim flgChanged As Boolean

                flgChanged = (mvarVisible <> Value)

                If flgChanged Then
                    mvarVisible = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Writes all fifteen keys in a fixed order, each as Key:value followed by ";", so the text
        ''' always ends in ";" and ParseString sees an empty last token. XmlConvert uses the
        ''' invariant culture, so the output is the same on every machine.
        ''' </summary>
        Public Function BuildString() As String Implements IPivotGraph3DAxisProperty.BuildString
            Dim MyBuilder As String

            MyBuilder = ""

            ' With AnnoFormat 2 this appends "AnnoFormat:2;".
            MyBuilder = MyBuilder & "AnnoFormat:" & System.Xml.XmlConvert.ToString(Me.AnnoFormat) & ";"
            ' Text values are written as encoded local names, so a ";" or another key such as
            ' "Max:" inside AnnoFormatString or Title is escaped and ParseString decodes it.
            MyBuilder = MyBuilder & "AnnoFormatString:" & XmlConvert.EncodeLocalName(Me.AnnoFormatString) & ";"
            MyBuilder = MyBuilder & "AnnoMethod:" & System.Xml.XmlConvert.ToString(Me.AnnoMethod) & ";"
            MyBuilder = MyBuilder & "AnnoPosition:" & System.Xml.XmlConvert.ToString(Me.AnnoPosition) & ";"
            ' Booleans become lowercase "true" or "false", which XmlConvert.ToBoolean in
            ' ParseString reads back.
            MyBuilder = MyBuilder & "AnnoRotated:" & System.Xml.XmlConvert.ToString(Me.AnnoRotated) & ";"
            MyBuilder = MyBuilder & "AutoMajor:" & System.Xml.XmlConvert.ToString(Me.AutoMajor) & ";"
            MyBuilder = MyBuilder & "AutoMax:" & System.Xml.XmlConvert.ToString(Me.AutoMax) & ";"
            MyBuilder = MyBuilder & "AutoMinor:" & System.Xml.XmlConvert.ToString(Me.AutoMinor) & ";"
            MyBuilder = MyBuilder & "AutoMin:" & System.Xml.XmlConvert.ToString(Me.AutoMin) & ";"
            ' Doubles use XmlConvert's round-trip form, e.g. 12.5 gives "Max:12.5;", 0 gives
            ' "Max:0;" and positive infinity gives "Max:INF;".
            MyBuilder = MyBuilder & "Max:" & System.Xml.XmlConvert.ToString(Me.Max) & ";"
            MyBuilder = MyBuilder & "Min:" & System.Xml.XmlConvert.ToString(Me.Min) & ";"
            ' A title such as "A;B" is written "Title:A_x003B_B;", which keeps the separator out
            ' of the text.
            MyBuilder = MyBuilder & "Title:" & XmlConvert.EncodeLocalName(Me.Title) & ";"
            MyBuilder = MyBuilder & "UnitMajor:" & System.Xml.XmlConvert.ToString(Me.UnitMajor) & ";"
            MyBuilder = MyBuilder & "UnitMinor:" & System.Xml.XmlConvert.ToString(Me.UnitMinor) & ";"
            MyBuilder = MyBuilder & "Visible:" & System.Xml.XmlConvert.ToString(Me.Visible) & ";"

            Return MyBuilder
        End Function

        ''' <summary>
        ''' Loads values from a node only when its name equals this runtime type's name, it has
        ''' children, and its first child is a non-empty CDATA section; the node is not kept as
        ''' mvarItemRoot.
        ''' </summary>
        Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean
            Dim Mycdata As XmlCDataSection

            Try
                If MySourceNode Is Nothing Then
                    Return False
                ElseIf Not MySourceNode.Name.Equals(Me.GetType().Name) Then
                    Return False
                ElseIf MySourceNode.ChildNodes Is Nothing Then
                    Return False
                ElseIf MySourceNode.ChildNodes.Count <= 0 Then
                    Return False
                End If

                Mycdata = Nothing

                If MySourceNode.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection) Then
                    Mycdata = CType(MySourceNode.ChildNodes(0), System.Xml.XmlCDataSection)
                End If

                ' True means the CDATA text was handed to ParseString; it does not report whether
                ' any field changed.
                If (Mycdata IsNot Nothing) AndAlso Not String.IsNullOrEmpty(Mycdata.Value) Then
                    ParseString(Mycdata.Value)
                    Return True
                End If

            Catch ex As System.Exception
            End Try

            ' Reached for every rejected node and after any exception.
            Return False
        End Function

        ''' <summary>
        ''' Reads a "Key:value;" string in the BuildString format. Values start as copies of the
        ''' current fields, so keys missing from the text keep their present values, unknown tokens
        ''' are ignored, and a key given twice takes its last value.
        ''' </summary>
        Public Sub ParseString(ByVal MyString As String) Implements IPivotGraph3DAxisProperty.ParseString
            Dim _AnnoFormat As Integer
            Dim _AnnoFormatString As String
            Dim _AnnoMethod As Integer
            Dim _AnnoPosition As Integer
            Dim _AnnoRotated As Boolean
            Dim _AutoMajor As Boolean
            Dim _AutoMax As Boolean
            Dim _AutoMinor As Boolean
            Dim _AutoMin As Boolean
            Dim _Max As Double
            Dim _Min As Double
            Dim _Title As String
            Dim _UnitMajor As Double
            Dim _UnitMinor As Double
            Dim _Visible As Boolean

            ' Working on locals lets the loop fail part way through without touching the fields.
            With Me
                _AnnoFormat = .AnnoFormat
                _AnnoFormatString = .AnnoFormatString
                _AnnoMethod = .AnnoMethod
                _AnnoPosition = .AnnoPosition
                _AnnoRotated = .AnnoRotated
                _AutoMajor = .AutoMajor
                _AutoMax = .AutoMax
                _AutoMinor = .AutoMinor
                _AutoMin = .AutoMin
                _Max = .Max
                _Min = .Min
                _Title = CStr(.Title)
                _UnitMajor = .UnitMajor
                _UnitMinor = .UnitMinor
                _Visible = .Visible
            End With

            Try
                ' A Nothing MyString throws at Split and lands in the Catch with no field changed.
                Dim MyArray() As String = MyString.Split(";"c)

                If MyArray Is Nothing Then
                    Exit Sub
                ElseIf MyArray.Length <= 0 Then
                    Exit Sub
                End If

                For Index As Integer = MyArray.GetLowerBound(0) To MyArray.GetUpperBound(0)
                    ' Empty tokens, such as the one after the final ";", are skipped.
                    If MyArray(Index) <> "" Then
                        Select Case True
                            ' Contains means the key may appear anywhere in the token; encoded
                            ' text values cannot hold ":", so they never match a key.
                            Case MyArray(Index).Contains("AnnoFormat:")
                                ' Replace removes every occurrence of the key and leaves only the
                                ' value, e.g. "AnnoFormat:2" becomes "2".
                                MyArray(Index) = MyArray(Index).Replace("AnnoFormat:", "")
                                MyArray(Index) = MyArray(Index).Replace(";", "")
                                If MyArray(Index) <> "" Then
                                    ' XmlConvert.ToInt32 throws on anything but an integer
                                    ' literal, which aborts the whole parse through the Catch.
                                    _AnnoFormat = XmlConvert.ToInt32(MyArray(Index))
                                End If

                            ' This key is safe to test after "AnnoFormat:", because
                            ' "AnnoFormatString:" has "S" where "AnnoFormat:" needs ":".
                            Case MyArray(Index).Contains("AnnoFormatString:")
                                MyArray(Index) = MyArray(Index).Replace("AnnoFormatString:", "")
                                MyArray(Index) = MyArray(Index).Replace(";", "")
                                If MyArray(Index) <> "" Then
                                    ' DecodeName turns _xHHHH_ escapes back into characters and
                                    ' reverses EncodeLocalName, e.g. "A_x003B_B" becomes "A;B".
                                    _AnnoFormatString = XmlConvert.DecodeName(MyArray(Index))
                                End If

                            Case MyArray(Index).Contains("AnnoMethod:")
                                MyArray(Index) = MyArray(Index).Replace("AnnoMethod:", "")
                                MyArray(Index) = MyArray(Index).Replace(";", "")
                                If MyArray(Index) <> "" Then
                                    _AnnoMethod = XmlConvert.ToInt32(MyArray(Index))
                                End If

                            Case MyArray(Index).Contains("AnnoPosition:")
                                MyArray(Index) = MyArray(Index).Replace("AnnoPosition:", "")
                                MyArray(Index) = MyArray(Index).Replace(";", "")
                                If MyArray(Index) <> "" Then
                                    _AnnoPosition = XmlConvert.ToInt32(MyArray(Index))
                                End If

                            Case MyArray(Index).Contains("AnnoRotated:")
                                MyArray(Index) = MyArray(Index).Replace("AnnoRotated:", "")
                                MyArray(Index) = MyArray(Index).Replace(";", "")
                                If MyArray(Index) <> "" Then
                                    ' ToBoolean accepts "true", "false", "1" and "0"; any other
                                    ' text aborts the parse.
                                    _AnnoRotated = XmlConvert.ToBoolean(MyArray(Index))
                                End If

                            Case MyArray(Index).Contains("AutoMajor:")
                                MyArray(Index) = MyArray(Index).Replace("AutoMajor:", "")
                                MyArray(Index) = MyArray(Index).Replace(";", "")
                                If MyArray(Index) <> "" Then
                                    _AutoMajor = XmlConvert.ToBoolean(MyArray(Index))
                                End If

                            Case MyArray(Index).Contains("AutoMax:")
                                MyArray(Index) = MyArray(Index).Replace("AutoMax:", "")
                                MyArray(Index) = MyArray(Index).Replace(";", "")
                                If MyArray(Index) <> "" Then
                                    _AutoMax = XmlConvert.ToBoolean(MyArray(Index))
                                End If

                            Case MyArray(Index).Contains("AutoMinor:")
                                MyArray(Index) = MyArray(Index).Replace("AutoMinor:", "")
                                MyArray(Index) = MyArray(Index).Replace(";", "")
                                If MyArray(Index) <> "" Then
                                    _AutoMinor = XmlConvert.ToBoolean(MyArray(Index))
                                End If

                            ' "AutoMinor:" tokens were already taken above and do not contain
                            ' "AutoMin:", so only the AutoMin entry arrives here.
                            Case MyArray(Index).Contains("AutoMin:")
                                MyArray(Index) = MyArray(Index).Replace("AutoMin:", "")
                                MyArray(Index) = MyArray(Index).Replace(";", "")
                                If MyArray(Index) <> "" Then
                                    _AutoMin = XmlConvert.ToBoolean(MyArray(Index))
                                End If

                            ' Tokens for AutoMax were claimed by the earlier case, so a token
                            ' reaching this point is the Max entry.
                            Case MyArray(Index).Contains("Max:")
                                MyArray(Index) = MyArray(Index).Replace("Max:", "")
                                MyArray(Index) = MyArray(Index).Replace(";", "")
                                If MyArray(Index) <> "" Then
                                    _Max = XmlConvert.ToDouble(MyArray(Index))
                                End If

                            ' "Min:" also occurs inside "AutoMin:", which is why the AutoMin case
                            ' must stay above this one.
                            Case MyArray(Index).Contains("Min:")
                                MyArray(Index) = MyArray(Index).Replace("Min:", "")
                                MyArray(Index) = MyArray(Index).Replace(";", "")
                                If MyArray(Index) <> "" Then
                                    _Min = XmlConvert.ToDouble(MyArray(Index))
                                End If

                            Case MyArray(Index).Contains("Title:")
                                MyArray(Index) = MyArray(Index).Replace("Title:", "")
                                MyArray(Index) = MyArray(Index).Replace(";", "")
                                If MyArray(Index) <> "" Then
                                    ' Title and AnnoFormatString are the only values decoded by
                                    ' name; every other key is read as a number or a boolean.
                                    _Title = XmlConvert.DecodeName(MyArray(Index))
                                End If

                            Case MyArray(Index).Contains("UnitMajor:")
                                MyArray(Index) = MyArray(Index).Replace("UnitMajor:", "")
                                MyArray(Index) = MyArray(Index).Replace(";", "")
                                If MyArray(Index) <> "" Then
                                    ' UnitMajor and UnitMinor parse like Max and Min; their keys
                                    ' share no text with other keys, so their position in the list
                                    ' does not matter.
                                    _UnitMajor = XmlConvert.ToDouble(MyArray(Index))
                                End If

                            Case MyArray(Index).Contains("UnitMinor:")
                                MyArray(Index) = MyArray(Index).Replace("UnitMinor:", "")
                                MyArray(Index) = MyArray(Index).Replace(";", "")
                                If MyArray(Index) <> "" Then
                                    _UnitMinor = XmlConvert.ToDouble(MyArray(Index))
                                End If

                            Case MyArray(Index).Contains("Visible:")
                                MyArray(Index) = MyArray(Index).Replace("Visible:", "")
                                MyArray(Index) = MyArray(Index).Replace(";", "")
                                If MyArray(Index) <> "" Then
                                    ' Visible is the last key BuildString writes, so a complete
                                    ' string finishes the loop here before the empty trailing
                                    ' token.
                                    _Visible = XmlConvert.ToBoolean(MyArray(Index))
                                End If

                        End Select
                    End If
                Next Index

                ' Commit step: it is reached only if every token parsed, so the fields change all
                ' together or not at all.
                mvarAnnoFormat = _AnnoFormat
                mvarAnnoFormatString = _AnnoFormatString
                mvarAnnoMethod = _AnnoMethod
                mvarAnnoPosition = _AnnoPosition
                mvarAnnoRotated = _AnnoRotated
                mvarAutoMajor = _AutoMajor
                mvarAutoMax = _AutoMax
                mvarAutoMinor = _AutoMinor
                mvarAutoMin = _AutoMin
                mvarMax = _Max
                mvarMin = _Min
                mvarTitle = _Title
                mvarUnitMajor = _UnitMajor
                mvarUnitMinor = _UnitMinor
                mvarVisible = _Visible

            Catch ex As System.Exception
            End Try

        End Sub

    End Class

End Namespace
