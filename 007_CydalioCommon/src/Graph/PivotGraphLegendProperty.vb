' Keeps four pivot graph legend settings (compass, orientation, a reversed flag and an enabled
' flag) and moves them to and from one semicolon-delimited text held in an XML CDATA section.
' BuildString writes that text and ParseString reads it back, so the two must agree on the
' "Name:value;" format. When built with an XML element, the constructor finds or appends a CDATA
' child of that element and loads the settings from it. ParserXMLNode does the same reading for a
' node passed in later. The property setters change only the fields and do not rewrite the CDATA
' text.
#Region "Imported Libraries"

Imports System.Xml

#End Region

Namespace Graph
    Public Class PivotGraphLegendProperty
        Implements IPivotGraphLegendProperty

        ''' <summary>
        ''' Compass and orientation are plain integers whose meaning is left to the caller; the
        ''' constructor defaults them to 2 and 0.
        ''' </summary>
        Private mvarCompass As Integer
        Private mvarOrientation As Integer
        Private mvarReversed As Boolean
        Private mvarEnabled As Boolean

        ''' <summary>
        ''' Element whose first child holds the settings text; only the two-argument constructor
        ''' sets it, so it stays Nothing after the one-argument constructor and in clones.
        ''' </summary>
        Private mvarItemRoot As XmlElement
        Private mvarCPGraph2DLegend As PivotGraphLegend
        ''' <summary>
        ''' CDATA node found or created by InitialiseDocument; it is read once there and is not
        ''' updated when the properties change.
        ''' </summary>
        Private mvarMdxCommandCData As XmlCDataSection

        Public Sub New(ByRef MyPivotGraphLegend As PivotGraphLegend)
            mvarCompass = 2
            mvarOrientation = 0
            mvarReversed = False
            mvarEnabled = True
            mvarCPGraph2DLegend = MyPivotGraphLegend
        End Sub

        ''' <summary>
        ''' Runs the default constructor first so the defaults are in place, then loads any stored
        ''' text over them.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphLegend As PivotGraphLegend, ByVal MyItemRoot As System.Xml.XmlElement)
            Me.New(MyPivotGraphLegend)
            mvarItemRoot = MyItemRoot
            InitialiseDocument()
        End Sub

        ''' <summary>
        ''' Copies only the four setting values; the new object gets the given legend but no item
        ''' root or CDATA node, so it is not tied to any XML.
        ''' </summary>
        Public Function Clone(ByRef MyPivotGraphLegend As PivotGraphLegend) As PivotGraphLegendProperty
            'create the object
            Dim NewObj As PivotGraphLegendProperty = Nothing

            'copy the properties into the new object
            NewObj = New PivotGraphLegendProperty(MyPivotGraphLegend)
            With NewObj
                .mvarCompass = mvarCompass
                .mvarOrientation = mvarOrientation
                .mvarReversed = mvarReversed
                .mvarEnabled = mvarEnabled
            End With

            Clone = NewObj
        End Function

        ''' <summary>
        ''' Delegates to the owning legend, so it throws if the object was built with a legend of
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting Implements IPivotGraphLegendProperty.PivotGraphSetting
            Get
                PivotGraphSetting = Me.PivotGraphLegend.PivotGraphSetting
            End Get
        End Property

        Public ReadOnly Property PivotGraphLegend() As PivotGraphLegend Implements IPivotGraphLegendProperty.PivotGraphLegend
            Get
                PivotGraphLegend = mvarCPGraph2DLegend
            End Get
        End Property

        Public Property Compass() As Integer Implements IPivotGraphLegendProperty.Compass
            Get
                Compass = mvarCompass
            End Get
            Set(ByVal Value As Integer)
                ' Here and in the other three setters the change test only guards the assignment;
                ' no notification or XML update follows, so only the field changes.
                Dim PropertyChanged As Boolean

                PropertyChanged = (mvarCompass <> Value)

                If (PropertyChanged) Then
                    mvarCompass = Value
                End If
            End Set
        End Property

        Public Property Orientation() As Integer Implements IPivotGraphLegendProperty.Orientation
            Get
                Orientation = mvarOrientation
            End Get
            Set(ByVal Value As Integer)
                Dim PropertyChanged As Boolean

                PropertyChanged = (mvarOrientation <> Value)

                If (PropertyChanged) Then
                    mvarOrientation = Value
                End If
            End Set
        End Property

        Public Property Enabled() As Boolean Implements IPivotGraphLegendProperty.Enabled
            Get
                Enabled = mvarEnabled
            End Get
            Set(ByVal Value As Boolean)
                Dim PropertyChanged As Boolean

                PropertyChanged = (mvarEnabled <> Value)

                If (PropertyChanged) Then
                    mvarEnabled = Value
                End If
            End Set
        End Property

        Public Property Reversed() As Boolean Implements IPivotGraphLegendProperty.Reversed
            Get
                Reversed = mvarReversed
            End Get
            Set(ByVal Value As Boolean)
                Dim PropertyChanged As Boolean

                PropertyChanged = (mvarReversed <> Value)

                If (PropertyChanged) Then
                    mvarReversed = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' With the defaults the result is "Reversed:false;Compass:2;Orientation:0;Enabled:true;",
        ''' since XmlConvert writes Booleans in lower case; every entry, the last one included, ends
        ''' with a semicolon.
        ''' </summary>
        Public Function BuildString() As String Implements IPivotGraphLegendProperty.BuildString
            Dim MyString As String

            MyString = ""

            MyString = MyString & "Reversed:" & System.Xml.XmlConvert.ToString(Reversed) & ";"
            MyString = MyString & "Compass:" & System.Xml.XmlConvert.ToString(Compass) & ";"
            MyString = MyString & "Orientation:" & System.Xml.XmlConvert.ToString(Orientation) & ";"
            MyString = MyString & "Enabled:" & System.Xml.XmlConvert.ToString(Enabled) & ";"

            BuildString = MyString
        End Function

        ''' <summary>
        ''' Unknown or empty entries are skipped, and settings not named in the text keep their
        ''' current values. Example: "Compass:4;Enabled:false;" splits into "Compass:4",
        ''' "Enabled:false" and a trailing empty entry, leaving compass 4 and enabled false, with
        ''' orientation and reversed unchanged.
        ''' </summary>
        Public Sub ParseString(ByVal MyString As String) Implements IPivotGraphLegendProperty.ParseString
            Dim MyStructure() As String
            Dim I As Integer
            Dim iCompass As Integer
            Dim bEnabled As Boolean
            Dim iOrientation As Integer
            Dim bReversed As Boolean
            Dim lwrbnd As Integer
            Dim uprbnd As Integer
            Dim bAssign As Boolean
            Dim bIsEmpty As Boolean
            Dim bValid As Boolean

            'start from the current values
            iCompass = Compass
            ' Values are gathered in locals and written to the fields only after the whole loop,
            ' so a bad entry anywhere leaves all four settings as they were.
            iOrientation = Orientation
            bEnabled = Enabled
            bReversed = Reversed

            Try
                ' A MyString of Nothing throws here and the Catch swallows it, so nothing changes.
                MyStructure = MyString.Split(";"c)

                bIsEmpty = If(MyStructure Is Nothing, True, MyStructure.Length <= 0)

                If (Not bIsEmpty) Then
                    lwrbnd = MyStructure.GetLowerBound(0)
                    uprbnd = MyStructure.GetUpperBound(0)

                    For I = lwrbnd To uprbnd
                        ' bIsEmpty is reused here with the opposite sense: it is True when the
                        ' entry has text.
                        bIsEmpty = (MyStructure(I) <> "")

                        If bIsEmpty Then
                            bAssign = True
                            ' Entries are matched with Contains, tried in the order Compass,
                            ' Orientation, Enabled, Reversed, and the first match wins; the key
                            ' may appear anywhere in the entry, and Replace removes every copy of
                            ' it before the value is parsed.
                            bValid = (bAssign = (MyStructure(I).Contains("Compass:")))
                            If (bValid) Then
                                MyStructure(I) = MyStructure(I).Replace("Compass:", "")
                                MyStructure(I) = MyStructure(I).Replace(";", "")
                                bValid = (MyStructure(I) <> "")
                                If (bValid) Then
                                    ' XmlConvert.ToInt32 throws on non-numeric or out-of-range
                                    ' text such as "Compass:abc", which aborts the whole parse
                                    ' through the Catch.
                                    iCompass = System.Xml.XmlConvert.ToInt32(MyStructure(I))
                                End If
                            Else
                                bValid = (bAssign = (MyStructure(I).Contains("Orientation:")))
                                If (bValid) Then
                                    MyStructure(I) = MyStructure(I).Replace("Orientation:", "")
                                    MyStructure(I) = MyStructure(I).Replace(";", "")
                                    bValid = (MyStructure(I) <> "")
                                    If (bValid) Then
                                        iOrientation = System.Xml.XmlConvert.ToInt32(MyStructure(I))
                                    End If
                                Else
                                    bValid = (bAssign = (MyStructure(I).Contains("Enabled:")))
                                    If (bValid) Then
                                        MyStructure(I) = MyStructure(I).Replace("Enabled:", "")
                                        MyStructure(I) = MyStructure(I).Replace(";", "")
                                        bValid = (MyStructure(I) <> "")
                                        If (bValid) Then
                                            ' XmlConvert.ToBoolean accepts "true", "false", "1"
                                            ' and "0"; anything else throws and aborts the parse
                                            ' just as a bad number does.
                                            bEnabled = System.Xml.XmlConvert.ToBoolean(MyStructure(I))
                                        End If
                                    Else
                                        bValid = (bAssign = (MyStructure(I).Contains("Reversed:")))
                                        If (bValid) Then
                                            MyStructure(I) = MyStructure(I).Replace("Reversed:", "")
                                            MyStructure(I) = MyStructure(I).Replace(";", "")
                                            bValid = (MyStructure(I) <> "")
                                            If (bValid) Then
                                                bReversed = System.Xml.XmlConvert.ToBoolean(MyStructure(I))
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next I

                    ' Reached only when every entry parsed, so the four fields change together.
                    mvarCompass = iCompass
                    mvarOrientation = iOrientation
                    mvarEnabled = bEnabled
                    mvarReversed = bReversed
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' If the item root is Nothing, the first access throws and the defaults stay in place. An
        ''' existing CDATA child supplies the stored settings. A newly created one is filled from
        ''' BuildString, so parsing it back leaves the current values unchanged.
        ''' </summary>
        Private Sub InitialiseDocument()
            Dim bIsCData As Boolean

            Try
                Dim bExists As Boolean

                'use the existing CDATA node when there is one
                bExists = mvarItemRoot.ChildNodes.Count > 0
                If (bExists) Then
                    ' Only the first child is checked, and the test is on the exact type, so a
                    ' CDATA section elsewhere among the children is not found and a new one is
                    ' appended.
                    bIsCData = mvarItemRoot.ChildNodes.Item(0).GetType Is GetType(System.Xml.XmlCDataSection)

                    If (bIsCData) Then
                        mvarMdxCommandCData = CType(mvarItemRoot.ChildNodes.Item(0), System.Xml.XmlCDataSection)
                    End If
                End If

                'otherwise add a new one to the parent
                bIsCData = (mvarMdxCommandCData Is Nothing) AndAlso (mvarItemRoot.OwnerDocument IsNot Nothing)
                ' Without an owner document no node can be created, so the object keeps its
                ' defaults and has no CDATA node.
                If (bIsCData) Then
                    mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(Me.BuildString())
                    mvarItemRoot.AppendChild(mvarMdxCommandCData)
                End If

                bIsCData = (mvarMdxCommandCData IsNot Nothing)
                If (bIsCData) Then
                    ParseString(mvarMdxCommandCData.Value)
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Returns True only when the node is named like the running class and its first child is a
        ''' non-empty CDATA section. True means the text was handed to ParseString, not that every
        ''' entry parsed, because ParseString swallows its own errors. Any other case, or any
        ''' exception, gives False with the settings untouched.
        ''' </summary>
        Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean
            ' Reads the settings string from the CDATA section held by the node

            Dim bFound As Boolean
            Dim mvarGCPivotGridFieldTextStyleData As XmlCDataSection

            Try
                bFound = (MySourceNode Is Nothing)
                If (bFound) Then
                    Return False
                End If

                'the node must be named after this class
                bFound = Not MySourceNode.Name.Equals(Me.GetType().Name)
                ' Because the comparison uses GetType().Name, the node name must match the class
                ' of the running instance, "PivotGraphLegendProperty" for this class, and the
                ' comparison is case-sensitive.
                If (bFound) Then
                    Return False
                End If

                'check whether the node has child nodes
                bFound = (MySourceNode.ChildNodes) Is Nothing
                If (bFound) Then
                    Return False
                End If

                bFound = (MySourceNode.ChildNodes.Count <= 0)
                If (bFound) Then
                    Return False
                End If

                'the first child should be the CDATA section
                mvarGCPivotGridFieldTextStyleData = Nothing
                ' As in InitialiseDocument, only an exact XmlCDataSection as the first child is
                ' accepted; later children are never looked at.
                bFound = (MySourceNode.ChildNodes.Item(0).GetType() Is GetType(System.Xml.XmlCDataSection))
                If (bFound) Then
                    mvarGCPivotGridFieldTextStyleData = DirectCast(MySourceNode.ChildNodes(0), XmlCDataSection)
                End If

                bFound = (mvarGCPivotGridFieldTextStyleData IsNot Nothing) AndAlso Not String.IsNullOrEmpty(mvarGCPivotGridFieldTextStyleData.Value)
                If (bFound) Then
                    ParseString(mvarGCPivotGridFieldTextStyleData.Value)
                    Return True
                End If
            Catch ex As Exception

            End Try

            Return False
        End Function
    End Class
End Namespace
