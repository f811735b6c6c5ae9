' Keeps a pivot graph title's compass value, enabled flag and title text in step with a CDATA
' section inside an XML element. The three values are written as one string such as
' "Compass:2;Enabled:true;Title:Sales;" by BuildString and read back by ParseString. The
' element-bound constructor first takes the element's leading CDATA section, or appends a new one
' built from the defaults, then parses it and saves. After that, each property change that alters
' a value rewrites the CDATA text and calls the owning PivotGraphSetting's SaveDocument.
Option Explicit On
Imports System.Xml

Namespace Graph

    Public Class PivotGraphTitle
        Implements IPivotGraphTitle

        Private mvarCompass As Integer
        Private mvarEnabled As Boolean
        Private mvarTitle As String
        Private mvarItemRoot As XmlElement
        Private mvarPivotGraphSetting As PivotGraphSetting

        ''' <summary>
        ''' The CDATA node holding the serialised string; it stays Nothing for an unbound instance,
        ''' such as one made by the first constructor or by Clone, or when the element has no owner
        ''' document.
        ''' </summary>
        Private mvarMdxCommandCData As XmlCDataSection

        ''' <summary>
        ''' Sets the defaults (compass 0, enabled, empty title) without touching any XML, so this
        ''' instance saves only through the owning setting.
        ''' </summary>
        Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting)
            mvarCompass = 0
            mvarEnabled = True 'Default is true
            mvarTitle = ""
            mvarPivotGraphSetting = MyPivotGraphSetting
            mvarMdxCommandCData = Nothing
        End Sub

        ''' <summary>
        ''' Binds to the given element and loads or creates its CDATA; the defaults from the other
        ''' constructor are what get written when the element has no CDATA yet.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting, ByVal MyItemRoot As System.Xml.XmlElement)
            Me.New(MyPivotGraphSetting)
            mvarItemRoot = MyItemRoot
            InitialiseDocument()
        End Sub
        ''' <summary>
        ''' Copies only the three values, not the element or CDATA, so the clone is unbound and its
        ''' property changes reach only the setting passed in here.
        ''' </summary>
        Public Function Clone(ByRef MyPivotGraphSetting As PivotGraphSetting) As PivotGraphTitle
            Dim mvarPivotGraphTitle As PivotGraphTitle
            mvarPivotGraphTitle = New PivotGraphTitle(MyPivotGraphSetting)
            With mvarPivotGraphTitle
                .mvarCompass = mvarCompass
                .mvarEnabled = mvarEnabled
                .mvarTitle = mvarTitle
            End With
            Clone = mvarPivotGraphTitle
        End Function

        Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting Implements IPivotGraphTitle.PivotGraphSetting
            Get
                PivotGraphSetting = mvarPivotGraphSetting
            End Get
        End Property
        Public Property Compass() As Integer Implements IPivotGraphTitle.Compass
            Get
                Compass = mvarCompass
            End Get
            Set(ByVal value As Integer)
                ' Saving happens only on a real change, so assigning the same value does not
                ' rewrite the XML or call the setting's SaveDocument.
                If mvarCompass <> value Then
                    mvarCompass = value
                    Me.SaveDocument()
                End If
            End Set
        End Property
        Public Property Enabled() As Boolean Implements IPivotGraphTitle.Enabled
            Get
                Enabled = mvarEnabled
            End Get
            Set(ByVal value As Boolean)
                If mvarEnabled <> value Then
                    mvarEnabled = value
                    Me.SaveDocument()
                End If
            End Set
        End Property
        Public Property Title() As String Implements IPivotGraphTitle.Title
            Get
                Title = mvarTitle
            End Get
            Set(ByVal value As String)
                ' String.Equals treats Nothing and a string as different but two Nothings as
                ' equal, so only a real change triggers a save.
                If String.Equals(mvarTitle, value) = False Then
                    mvarTitle = value
                    Me.SaveDocument()
                End If
            End Set
        End Property
        ''' <summary>
        ''' XmlConvert gives culture-independent text, e.g. compass 2 and enabled True give
        ''' "Compass:2;Enabled:true;", which ParseString reads back with the matching XmlConvert
        ''' calls.
        ''' </summary>
        Public Function BuildString() As String Implements IPivotGraphTitle.BuildString
            Dim returnValue As String

            returnValue = ""

            returnValue = String.Concat(returnValue, "Compass:", XmlConvert.ToString(Me.Compass), ";")
            returnValue = String.Concat(returnValue, "Enabled:", XmlConvert.ToString(Me.Enabled), ";")
            ' The title is encoded, so a ";" or a label such as "Enabled:" in it reads back as text.
            returnValue = String.Concat(returnValue, "Title:", XmlConvert.EncodeLocalName(Me.Title), ";")

            BuildString = returnValue
        End Function
        ''' <summary>
        ''' Accepts only a node named like this class ("PivotGraphTitle") whose first child is a
        ''' non-empty CDATA section; it parses into the fields but does not call SaveDocument.
        ''' </summary>
        Public Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean
            Dim aCData As XmlCDataSection
            Dim aBoolean As Boolean
            Try
                'Validate Block -----------
                aBoolean = (MySourceNode Is Nothing)
                If aBoolean = True Then
                    ParserXMLNode = False
                    Exit Function
                End If
                'Validate Block -----------
                aBoolean = Not MySourceNode.Name.Equals(Me.GetType.Name())
                If aBoolean = True Then
                    ParserXMLNode = False
                    Exit Function
                End If
                'Validate Block -----------
                aBoolean = (MySourceNode.ChildNodes Is Nothing)
                If aBoolean = True Then
                    ParserXMLNode = False
                    Exit Function
                End If
                'Validate Block -----------
                aBoolean = (MySourceNode.ChildNodes.Count <= 0)
                If aBoolean = True Then
                    ParserXMLNode = False
                    Exit Function
                End If
                'Working Block -----------
                aCData = Nothing
                ' Only the first child is checked, so a CDATA section placed after any other node
                ' is ignored and the result is False.
                aBoolean = (MySourceNode.ChildNodes.Item(0).GetType Is GetType(XmlCDataSection))
                If aBoolean = True Then
                    aCData = CType(MySourceNode.ChildNodes.Item(0), XmlCDataSection)
                End If
                aBoolean = (aCData Is Nothing = False) AndAlso (String.IsNullOrEmpty(aCData.Value) = False)
                If aBoolean = True Then
                    ' True is returned even when ParseString fails partway, because ParseString
                    ' swallows its own exceptions and leaves the fields as they were.
                    Call ParseString(aCData.Value)
                    ParserXMLNode = True
                    Exit Function
                End If
            Catch ex As Exception
            End Try
            ParserXMLNode = False
        End Function
        ''' <summary>
        ''' Writes the fields directly rather than through the properties, so parsing never triggers
        ''' SaveDocument.
        ''' </summary>
        Public Sub ParseString(ByVal MyString As String) Implements IPivotGraphTitle.ParseString
            Dim StrArray() As String
            Dim lngLoop As Integer
            Dim aCompass As Integer
            Dim aEnabled As Boolean
            Dim aTitle As String

            Dim aBoolean As Boolean

            ' Values start from the current fields, so a missing or empty part, such as "Title:"
            ' with nothing after it, keeps the current value.
            aCompass = Me.Compass
            aEnabled = Me.Enabled
            aTitle = Me.Title

            Try
                ' A trailing ";" gives an empty last element, e.g.
                ' "Compass:2;Enabled:true;Title:Sales;" splits into four parts, and the blank
                ' check below skips the empty one.
                StrArray = MyString.Split(";"c)

                aBoolean = (StrArray Is Nothing)
                If aBoolean = True Then
                    Exit Sub
                End If

                aBoolean = (StrArray.Length <= 0) 'Empty String Array yes/no?
                If aBoolean = True Then
                    Exit Sub
                End If

                For lngLoop = StrArray.GetLowerBound(0) To StrArray.GetUpperBound(0) 'Check and Parse string array
                    aBoolean = (StrArray(lngLoop) <> "") 'Blank Array yes/no?
                    If aBoolean = True Then
                        ' Parts are matched by containing a label, not by starting with it, and
                        ' the first matching case wins in the order Compass, Enabled, Title.
                        Select Case True
                            Case StrArray(lngLoop).Contains("Compass:") 'Compass part yes/no?
                                StrArray(lngLoop) = StrArray(lngLoop).Replace("Compass:", "")
                                StrArray(lngLoop) = StrArray(lngLoop).Replace(";", "")
                                aBoolean = (StrArray(lngLoop) <> "")
                                If aBoolean = True Then
                                    aCompass = XmlConvert.ToInt32(StrArray(lngLoop))
                                End If
                            Case StrArray(lngLoop).Contains("Enabled:") 'Enabled part yes/no?
                                StrArray(lngLoop) = StrArray(lngLoop).Replace("Enabled:", "")
                                StrArray(lngLoop) = StrArray(lngLoop).Replace(";", "")
                                aBoolean = (StrArray(lngLoop) <> "")
                                If aBoolean = True Then
                                    aEnabled = XmlConvert.ToBoolean(StrArray(lngLoop))
                                End If
                            Case StrArray(lngLoop).Contains("Title:") 'Title part yes/no?
                                StrArray(lngLoop) = StrArray(lngLoop).Replace("Title:", "")
                                StrArray(lngLoop) = StrArray(lngLoop).Replace(";", "")
                                aBoolean = (StrArray(lngLoop) <> "")
                                If aBoolean = True Then
                                    aTitle = XmlConvert.DecodeName(StrArray(lngLoop))
                                End If
                        End Select
                    End If
                Next
                ' Fields are assigned only after every part parses, so a bad value such as
                ' "Compass:x" throws into the Catch and leaves all three fields unchanged.
                Me.mvarCompass = aCompass
                Me.mvarEnabled = aEnabled
                Me.mvarTitle = aTitle
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' A Nothing element throws on the first access; the Catch swallows that, and SaveDocument
        ''' still runs below.
        ''' </summary>
        Private Sub InitialiseDocument()
            Dim aBoolean As Boolean
            Dim aHasChildren As Boolean
            Try
                aHasChildren = (mvarItemRoot.ChildNodes.Count > 0) 'Empty Node yes/no?

                If aHasChildren = True Then 'Is not empty
                    aBoolean = (mvarItemRoot.ChildNodes.Item(0).GetType Is GetType(XmlCDataSection)) 'Contains a CData section yes/no?
                    If aBoolean = True Then 'use first item
                        Me.mvarMdxCommandCData = CType(mvarItemRoot.ChildNodes.Item(0), XmlCDataSection)
                    End If
                End If

                ' A new CDATA is built only when the element has an owner document; for an empty
                ' element this appends "Compass:0;Enabled:true;Title:;" from the defaults.
                aBoolean = (Me.mvarMdxCommandCData Is Nothing) AndAlso (mvarItemRoot.OwnerDocument Is Nothing = False)
                If aBoolean = True Then 'create new
                    Me.mvarMdxCommandCData = CType(mvarItemRoot.OwnerDocument.CreateCDataSection(Me.BuildString), XmlCDataSection)
                    mvarItemRoot.AppendChild(Me.mvarMdxCommandCData)
                End If

                aBoolean = (Me.mvarMdxCommandCData Is Nothing = False)
                If aBoolean = True Then
                    ' Parsing the text just taken or created loads any stored values into the
                    ' fields, overriding the defaults.
                    Call Me.ParseString(Me.mvarMdxCommandCData.Value)
                End If

            Catch ex As Exception

            End Try
            ' Runs even after a failure above, rewriting the CDATA with BuildString's form of the
            ' current values and notifying the setting.
            Call Me.SaveDocument()
        End Sub
        ''' <summary>
        ''' The CDATA text is rewritten only when the instance is bound, but the owning setting is
        ''' asked to save in every case.
        ''' </summary>
        Private Sub SaveDocument()
            Dim aBoolean As Boolean
            aBoolean = (mvarMdxCommandCData Is Nothing = False)
            If aBoolean = True Then
                Me.mvarMdxCommandCData.Value = Me.BuildString
            End If
            Me.PivotGraphSetting.SaveDocument()
        End Sub

    End Class
End Namespace
