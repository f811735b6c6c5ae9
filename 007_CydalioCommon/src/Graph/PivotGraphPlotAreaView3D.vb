' Holds five 3D view settings for a pivot graph plot area (an enabled flag, depth, elevation,
' rotation and shading) and round-trips them through a "Name:value;" text string. When built with
' an XML element, it takes that element's first child as a CDATA section holding the string, or
' appends a new one built from the defaults, and then parses it into the fields. ParserXMLNode is
' a second way in that parses from a node named after the class. The property setters change only
' the fields and leave the CDATA text as it was. Clone copies the five values but none of the XML
' links.
#Region " Imports "
Imports System.Drawing
Imports System.Xml
#End Region

Namespace Graph

    Public Class PivotGraphPlotAreaView3D
        Implements IPivotGraphPlotAreaView3D


#Region " Member Variables "

        Private mvarEnabled As Boolean
        Private mvarDepth As Integer
        Private mvarElevation As Integer
        Private mvarRotation As Integer
        Private mvarShading As Integer

        Private mvarItemRoot As XmlElement
        Private mvarPivotGraphPlotArea As PivotGraphPlotArea

        ''' <summary>
        ''' Set only by InitialiseDocument, to the element's existing CDATA child or to one it
        ''' creates; it stays Nothing for the one-argument constructor or when the element has no
        ''' owner document.
        ''' </summary>
        Private mvarMdxCommandCData As System.Xml.XmlCDataSection

#End Region


        ''' <summary>
        ''' These defaults are what BuildString writes when InitialiseDocument has to create a fresh
        ''' CDATA section: disabled, depth, elevation and rotation 10, shading 2.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphPlotArea As PivotGraphPlotArea)

            mvarEnabled = False
            mvarDepth = 10
            mvarElevation = 10
            mvarRotation = 10
            mvarShading = 2

            mvarPivotGraphPlotArea = MyPivotGraphPlotArea

        End Sub

        Public Sub New(ByRef MyPivotGraphPlotArea As PivotGraphPlotArea, ByVal MyItemRoot As System.Xml.XmlElement)
            ' Chaining sets the defaults before InitialiseDocument parses, so any key missing from
            ' the stored string keeps its default value.
            Me.New(MyPivotGraphPlotArea)
            mvarItemRoot = MyItemRoot
            InitialiseDocument()
        End Sub

        ''' <summary>
        ''' The copy is detached from XML because mvarItemRoot and mvarMdxCommandCData are not
        ''' copied. It belongs to the plot area passed in, not to this object's parent.
        ''' </summary>
        Public Function Clone(ByRef MyPivotGraphPlotArea As PivotGraphPlotArea) As PivotGraphPlotAreaView3D

            Dim ReturnValue As New PivotGraphPlotAreaView3D(MyPivotGraphPlotArea)

            ReturnValue.mvarEnabled = mvarEnabled
            ReturnValue.mvarDepth = Me.mvarDepth
            ReturnValue.mvarElevation = Me.mvarElevation
            ReturnValue.mvarRotation = Me.mvarRotation
            ReturnValue.mvarShading = Me.mvarShading

            Return ReturnValue

        End Function

#Region " Worksheet.Application "

        Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting Implements IPivotGraphPlotAreaView3D.PivotGraphSetting

            Get
                ' Delegates to the parent plot area, so it throws if the object was built with
                ' Nothing as its parent.
                Return Me.mvarPivotGraphPlotArea.PivotGraphSetting
            End Get

        End Property


