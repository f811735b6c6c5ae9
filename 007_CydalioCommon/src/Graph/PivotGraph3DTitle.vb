' Keeps a 3D graph title's compass value, text and visibility, and stores them as one "Key:value;"
' string inside an XML CDATA section. The constructor that takes an element adopts that element's
' first child if it is CDATA, or else appends a new CDATA section. The new section holds the given
' value or, failing that, the default fields. That string is then parsed back into the fields.
' BuildString and ParseString convert in opposite directions, and ParserXMLNode runs ParseString
' on any node whose first child is CDATA. Property setters change only the fields and do not
' rewrite the XML text.
Imports System
Imports System.Xml

Namespace Graph
    Public Class PivotGraph3DTitle
        Implements IPivotGraph3DTitle

        Private mvarCompass As Integer
        Private mvarText As String
        Private mvarVisible As Boolean

        ''' <summary>
        ''' Element whose first child CDATA section holds the serialised string; it is set only by
        ''' the element-taking constructor.
        ''' </summary>
        Dim mvarItemRoot As XmlElement
        Private mvarPivotGraphSetting As PivotGraph3DSetting
        Private mvarMdxCommandCData As XmlCDataSection

#Region "Constructor and Initialise"

        ''' <summary>
        ''' Sets the defaults Compass 2, empty Text and not visible, without touching any XML.
        ''' </summary>
        Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting)
            mvarCompass = 2
            mvarText = String.Empty
            mvarVisible = False

            mvarPivotGraphSetting = MyPivotGraphSetting
        End Sub

        ''' <summary>
        ''' Runs the default constructor first, so InitialiseDocument sees the default fields when
        ''' it builds a new CDATA string.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting, ByVal MyItemRoot As System.Xml.XmlElement, Optional ByVal MyValue As String = "")
            Me.New(MyPivotGraphSetting)
            mvarItemRoot = MyItemRoot
            InitialiseDocument(MyValue)
        End Sub

        ''' <summary>
        ''' Copies only the three values; the copy has no element or CDATA section and belongs to
        ''' the given setting.
        ''' </summary>
        Public Function Clone(ByRef MyPivotGraphSetting As PivotGraph3DSetting) As PivotGraph3DTitle
            Dim myNewObj As New PivotGraph3DTitle(MyPivotGraphSetting)

            myNewObj.mvarCompass = mvarCompass
            myNewObj.mvarText = mvarText
            myNewObj.mvarVisible = mvarVisible

            Return myNewObj
        End Function

        ''' <summary>
        ''' Any exception, including a missing element, is swallowed, and the fields then keep
        ''' whatever values they had reached.
        ''' </summary>
        Private Sub InitialiseDocument(Optional ByVal MyValue As String = "")
            Try
                'Application specific items
                Dim myNodeCount As Boolean = mvarItemRoot.ChildNodes.Count > 0

                If myNodeCount Then
                    ' Only the first child is checked, so CDATA found anywhere else is ignored and
                    ' a new section is appended.
                    If mvarItemRoot.ChildNodes(0).GetType Is GetType(XmlCDataSection) Then
                        mvarMdxCommandCData = mvarItemRoot.ChildNodes(0)
                    End If
                End If

                If mvarMdxCommandCData Is Nothing AndAlso mvarItemRoot.OwnerDocument IsNot Nothing Then
                    'We need to create it ....
                    If (MyValue <> String.Empty) Then
                        ' MyValue is used only when no CDATA existed; an existing section always
                        ' wins over the argument.
                        mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(MyValue)
                    Else
                        ' At this point the fields still hold the defaults, so this yields
                        ' "Compass:2;Text:;Visible:false;".
                        mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(Me.BuildString)
                    End If

                    mvarItemRoot.AppendChild(mvarMdxCommandCData)
                End If

                If mvarMdxCommandCData IsNot Nothing Then
                    ' Loads the fields from the adopted or newly created string, so a given
                    ' MyValue takes effect here.
                    Me.ParseString(mvarMdxCommandCData.Value)
                End If

            Catch ex As Exception
            End Try
        End Sub

#End Region

#Region "Property Get and Let"

        Public Property Compass() As Integer Implements IPivotGraph3DTitle.Compass
            Get
                Return mvarCompass
            End Get
            Set(ByVal MyValue As Integer)
                Dim myUpdate As Boolean

                ' Assigns only on change; the CDATA text is left as it was, and the same holds for
                ' Text and Visible.
                myUpdate = (mvarCompass <> MyValue)
                If myUpdate Then
                    mvarCompass = MyValue
                End If
            End Set
        End Property

        Public Property Text() As String Implements IPivotGraph3DTitle.Text
            Get
                Return mvarText
            End Get
            Set(ByVal MyValue As String)
                Dim myUpdate As Boolean

                myUpdate = (mvarText <> MyValue)
                If myUpdate Then
                    mvarText = MyValue
                End If
            End Set
        End Property

        Public Property Visible() As Boolean Implements IPivotGraph3DTitle.Visible
            Get
                Return mvarVisible
            End Get
            Set(ByVal MyValue As Boolean)
                Dim myUpdate As Boolean

                myUpdate = Not mvarVisible.Equals(MyValue)
                If myUpdate Then
                    mvarVisible = MyValue
                End If
            End Set
        End Property

