' Holds the 3D view settings of a pivot graph as seventeen typed values and converts them to and
' from a "Key:value;" string. When built with an XML element, that string lives in a CDATA section
' that is the element's first child. An existing CDATA section there is read; otherwise one is
' created from the supplied text or the defaults, appended, and parsed back into the fields.
' BuildString writes the current fields out, and ParseString or ParserXMLNode read them back in,
' so keys missing from the input keep their current values. Property setters change only the
' fields: nothing in this class writes later changes into the CDATA section, so callers must call
' BuildString to persist them. Clone copies the values but not the XML binding.
Imports System.Drawing
Imports System.Xml

Namespace Graph
Public Class PivotGraph3DView
    Implements IPivotGraph3DView

#Region " Declaration "
    '@PivotGraph3DView
    Private mvarAutoFit As Boolean        '[Boolean]
    ''' <summary>
    ''' Defaults to Color.Transparent in the first constructor; BuildString keeps the alpha, so the
    ''' transparency survives a round trip.
    ''' </summary>
    Private mvarBackColor As Color        '[OLE_COLOR]
    Private mvarBoxed As Boolean  '[Boolean]
    Private mvarCeilingC As Boolean       '[Boolean]
    Private mvarCeilingZ As Boolean       '[Boolean]
    Private mvarFloorC As Boolean '[Boolean]
    Private mvarFloorZ As Boolean '[Boolean]
    Private mvarForeColor As Color '[OLE_COLOR]
    Private mvarIsInteractive As Boolean  '[Boolean]
    Private mvarPerspective As Single     '[Single]
    Private mvarRotationX As Integer      '[Integer]
    Private mvarRotationY As Integer      '[Integer]
    Private mvarRotationZ As Integer      '[Integer]
    Private mvarTextRotation As Integer   '[Integer]
    Private mvarView3D As Integer         '[Integer]
    Private mvarXScale As Single          '[Single]
    Private mvarYScale As Single          '[Single]
    'local variable to hold value of the XMl Node
    Private mvarItemRoot As System.Xml.XmlElement
    ''' <summary>
    ''' Set only from a constructor argument. Clone takes a new setting from its caller instead of
    ''' copying this one.
    ''' </summary>
    Private mvarPivotGraphSetting As PivotGraph3DSetting
    ''' <summary>
    ''' The CDATA node under mvarItemRoot that carries the serialised string. It is assigned only in
    ''' InitialiseDocument and stays Nothing when the view was built without an element or the
    ''' element has no owner document.
    ''' </summary>
    Private mvarMdxCommandCData As System.Xml.XmlCDataSection

    'End DataClassDeclarationsSection '**** End of declarations section ****
#End Region

    ''' <summary>
    ''' Sets every field to its default and stores the setting, but binds no XML. mvarItemRoot and
    ''' mvarMdxCommandCData stay Nothing, as they do for every Clone.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting)
        '       Initialise default values:
        mvarTextRotation = 2
        mvarAutoFit = False
        mvarPerspective = 2.5!
        mvarView3D = 0
        mvarXScale = 1.0!
        mvarYScale = 1.0!
        mvarRotationX = 45
        mvarRotationY = 0
        mvarRotationZ = 135
        mvarBackColor = Color.Transparent
        mvarForeColor = Color.Black
        mvarCeilingC = False
        mvarCeilingZ = False
        mvarFloorC = False
        mvarFloorZ = False
        mvarBoxed = False
        mvarIsInteractive = True
        mvarPivotGraphSetting = MyPivotGraphSetting
    End Sub

    ''' <summary>
    ''' The chained constructor must run first, so InitialiseDocument reads and writes against the
    ''' default values, not uninitialised ones. MyValue is used only when the element has no CDATA
    ''' first child.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting, ByVal MyItemRoot As System.Xml.XmlElement, Optional ByVal MyValue As String = "")
        Me.New(MyPivotGraphSetting)
        mvarItemRoot = MyItemRoot
        ' Any failure here, such as a Nothing MyItemRoot or a malformed stored string, is
        ' swallowed inside InitialiseDocument, and the object keeps its defaults.
        InitialiseDocument(MyValue)
    End Sub

    ''' <summary>
    ''' Copies all seventeen setting values into a new instance built by the first constructor. The
    ''' clone therefore has no item root or CDATA node, and its values live only in memory until
    ''' something calls BuildString on it.
    ''' </summary>
    Public Function Clone(ByRef MyPivotGraphSetting As PivotGraph3DSetting) As PivotGraph3DView
        Dim lReturn As New PivotGraph3DView(MyPivotGraphSetting)
        lReturn.mvarTextRotation = mvarTextRotation
        lReturn.mvarAutoFit = mvarAutoFit
        lReturn.mvarPerspective = mvarPerspective
        lReturn.mvarView3D = mvarView3D
        lReturn.mvarXScale = mvarXScale
        lReturn.mvarYScale = mvarYScale
        lReturn.mvarRotationX = mvarRotationX
        lReturn.mvarRotationY = mvarRotationY
        lReturn.mvarRotationZ = mvarRotationZ
        lReturn.mvarBackColor = mvarBackColor
        lReturn.mvarForeColor = mvarForeColor
        lReturn.mvarCeilingC = mvarCeilingC
        lReturn.mvarCeilingZ = mvarCeilingZ
        lReturn.mvarFloorC = mvarFloorC
        lReturn.mvarFloorZ = mvarFloorZ
        lReturn.mvarBoxed = mvarBoxed
        lReturn.mvarIsInteractive = mvarIsInteractive
        Return lReturn
    End Function

    ''' <summary>
    ''' Binds the CDATA section in three steps: adopt an existing one, otherwise create and append
    ''' one, then parse whichever is present. The parse at the end means a stored string always
    ''' overrides the constructor defaults.
    ''' </summary>
    Private Sub InitialiseDocument(Optional ByVal MyValue As String = "")
        Try
            ' A Nothing mvarItemRoot throws here. The Catch below absorbs it, leaving the view
            ' unbound and at its defaults.
            Dim bHaveChildNodes As Boolean = (Me.mvarItemRoot.ChildNodes().Count > 0)
            If bHaveChildNodes Then
                ' Only the first child is examined, and the type test needs an exact
                ' XmlCDataSection. If the first child is any other node, such as a text or element
                ' node, no existing CDATA is adopted, and a new section is appended after the
                ' existing children.
                If Me.mvarItemRoot.ChildNodes(0).GetType() Is GetType(System.Xml.XmlCDataSection) Then
                    mvarMdxCommandCData = CType(Me.mvarItemRoot.ChildNodes(0), System.Xml.XmlCDataSection)
                End If
            End If

            ' Without an owner document no node can be created, so an element detached from any
            ' document leaves mvarMdxCommandCData as Nothing and the fields at their defaults.
            If mvarMdxCommandCData Is Nothing AndAlso mvarItemRoot.OwnerDocument IsNot Nothing Then
                If MyValue <> "" Then
                    mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(MyValue)
                Else
                    ' With no supplied text, the section is filled from the defaults just set, so
                    ' the parse below reads back the same values. For example, the stored segment
                    ' "RotationZ:135;" gives RotationZ 135 again.
                    mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(BuildString())
                End If
                ' Appending makes the new section a child of the element, so the next time a view
                ' is built over this element, the check above finds it as the first child,
                ' provided the element had no other children before.
                Me.mvarItemRoot.AppendChild(mvarMdxCommandCData)
            End If

            ' Runs for both an adopted and a newly created section. When MyValue was supplied,
            ' this is the step that loads its values into the fields.
            If mvarMdxCommandCData IsNot Nothing Then
                Me.ParseString(mvarMdxCommandCData.Value)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Every property below follows the same pattern: the change check gates only the assignment.
    ''' No event is raised and the CDATA text is not updated, so setting an equal value and setting
    ''' a new one differ only in whether the field is written.
    ''' </summary>
    Public Property AutoFit() As Boolean Implements IPivotGraph3DView.AutoFit
        Get
            AutoFit = mvarAutoFit
        End Get
        Set(ByVal Value As Boolean)
            Dim mChanged As Boolean = Not (mvarAutoFit.Equals(Value))
            If mChanged Then
                mvarAutoFit = Value
            End If
        End Set
    End Property

    Public Property BackColor() As Color Implements IPivotGraph3DView.BackColor
        Get
            BackColor = mvarBackColor
        End Get
        Set(ByVal Value As Color)
            ' Color equality also compares whether the colour is a named colour. Color.Black and
            ' an unnamed colour with the same ARGB value count as different, so the field is then
            ' reassigned to the unnamed one.
            Dim mChanged As Boolean = Not mvarBackColor.Equals(Value)
            If mChanged Then
                mvarBackColor = Value
            End If
        End Set
    End Property

    Public Property Boxed() As Boolean Implements IPivotGraph3DView.Boxed
        Get
            Boxed = mvarBoxed
        End Get
        Set(ByVal Value As Boolean)
            Dim mChanged As Boolean = Not (mvarBoxed.Equals(Value))
            If mChanged Then
                mvarBoxed = Value
            End If
        End Set
    End Property

    Public Property CeilingC() As Boolean Implements IPivotGraph3DView.CeilingC
        Get
            CeilingC = mvarCeilingC
        End Get
        Set(ByVal Value As Boolean)
            Dim mChanged As Boolean = Not (mvarCeilingC.Equals(Value))
            If mChanged Then
                mvarCeilingC = Value
            End If
        End Set
    End Property

    Public Property CeilingZ() As Boolean Implements IPivotGraph3DView.CeilingZ
        Get
            CeilingZ = mvarCeilingZ
        End Get
        Set(ByVal Value As Boolean)
            Dim mChanged As Boolean = Not (mvarCeilingZ.Equals(Value))
            If mChanged Then
                mvarCeilingZ = Value
            End If
        End Set
    End Property

    Public Property FloorC() As Boolean Implements IPivotGraph3DView.FloorC
        Get
            FloorC = mvarFloorC
        End Get
        Set(ByVal Value As Boolean)
            Dim mChanged As Boolean = Not (mvarFloorC.Equals(Value))
            If mChanged Then
                mvarFloorC = Value
            End If
        End Set
    End Property

    Public Property FloorZ() As Boolean Implements IPivotGraph3DView.FloorZ
        Get
            FloorZ = mvarFloorZ
        End Get
        Set(ByVal Value As Boolean)
            Dim mChanged As Boolean = Not (mvarFloorZ.Equals(Value))
            If mChanged Then
                mvarFloorZ = Value
            End If
        End Set
    End Property

    Public Property ForeColor() As Color Implements IPivotGraph3DView.ForeColor
        Get
            ForeColor = mvarForeColor
        End Get
        Set(ByVal Value As Color)
            Dim mChanged As Boolean = Not (mvarForeColor.Equals(Value))
            If mChanged Then
                mvarForeColor = Value
            End If
        End Set
    End Property

    Public Property IsInteractive() As Boolean Implements IPivotGraph3DView.IsInteractive
        Get
            IsInteractive = mvarIsInteractive
        End Get
        Set(ByVal Value As Boolean)
            Dim mChanged As Boolean = Not (mvarIsInteractive.Equals(Value))
            If mChanged Then
                mvarIsInteractive = Value
            End If
        End Set
    End Property

    Public Property Perspective() As Single Implements IPivotGraph3DView.Perspective
        Get
            Perspective = mvarPerspective
        End Get
        Set(ByVal Value As Single)
            Dim mChanged As Boolean = Not (mvarPerspective = Value)
            If mChanged Then
                mvarPerspective = Value
            End If
        End Set
    End Property

    Public Property RotationX() As Integer Implements IPivotGraph3DView.RotationX
        Get
            RotationX = mvarRotationX
        End Get
        Set(ByVal Value As Integer)
            Dim mChanged As Boolean = Not (mvarRotationX = Value)
            If mChanged Then
                mvarRotationX = Value
            End If
        End Set
    End Property

    Public Property RotationY() As Integer Implements IPivotGraph3DView.RotationY
        Get
            RotationY = mvarRotationY
        End Get
        Set(ByVal Value As Integer)
            Dim mChanged As Boolean = Not (mvarRotationY = Value)
            If mChanged Then
                mvarRotationY = Value
            End If
        End Set
    End Property

    Public Property RotationZ() As Integer Implements IPivotGraph3DView.RotationZ
        Get
            RotationZ = mvarRotationZ
        End Get
        Set(ByVal Value As Integer)
            Dim mChanged As Boolean = Not (mvarRotationZ = Value)
            If mChanged Then
                mvarRotationZ = Value
            End If
        End Set
    End Property

    Public Property TextRotation() As Integer Implements IPivotGraph3DView.TextRotation
        Get
            TextRotation = mvarTextRotation
        End Get
        Set(ByVal Value As Integer)
            Dim mChanged As Boolean = Not (mvarTextRotation = Value)
            If mChanged Then
                mvarTextRotation = Value
            End If
        End Set
    End Property

    Public Property View3D() As Integer Implements IPivotGraph3DView.View3D
        Get
            View3D = mvarView3D
        End Get
        Set(ByVal Value As Integer)
            Dim mChanged As Boolean = Not (mvarView3D = Value)
            If mChanged Then
                mvarView3D = Value
            End If
        End Set
    End Property

    Public Property XScale() As Single Implements IPivotGraph3DView.XScale
        Get
            XScale = mvarXScale
        End Get
        Set(ByVal Value As Single)
            Dim mChanged As Boolean = Not (mvarXScale = Value)
            If mChanged Then
                mvarXScale = Value
            End If
        End Set
    End Property

    Public Property YScale() As Single Implements IPivotGraph3DView.YScale
        Get
            YScale = mvarYScale
        End Get
        Set(ByVal Value As Single)
            Dim mChanged As Boolean = Not (mvarYScale = Value)
            If mChanged Then
                mvarYScale = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Emits all seventeen settings in a fixed order, each as "Key:value;", with a trailing
    ''' semicolon after the last one too. XmlConvert formats culture-invariantly: booleans as "true"
    ''' or "false" and numbers with a dot, so the defaults give for example "AutoFit:false;" and
    ''' "Perspective:2.5;".
    ''' </summary>
    Public Function BuildString() As String Implements IPivotGraph3DView.BuildString
        Dim lReturn, MyValue As String
        ' Both strings start empty, and pairs are appended to MyValue only.
        lReturn = ""
        MyValue = lReturn
        MyValue = MyValue & "AutoFit:" & XmlConvert.ToString(mvarAutoFit) & ";"
        ' Colours keep their alpha, so a transparent back colour stays so.
        MyValue = MyValue & "BackColor:" & PivotGraph3DStyle.ColorToString(mvarBackColor) & ";"
        MyValue = MyValue & "Boxed:" & XmlConvert.ToString(mvarBoxed) & ";"
        MyValue = MyValue & "CeilingC:" & XmlConvert.ToString(mvarCeilingC) & ";"
        MyValue = MyValue & "CeilingZ:" & XmlConvert.ToString(mvarCeilingZ) & ";"
        MyValue = MyValue & "FloorC:" & XmlConvert.ToString(mvarFloorC) & ";"
        MyValue = MyValue & "FloorZ:" & XmlConvert.ToString(mvarFloorZ) & ";"
        MyValue = MyValue & "ForeColor:" & PivotGraph3DStyle.ColorToString(mvarForeColor) & ";"
        MyValue = MyValue & "IsInteractive:" & XmlConvert.ToString(mvarIsInteractive) & ";"
        ' Single values go through XmlConvert, so the decimal separator is always a dot whatever
        ' the thread culture. This is what lets ParseString read the value back with
        ' XmlConvert.ToSingle.
        MyValue = MyValue & "Perspective:" & XmlConvert.ToString(mvarPerspective) & ";"
        MyValue = MyValue & "RotationX:" & XmlConvert.ToString(mvarRotationX) & ";"
        MyValue = MyValue & "RotationY:" & XmlConvert.ToString(mvarRotationY) & ";"
        MyValue = MyValue & "RotationZ:" & XmlConvert.ToString(mvarRotationZ) & ";"
        MyValue = MyValue & "TextRotation:" & XmlConvert.ToString(mvarTextRotation) & ";"
        MyValue = MyValue & "View3D:" & XmlConvert.ToString(mvarView3D) & ";"
        MyValue = MyValue & "XScale:" & XmlConvert.ToString(mvarXScale) & ";"
        MyValue = MyValue & "YScale:" & XmlConvert.ToString(mvarYScale) & ";"
        Return MyValue
    End Function

    ''' <summary>
    ''' Loads settings from another node's first-child CDATA section without binding to it:
    ''' mvarMdxCommandCData and mvarItemRoot are left unchanged. Returns False for a Nothing node, a
    ''' node with no children, a first child that is not CDATA, or an empty CDATA value.
    ''' </summary>
    Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean
        Try
            If MySourceNode Is Nothing Then Return False
            If MySourceNode.ChildNodes() Is Nothing Then Return False
            If MySourceNode.ChildNodes().Count <= 0 Then Return False
            Dim lReturn As System.Xml.XmlCDataSection = Nothing
            ' As in InitialiseDocument, only an exact XmlCDataSection in the first position is
            ' accepted.
            If MySourceNode.ChildNodes(0).GetType() Is GetType(System.Xml.XmlCDataSection) Then
                lReturn = CType(MySourceNode.ChildNodes(0), System.Xml.XmlCDataSection)
            End If
            If lReturn IsNot Nothing AndAlso Not String.IsNullOrEmpty(lReturn.Value) Then
                Me.ParseString(lReturn.Value)
                ' True means the string was handed to ParseString, not that it parsed. ParseString
                ' swallows its own errors, so a malformed value still returns True with the fields
                ' unchanged.
                Return True
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Parses into local copies and commits all fields only after every segment has converted. One
    ''' bad value therefore leaves the whole view unchanged. For example, "RotationX:30;View3D:x;"
    ''' keeps RotationX at its old value even though "30" converted, because View3D throws before
    ''' the commit.
    ''' </summary>
    Public Sub ParseString(ByVal MyString As String) Implements IPivotGraph3DView.ParseString
        Dim MyData() As String
        Dim I, lMin, lMax As Integer
        ' Each local starts from the current value, so keys absent from MyString, and keys with
        ' empty values such as "Boxed:;", keep their current setting rather than reverting to
        ' defaults.
        Dim lAutoFit As Boolean = AutoFit
        Dim lBackColor As Color = BackColor
        Dim lBoxed As Boolean = Boxed
        Dim lCeilingC As Boolean = CeilingC
        Dim lCeilingZ As Boolean = CeilingZ
        Dim lFloorC As Boolean = FloorC
        Dim lFloorZ As Boolean = FloorZ
        Dim lForeColor As Color = ForeColor
        Dim lIsInteractive As Boolean = IsInteractive
        Dim lPerspective As Single = Perspective
        Dim lRotationX As Integer = RotationX
        Dim lRotationY As Integer = RotationY
        Dim lRotationZ As Integer = RotationZ
        Dim lTextRotation As Integer = TextRotation
        Dim lView3D As Integer = View3D
        Dim lXScale As Single = XScale
        Dim lYScale As Single = YScale

        Try
            ' A Nothing MyString throws here and is absorbed by the Catch, leaving all fields as
            ' they were. An empty string splits into one empty segment and commits the unchanged
            ' values.
            MyData = MyString.Split(";"c)
            If MyData Is Nothing Then Return
            If MyData.Length <= 0 Then Return
            lMin = MyData.GetLowerBound(0)
            lMax = MyData.GetUpperBound(0)
            For I = lMin To lMax
                ' Skips the empty segment that BuildString's trailing semicolon produces after the
                ' last pair.
                If MyData(I) <> "" Then
                    ' Select Case True takes the first case whose key text appears anywhere in the
                    ' segment, so the order of cases decides a match. Each key here is distinct
                    ' enough that no key is a substring of another. A segment whose key is unknown
                    ' matches no case and is ignored. When a key appears twice, the later segment
                    ' wins because it overwrites the local.
                    Select Case True
                        Case MyData(I).Contains("AutoFit:")
                            ' Removing the key text leaves only the value. Because Replace removes
                            ' every occurrence, a value that itself contained the key text would
                            ' be altered too.
                            MyData(I) = MyData(I).Replace("AutoFit:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0".
                                ' Anything else throws and, through the Catch, cancels the whole
                                ' parse.
                                lAutoFit = XmlConvert.ToBoolean(MyData(I))
                            End If
                        Case MyData(I).Contains("BackColor:")
                            MyData(I) = MyData(I).Replace("BackColor:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                ' Colour text is decoded by PivotGraph3DStyle.ColorFromString, the
                                ' counterpart of the ColorToString call BuildString uses.
                                lBackColor = PivotGraph3DStyle.ColorFromString(MyData(I))
                            End If
                        Case MyData(I).Contains("Boxed:")
                            MyData(I) = MyData(I).Replace("Boxed:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                lBoxed = XmlConvert.ToBoolean(MyData(I))
                            End If
                        Case MyData(I).Contains("CeilingC:")
                            MyData(I) = MyData(I).Replace("CeilingC:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                lCeilingC = XmlConvert.ToBoolean(MyData(I))
                            End If
                        Case MyData(I).Contains("CeilingZ:")
                            MyData(I) = MyData(I).Replace("CeilingZ:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                lCeilingZ = XmlConvert.ToBoolean(MyData(I))
                            End If
                        Case MyData(I).Contains("FloorC:")
                            MyData(I) = MyData(I).Replace("FloorC:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                lFloorC = XmlConvert.ToBoolean(MyData(I))
                            End If
                        Case MyData(I).Contains("FloorZ:")
                            MyData(I) = MyData(I).Replace("FloorZ:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                lFloorZ = XmlConvert.ToBoolean(MyData(I))
                            End If
                        Case MyData(I).Contains("ForeColor:")
                            MyData(I) = MyData(I).Replace("ForeColor:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                lForeColor = PivotGraph3DStyle.ColorFromString(MyData(I))
                            End If
                        Case MyData(I).Contains("IsInteractive:")
                            MyData(I) = MyData(I).Replace("IsInteractive:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                lIsInteractive = XmlConvert.ToBoolean(MyData(I))
                            End If
                        Case MyData(I).Contains("Perspective:")
                            MyData(I) = MyData(I).Replace("Perspective:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                ' XmlConvert.ToSingle parses culture-invariantly, matching
                                ' BuildString's output, so "2.5" gives 2.5 on any locale.
                                lPerspective = XmlConvert.ToSingle(MyData(I))
                            End If
                        Case MyData(I).Contains("RotationX:")
                            MyData(I) = MyData(I).Replace("RotationX:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                ' A non-integer value such as "45.0" makes XmlConvert.ToInt32
                                ' throw, which cancels the whole parse.
                                lRotationX = XmlConvert.ToInt32(MyData(I))
                            End If
                        Case MyData(I).Contains("RotationY:")
                            MyData(I) = MyData(I).Replace("RotationY:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                lRotationY = XmlConvert.ToInt32(MyData(I))
                            End If
                        Case MyData(I).Contains("RotationZ:")
                            MyData(I) = MyData(I).Replace("RotationZ:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                lRotationZ = XmlConvert.ToInt32(MyData(I))
                            End If
                        Case MyData(I).Contains("TextRotation:")
                            MyData(I) = MyData(I).Replace("TextRotation:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                lTextRotation = XmlConvert.ToInt32(MyData(I))
                            End If
                        Case MyData(I).Contains("View3D:")
                            MyData(I) = MyData(I).Replace("View3D:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                lView3D = XmlConvert.ToInt32(MyData(I))
                            End If
                        Case MyData(I).Contains("XScale:")
                            MyData(I) = MyData(I).Replace("XScale:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                lXScale = XmlConvert.ToSingle(MyData(I))
                            End If
                        Case MyData(I).Contains("YScale:")
                            MyData(I) = MyData(I).Replace("YScale:", "")
                            MyData(I) = MyData(I).Replace(";", "")
                            If MyData(I) <> "" Then
                                lYScale = XmlConvert.ToSingle(MyData(I))
                            End If
                    End Select
                End If
            Next I

            ' This commit is reached only when no segment threw. It writes the fields directly,
            ' bypassing the property setters, which is harmless because the setters have no other
            ' effect.
            mvarAutoFit = lAutoFit
            mvarBackColor = lBackColor
            mvarBoxed = lBoxed
            mvarCeilingC = lCeilingC
            mvarCeilingZ = lCeilingZ
            mvarFloorC = lFloorC
            mvarFloorZ = lFloorZ
            mvarForeColor = lForeColor
            mvarIsInteractive = lIsInteractive
            mvarPerspective = lPerspective
            mvarRotationX = lRotationX
            mvarRotationY = lRotationY
            mvarRotationZ = lRotationZ
            mvarTextRotation = lTextRotation
            mvarView3D = lView3D
            mvarXScale = lXScale
            mvarYScale = lYScale
        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