#End Region

        Public ReadOnly Property PivotGraphPlotArea() As PivotGraphPlotArea Implements IPivotGraphPlotAreaView3D.PivotGraphPlotArea

            Get

                Return Me.mvarPivotGraphPlotArea

            End Get

        End Property

        Public Property Enabled() As Boolean Implements IPivotGraphPlotAreaView3D.Enabled

            Get
                Return mvarEnabled
            End Get

            Set(ByVal Value As Boolean)

                Dim IsDirty As Boolean

                ' The same unchanged-value check recurs in every setter; it only skips a redundant
                ' assignment and triggers nothing else.
                IsDirty = (mvarEnabled <> Value)

                If IsDirty = False Then Exit Property

                mvarEnabled = Value

            End Set

        End Property

        Public Property Depth() As Integer Implements IPivotGraphPlotAreaView3D.Depth

            Get
                Return mvarDepth
            End Get

            Set(ByVal Value As Integer)

                Dim IsDirty As Boolean

                IsDirty = (mvarDepth <> Value)

                If IsDirty = False Then Exit Property

                mvarDepth = Value

            End Set

        End Property


        Public Property Elevation() As Integer Implements IPivotGraphPlotAreaView3D.Elevation

            Get
                Return mvarElevation
            End Get

            Set(ByVal Value As Integer)

                Dim IsDirty As Boolean

                IsDirty = (mvarElevation <> Value)

                If IsDirty = False Then Exit Property

                mvarElevation = Value

            End Set

        End Property


        Public Property Rotation() As Integer Implements IPivotGraphPlotAreaView3D.Rotation

            Get
                Return mvarRotation
            End Get

            Set(ByVal Value As Integer)

                Dim IsDirty As Boolean

                IsDirty = (mvarRotation <> Value)

                If IsDirty = False Then Exit Property

                mvarRotation = Value

            End Set

        End Property


        Public Property Shading() As Integer Implements IPivotGraphPlotAreaView3D.Shading

            Get
                Return mvarShading
            End Get

            Set(ByVal Value As Integer)

                Dim IsDirty As Boolean

                IsDirty = (mvarShading <> Value)

                If IsDirty = False Then Exit Property

                mvarShading = Value

            End Set

        End Property


        ''' <summary>
        ''' With the defaults this gives
        ''' "Enabled:false;Depth:10;Elevation:10;Rotation:10;Shading:2;". XmlConvert writes
        ''' lowercase true or false, which is the form ParseString's XmlConvert.ToBoolean reads
        ''' back.
        ''' </summary>
        Public Function BuildString() As String Implements IPivotGraphPlotAreaView3D.BuildString

            Dim ReturnValue As String

            ReturnValue = ""
            ReturnValue &= "Enabled:" & XmlConvert.ToString(Me.Enabled) & ";"
            ReturnValue &= "Depth:" & XmlConvert.ToString(Me.Depth) & ";"
            ReturnValue &= "Elevation:" & XmlConvert.ToString(Me.Elevation) & ";"
            ReturnValue &= "Rotation:" & XmlConvert.ToString(Me.Rotation) & ";"
            ReturnValue &= "Shading:" & XmlConvert.ToString(Me.Shading) & ";"

            Return ReturnValue

        End Function

        ''' <summary>
        ''' Every failure returns False rather than throwing: a null node, a name that differs
        ''' (case-sensitive) from the runtime class name, no children, a first child that is not
        ''' CDATA, or empty CDATA text. True only means the text was passed on, because ParseString
        ''' hides its own errors.
        ''' </summary>
        Public Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean

            Try

                If MySourceNode Is Nothing Then Return False
                If MySourceNode.Name.Equals(Me.GetType().Name) = False Then Return False
                If MySourceNode.ChildNodes Is Nothing Then Return False
                If MySourceNode.ChildNodes.Count <= 0 Then Return False

                Dim MySourceNodeCData As System.Xml.XmlCDataSection
                MySourceNodeCData = Nothing

                ' Only the first child is examined, and its exact type must match. A whitespace or
                ' comment node placed before the CDATA therefore makes the method return False.
                If MySourceNode.ChildNodes(0).GetType() Is GetType(XmlCDataSection) Then
                    MySourceNodeCData = MySourceNode.ChildNodes(0)
                End If

                If MySourceNodeCData Is Nothing Then Return False
                If String.IsNullOrEmpty(MySourceNodeCData.Value) = True Then Return False

                Me.ParseString(MySourceNodeCData.Value)

                Return True

            Catch ex As Exception

                Return False

            End Try

        End Function

        ''' <summary>
        ''' Values are parsed into running copies seeded from the current fields, so a key that is
        ''' absent keeps its value. Because the fields are written only after the loop, any
        ''' exception, including a Nothing string, leaves all five settings unchanged.
        ''' </summary>
        Public Sub ParseString(ByVal MyString As String) Implements IPivotGraphPlotAreaView3D.ParseString

            Dim PropertyArray() As String
            Dim i As Integer

            Dim RunningEnabled As Boolean
            Dim RunningDepth As Integer
            Dim RunningElevation As Integer
            Dim RunningRotation As Integer
            Dim RunningShading As Integer

            RunningEnabled = Me.Enabled
            RunningDepth = Me.Depth
            RunningElevation = Me.Elevation
            RunningRotation = Me.Rotation
            RunningShading = Me.Shading

            Try


                ' Each "Name:value" pair becomes one element. The trailing semicolon produces an
                ' empty last element, which the check below skips.
                PropertyArray = MyString.Split(";")

                If PropertyArray Is Nothing Then Exit Sub
                If PropertyArray.Length <= 0 Then Exit Sub

                For i = PropertyArray.GetLowerBound(0) To PropertyArray.GetUpperBound(0)

                    If PropertyArray(i) <> "" Then

                        ' The first branch whose key text appears anywhere in the element wins,
                        ' and an unrecognised key is ignored. For example, "Rotation:30" becomes
                        ' "30" after the replace, and RunningRotation becomes 30. A bare "Depth:"
                        ' leaves RunningDepth at its previous value.
                        Select Case True

                            Case PropertyArray(i).Contains("Enabled:")
                                PropertyArray(i) = PropertyArray(i).Replace("Enabled:", "")
                                PropertyArray(i) = PropertyArray(i).Replace(";", "")
                                If PropertyArray(i) <> "" Then
                                    ' XmlConvert.ToBoolean accepts only "true", "false", "1" or
                                    ' "0" (surrounding whitespace is allowed). A capitalised
                                    ' "True" throws, and that discards the whole parse.
                                    RunningEnabled = XmlConvert.ToBoolean(PropertyArray(i))
                                End If

                            Case PropertyArray(i).Contains("Depth:")
                                PropertyArray(i) = PropertyArray(i).Replace("Depth:", "")
                                PropertyArray(i) = PropertyArray(i).Replace(";", "")
                                If PropertyArray(i) <> "" Then
                                    ' A non-integer or out-of-range value throws here. The same
                                    ' applies to elevation, rotation and shading, and in each case
                                    ' nothing is committed.
                                    RunningDepth = XmlConvert.ToInt32(PropertyArray(i))
                                End If

                            Case PropertyArray(i).Contains("Elevation:")
                                PropertyArray(i) = PropertyArray(i).Replace("Elevation:", "")
                                PropertyArray(i) = PropertyArray(i).Replace(";", "")
                                If PropertyArray(i) <> "" Then
                                    RunningElevation = XmlConvert.ToInt32(PropertyArray(i))
                                End If

                            Case PropertyArray(i).Contains("Rotation:")
                                PropertyArray(i) = PropertyArray(i).Replace("Rotation:", "")
                                PropertyArray(i) = PropertyArray(i).Replace(";", "")
                                If PropertyArray(i) <> "" Then
                                    RunningRotation = XmlConvert.ToInt32(PropertyArray(i))
                                End If

                            Case PropertyArray(i).Contains("Shading:")
                                PropertyArray(i) = PropertyArray(i).Replace("Shading:", "")
                                PropertyArray(i) = PropertyArray(i).Replace(";", "")
                                If PropertyArray(i) <> "" Then
                                    RunningShading = XmlConvert.ToInt32(PropertyArray(i))
                                End If

                        End Select

                    End If

                Next

                ' All five values are committed together, only after every pair has parsed.
                Me.mvarEnabled = RunningEnabled
                Me.mvarDepth = RunningDepth
                Me.mvarElevation = RunningElevation
                Me.mvarRotation = RunningRotation
                Me.mvarShading = RunningShading


            Catch ex As Exception

            End Try

            Exit Sub

        End Sub

        ''' <summary>
        ''' Requires mvarItemRoot to be set. If it is Nothing, the exception is swallowed and the
        ''' defaults stand. The order is fixed: find an existing CDATA section, otherwise create one
        ''' from the current values, then parse whichever one was found or created.
        ''' </summary>
        Private Sub InitialiseDocument()

            Try

                'Initialize existing document
                'NOTE: The DocumentString is in CDATA format, so we do not need to create 
                'this as a node in the xml parsr, just need to add the data in CDATA format

                'The CData Section is the document itself
                If mvarItemRoot.ChildNodes.Count > 0 Then
                    If mvarItemRoot.ChildNodes(0).GetType() Is GetType(XmlCDataSection) Then
                        mvarMdxCommandCData = mvarItemRoot.ChildNodes(0)
                    End If
                End If

                'If not found, create a new document
                If mvarMdxCommandCData Is Nothing AndAlso mvarItemRoot.OwnerDocument IsNot Nothing Then

                    mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(Me.BuildString())
                    mvarItemRoot.AppendChild(mvarMdxCommandCData)

                End If

                If mvarMdxCommandCData IsNot Nothing Then

                    ' Parsing a section that was just built from the defaults reproduces those
                    ' same defaults, so only a section that already existed changes the fields.
                    Me.ParseString(mvarMdxCommandCData.Value)

                End If


            Catch ex As Exception

            End Try

        End Sub


    End Class

End Namespace