#End Region

#Region "Interface Methods"

        'Serialise the properties to a String
        Public Function BuildString() As String Implements IPivotGraph3DTitle.BuildString
            Dim myReturn As String
            Dim MyString As String = ""

            ' XmlConvert gives culture-independent text, for example
            ' "Compass:3;Text:Sales;Visible:true;" with a trailing ';'.
            MyString &= "Compass:" & XmlConvert.ToString(Me.Compass) & ";"
            ' Text is written raw, so any ';' inside it must be rejoined by ParseString.
            MyString &= "Text:" & Me.Text & ";"
            MyString &= "Visible:" & XmlConvert.ToString(Me.Visible) & ";"

            myReturn = MyString
            Return myReturn
        End Function

        Public Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean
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

                Dim myData As XmlCDataSection = Nothing

                If MySourceNode.ChildNodes(0).GetType Is GetType(XmlCDataSection) Then
                    myData = MySourceNode.ChildNodes(0)
                End If

                ' An empty CDATA value gives False and leaves the fields unchanged.
                If myData IsNot Nothing AndAlso Not String.IsNullOrEmpty(myData.Value) Then

                    'then populate the object
                    Me.ParseString(myData.Value)

                    ' Returns True even if ParseString hit an error, since ParseString swallows
                    ' its own exceptions.
                    Return True
                End If
            Catch ex As Exception
            End Try
            Return False
        End Function

        Public Sub ParseString(ByVal MyString As String) Implements IPivotGraph3DTitle.ParseString
            Dim myValue As Integer
            Dim i As Integer
            Dim myFormula As String
            Dim myArray() As String
            Dim myVisibleBoolean As Boolean

            ' Starting from the current values means keys absent from the string keep their old
            ' values.
            myValue = Me.Compass
            myFormula = Me.Text
            myVisibleBoolean = Me.Visible

            Try
                ' Segments are cut at every ';'. The segments after a caption, up to the next
                ' field, are joined back into it.
                myArray = MyString.Split(CChar(";"))

                If myArray Is Nothing Then
                    Exit Sub
                End If

                If myArray.Length <= 0 Then
                    Exit Sub
                End If

                Dim myLowerBound As Integer
                Dim myUpperBound As Integer

                myLowerBound = myArray.GetLowerBound(0)
                myUpperBound = myArray.GetUpperBound(0)

                ' The Text case can advance i inside the body, so the next pass resumes after the
                ' segments it consumed.
                For i = myLowerBound To myUpperBound
                    If myArray(i) <> "" Then
                        ' Keys are tested in this order against the start of the segment.
                        Select Case True
                            Case myArray(i).StartsWith("Compass:")
                                myArray(i) = myArray(i).Replace("Compass:", "")
                                myArray(i) = myArray(i).Replace(";", "")
                                If myArray(i) <> "" Then
                                    ' A non-integer value throws here, and the catch then skips
                                    ' the final assignments, so no field changes at all.
                                    myValue = XmlConvert.ToInt32(myArray(i))
                                End If

                            Case myArray(i).StartsWith("Text:")
                                myArray(i) = myArray(i).Replace("Text:", "")
                                myArray(i) = myArray(i).Replace(";", "")
                                ' For "Compass:2;Text:a;b;Visible:true;" the segments are
                                ' "Compass:2", "Text:a", "b", "Visible:true" and "". Segment "b"
                                ' is joined to give "a;b". The last segment, at the upper bound,
                                ' is never joined; BuildString's trailing ';' makes it empty.
                                Do While i + 1 < myUpperBound AndAlso Not myArray(i + 1).StartsWith("Visible:") AndAlso Not myArray(i + 1).StartsWith("Compass:")
                                    i += 1
                                    myArray(i) = myArray(i - 1) & ";" & myArray(i)
                                Loop
                                ' An empty Text value keeps the previous text instead of clearing
                                ' it.
                                If myArray(i) <> "" Then
                                    myFormula = myArray(i)
                                End If

                            Case myArray(i).StartsWith("Visible:")
                                myArray(i) = myArray(i).Replace("Visible:", "")
                                myArray(i) = myArray(i).Replace(";", "")
                                If myArray(i) <> "" Then
                                    ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0"
                                    ' and throws on anything else.
                                    myVisibleBoolean = XmlConvert.ToBoolean(myArray(i))
                                End If
                        End Select
                    End If
                Next

                ' The fields are written together only after the whole string parses without
                ' error.
                mvarCompass = myValue
                mvarText = myFormula
                mvarVisible = myVisibleBoolean

            Catch ex As Exception
            End Try
        End Sub

#End Region

    End Class
End Namespace
