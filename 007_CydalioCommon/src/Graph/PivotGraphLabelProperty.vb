Option Explicit On

Imports System.Xml

Namespace Graph

    ''' <summary>
    ''' Property of Label to be shown at graph 2D setting.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class PivotGraphLabelProperty
        Implements IPivotGraphChartLabelProperty


        ''' <summary>
        ''' This variable will hold the value of Compass property.
        ''' </summary>
        ''' <remarks></remarks>
        Private mvarCompass As Integer

        ''' <summary>
        ''' This variable will hold the value of Connected property.
        ''' </summary>
        ''' <remarks></remarks>
        Private mvarConnected As Boolean

        ''' <summary>
        ''' This variable will hold the value of Offset property.
        ''' </summary>
        ''' <remarks></remarks>
        Private mvarOffset As Integer

        ''' <summary>
        ''' This variable will hold the value of Enabled property.
        ''' </summary>
        ''' <remarks></remarks>
        Private mvarEnabled As Boolean


        ''' <summary>
        ''' Property type to hold the root node to be written to the XML file,
        ''' and return the nodes read from the XML file.
        ''' </summary>
        ''' <remarks></remarks>
        Private mvarItemRoot As XmlElement

        ''' <summary>
        ''' This variable will hold instance of parent 2D graph setting object.
        ''' </summary>
        ''' <remarks></remarks>
        Private mvarCPGraph2DSetting As PivotGraphSetting

        ''' <summary>
        ''' This variable holds cdata section of XML file to store the data of the parameters.
        ''' </summary>
        ''' <remarks></remarks>
        Private mvarMdxCommandCData As XmlCDataSection

        ''' <summary>
        ''' Default constructor.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting)
            MyBase.New()
            mvarCompass = 10
            mvarConnected = True
            mvarOffset = 10
            mvarEnabled = False
            mvarCPGraph2DSetting = MyPivotGraphSetting
        End Sub

        ''' <summary>
        ''' Overload constructor.
        ''' </summary>
        ''' <param name="MyPivotGraphSetting">Parent object.</param>
        ''' <param name="MyItemRoot">Reference to xml node.</param>
        ''' <remarks></remarks>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting, ByVal MyItemRoot As XmlElement)
            MyBase.New()
            ' These defaults are what a new CDATA section is created with when the element has
            ' none.
            mvarCompass = 10
            mvarConnected = True
            mvarOffset = 10
            mvarEnabled = False
            mvarItemRoot = MyItemRoot
            mvarCPGraph2DSetting = MyPivotGraphSetting
            mvarMdxCommandCData = Nothing
            Me.InitialiseDocument()
        End Sub

        ''' <summary>
        ''' Clone class.
        ''' </summary>
        ''' <returns>PivotGraphLabelProperty object.</returns>
        ''' <remarks></remarks>
        Friend Function Clone(ByRef MyPivotGraphSetting As PivotGraphSetting) As PivotGraphLabelProperty
            ' The copy gets the new parent but no XML root, so it is not bound to any document.
            ' Raw fields are copied, so an unclamped Compass stays unclamped.
            Dim mcLabelProperty As PivotGraphLabelProperty = New PivotGraphLabelProperty(MyPivotGraphSetting)
            With mcLabelProperty

                ''~~Compass property.
                .mvarCompass = mvarCompass

                ''~~Connected property.
                .mvarConnected = mvarConnected

                ''~~Offset Property.
                .mvarOffset = mvarOffset

                ''~~Enabled property.
                .mvarEnabled = mvarEnabled

            End With

            Return mcLabelProperty
        End Function

        ''' <summary>
        ''' Return Parent 2D graph setting object.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting Implements IPivotGraphChartLabelProperty.PivotGraphSetting
            Get
                Return mvarCPGraph2DSetting
            End Get
        End Property

        ''' <summary>
        ''' Compass property. Refers to the position of the label; the value is kept between 0 and 10.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Compass() As Integer Implements IPivotGraphChartLabelProperty.Compass
            Get
                ' The getter clamps and also writes the clamped value back to the field, while the
                ' setter stores any value. After setting 15, reading gives 10 and the field
                ' becomes 10.
                If mvarCompass < 0 Then
                    mvarCompass = 0
                ElseIf mvarCompass > 10 Then
                    mvarCompass = 10
                End If
                Return mvarCompass
            End Get
            Set(ByVal Value As Integer)
                If mvarCompass <> Value Then
                    mvarCompass = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Offset property.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Offset() As Integer Implements IPivotGraphChartLabelProperty.Offset
            Get
                Return mvarOffset
            End Get
            Set(ByVal Value As Integer)
                If (mvarOffset <> Value) Then
                    mvarOffset = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Enabled Property.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Enabled() As Boolean Implements IPivotGraphChartLabelProperty.Enabled
            Get
                Return mvarEnabled
            End Get
            Set(ByVal Value As Boolean)
                If (mvarEnabled <> Value) Then
                    mvarEnabled = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Connected Property.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Connected() As Boolean Implements IPivotGraphChartLabelProperty.Connected
            Get
                Return mvarConnected
            End Get
            Set(ByVal Value As Boolean)
                If (mvarConnected <> Value) Then
                    mvarConnected = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Return the parameter string of the label properties.
        ''' </summary>
        ''' <returns>string</returns>
        ''' <remarks></remarks>
        Public Function BuildString() As String Implements IPivotGraphChartLabelProperty.BuildString
            Dim lvarString As String
            lvarString = ""
            ' Reads through Compass, so the saved value is clamped. With the defaults the result
            ' is "Compass:10;Offset:10;Enabled:false;Connected:true;", because XmlConvert writes
            ' Boolean values in lower case.
            lvarString = lvarString & "Compass:" & XmlConvert.ToString(Me.Compass) & ";"
            lvarString = lvarString & "Offset:" & XmlConvert.ToString(Me.Offset) & ";"
            lvarString = lvarString & "Enabled:" & XmlConvert.ToString(Me.Enabled) & ";"
            lvarString = lvarString & "Connected:" & XmlConvert.ToString(Me.Connected) & ";"
            Return lvarString
        End Function

        ''' <summary>
        ''' Parse parameters from Xml Node.
        ''' </summary>
        ''' <param name="MySourceNode">Reference to XmlNode.</param>
        ''' <remarks></remarks>
        Public Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean
            Try
                If MySourceNode Is Nothing Then
                    Return False
                End If

                ' The element name must equal this class name, "PivotGraphLabelProperty".
                If Not MySourceNode.Name.Equals(Me.GetType().Name) Then
                    Return False
                End If

                If MySourceNode.ChildNodes Is Nothing Then
                    Return False
                End If

                If MySourceNode.ChildNodes.Count <= 0 Then
                    Return False
                End If

                Dim lvCDataSection As XmlCDataSection = Nothing
                ' Only the first child is checked, and its type must be exactly XmlCDataSection.
                If MySourceNode.ChildNodes(0).GetType() Is GetType(XmlCDataSection) Then
                    lvCDataSection = DirectCast(MySourceNode.ChildNodes(0), XmlCDataSection)
                Else
                    Return False
                End If

                ' An empty section returns False and leaves the settings untouched. True is
                ' returned even if ParseString rejected the text, since ParseString swallows its
                ' own errors.
                If (lvCDataSection Is Nothing) = False AndAlso String.IsNullOrEmpty(lvCDataSection.Value) = False Then
                    Me.ParseString(lvCDataSection.Value)
                    Return True
                End If

            Catch ex As Exception

            End Try

            Return False
        End Function

        ''' <summary>
        ''' Parse string passed as parameter value.
        ''' </summary>
        ''' <param name="MyString"></param>
        ''' <remarks></remarks>
        Public Sub ParseString(ByVal MyString As String) Implements IPivotGraphChartLabelProperty.ParseString
            ' Start from the current values so that a key missing from the text keeps its present
            ' setting.
            Dim lvarCompass As Integer = Me.Compass
            Dim lvarOffset As Integer = Me.Offset
            Dim lvarEnabled As Boolean = Me.Enabled
            Dim lvarConnected As Boolean = Me.Connected

            Dim lvarStringArray As String()
            Dim lvarValueFound As Boolean
            Dim lvarCheck As Boolean
            Dim lvarMatched As Boolean

            Try
                ' A Nothing string throws here, and the catch leaves all settings unchanged.
                lvarStringArray = MyString.Split(";"c)

                lvarCheck = (lvarStringArray Is Nothing)
                If lvarCheck Then
                    Exit Sub
                End If

                lvarCheck = (lvarStringArray.Length <= 0)
                If lvarCheck Then
                    Exit Sub
                End If

                For lvarCnt As Integer = lvarStringArray.GetLowerBound(0) To lvarStringArray.GetUpperBound(0)

                    lvarCheck = (lvarStringArray(lvarCnt) <> "")
                    If lvarCheck Then
                        lvarValueFound = True

                        ' lvarValueFound is always True here, so this is a plain substring test. A
                        ' segment is taken by the first key it contains, in the order Compass,
                        ' Offset, Enabled, Connected, and a repeated key overwrites the earlier
                        ' one.
                        lvarMatched = (lvarValueFound = lvarStringArray(lvarCnt).Contains("Compass:"))
                        If lvarMatched Then
                            lvarStringArray(lvarCnt) = lvarStringArray(lvarCnt).Replace("Compass:", "")
                            lvarStringArray(lvarCnt) = lvarStringArray(lvarCnt).Replace(";", "")
                            lvarMatched = (lvarStringArray(lvarCnt) <> "")
                            If lvarMatched Then
                                ' Stored unclamped; the Compass getter limits it to 0..10 when it
                                ' is read.
                                lvarCompass = XmlConvert.ToInt32(lvarStringArray(lvarCnt))
                            End If
                            Continue For
                        End If

                        lvarMatched = (lvarValueFound = lvarStringArray(lvarCnt).Contains("Offset:"))
                        If lvarMatched Then
                            lvarStringArray(lvarCnt) = lvarStringArray(lvarCnt).Replace("Offset:", "")
                            lvarStringArray(lvarCnt) = lvarStringArray(lvarCnt).Replace(";", "")
                            lvarMatched = (lvarStringArray(lvarCnt) <> "")
                            If lvarMatched Then
                                lvarOffset = XmlConvert.ToInt32(lvarStringArray(lvarCnt))
                            End If
                            Continue For
                        End If

                        lvarMatched = (lvarValueFound = lvarStringArray(lvarCnt).Contains("Enabled:"))
                        If lvarMatched Then
                            lvarStringArray(lvarCnt) = lvarStringArray(lvarCnt).Replace("Enabled:", "")
                            lvarStringArray(lvarCnt) = lvarStringArray(lvarCnt).Replace(";", "")
                            lvarMatched = (lvarStringArray(lvarCnt) <> "")
                            If lvarMatched Then
                                ' XmlConvert.ToBoolean accepts "true", "false", "1" or "0".
                                ' Anything else throws and cancels the whole parse.
                                lvarEnabled = XmlConvert.ToBoolean(lvarStringArray(lvarCnt))
                            End If
                            Continue For
                        End If

                        lvarMatched = (lvarValueFound = lvarStringArray(lvarCnt).Contains("Connected:"))
                        If lvarMatched Then
                            lvarStringArray(lvarCnt) = lvarStringArray(lvarCnt).Replace("Connected:", "")
                            lvarStringArray(lvarCnt) = lvarStringArray(lvarCnt).Replace(";", "")
                            lvarMatched = (lvarStringArray(lvarCnt) <> "")
                            If lvarMatched Then
                                lvarConnected = XmlConvert.ToBoolean(lvarStringArray(lvarCnt))
                            End If
                        End If
                    End If
                Next

                ' Fields are assigned only after every segment has been parsed. One bad value, for
                ' example "Offset:abc", makes XmlConvert throw, the catch below swallows it, and
                ' all four settings stay as they were.
                mvarCompass = lvarCompass
                mvarOffset = lvarOffset
                mvarEnabled = lvarEnabled
                mvarConnected = lvarConnected

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Creates the document to store the data of the control.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub InitialiseDocument()
            Try
                ' Throws if mvarItemRoot is Nothing; the catch then leaves the defaults in place.
                Dim lvarAddMode As Boolean = (mvarItemRoot.ChildNodes.Count > 0)
                Dim lvarStringFound As Boolean

                ''~~Read the existing cdata section.
                If lvarAddMode Then
                    ' Only the first child is used, and only if its type is exactly
                    ' XmlCDataSection.
                    lvarStringFound = mvarItemRoot.ChildNodes(0).GetType() Is GetType(XmlCDataSection)
                    If lvarStringFound Then
                        mvarMdxCommandCData = DirectCast(mvarItemRoot.ChildNodes(0), XmlCDataSection)
                    End If
                End If

                ''~~Create the cdata section when none exists.
                lvarStringFound = (mvarMdxCommandCData Is Nothing) AndAlso (mvarItemRoot.OwnerDocument IsNot Nothing)
                If lvarStringFound Then
                    ' The new section holds the current defaults and is appended after any
                    ' existing children. Its text is set only here; later property changes are not
                    ' written into it by this class.
                    mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(Me.BuildString)
                    mvarItemRoot.AppendChild(mvarMdxCommandCData)
                End If

                lvarStringFound = Not (mvarMdxCommandCData Is Nothing)
                If lvarStringFound Then
                    ' For a newly created section this reparses the defaults; for an existing one
                    ' it loads the saved settings.
                    Me.ParseString(mvarMdxCommandCData.Value)
                End If

            Catch ex As Exception

            End Try
        End Sub
    End Class
End Namespace
