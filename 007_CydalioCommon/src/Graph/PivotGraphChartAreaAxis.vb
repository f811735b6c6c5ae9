' Holds the display settings of one chart-area axis (rotation, compass, format, grid lines,
' reversal, visibility, scrollbar) and persists them as semicolon-separated "Name:value;" text.
' BuildString writes that text and ParseString reads it back, so the two must agree on key names
' and on XmlConvert formats. When an XML element is given, InitialiseDocument binds to its first
' CDATA child, creates one from the current values if none exists, and loads the settings from it.
' The property setters change only the in-memory fields; no code in this class rewrites the bound
' CDATA text after it is created.
Imports System.Xml

Namespace Graph
Public Class PivotGraphChartAreaAxis
    Implements IPivotGraphChartAreaAxis


    ''' <summary>
    ''' The eight setting fields below start at the defaults set in the first constructor.
    ''' ParseString replaces them only as a set, while the setters change them one at a time.
    ''' </summary>
    Private mvarAnnotationRotation As Integer
    Private mvarCompass As Integer
    Private mvarFormat As Integer
    Private mvarGridMajor As Boolean
    Private mvarGridMinor As Boolean
    Private mvarReversed As Boolean
    Private mvarVisible As Boolean
    Private mvarScrollbar As Boolean
    ''' <summary>
    ''' Element whose first CDATA child carries the serialized settings; it is Nothing when the
    ''' single-argument constructor is used.
    ''' </summary>
    Private mvarItemRoot As XmlElement
    Private mvarPivotGraphChartArea As PivotGraphChartArea
    ''' <summary>
    ''' CDATA section bound to mvarItemRoot by InitialiseDocument; its text uses the BuildString
    ''' format.
    ''' </summary>
    Private mvarMdxCommandCData As XmlCDataSection

    Public Sub New(ByRef MyPivotGraphChartArea As PivotGraphChartArea)

        mvarPivotGraphChartArea = MyPivotGraphChartArea
        mvarCompass = 1
        mvarFormat = 0
        mvarGridMajor = True
        mvarGridMinor = True
        mvarAnnotationRotation = 0
        mvarVisible = True
        mvarReversed = False
        mvarScrollbar = False

        ' No item root is set yet, so InitialiseDocument hits mvarItemRoot as Nothing and catches
        ' the exception internally, and the defaults above stay as they are.
        Call InitialiseDocument()

    End Sub

    Public Sub New(ByRef MyPivotGraphChartArea As PivotGraphChartArea, ByVal MyItemRoot As System.Xml.XmlElement)
        ' Running the default constructor first puts the defaults in place before the element is
        ' known.
        Me.New(MyPivotGraphChartArea)
        mvarItemRoot = MyItemRoot
        ' With the element now set, this call either loads settings from the element's existing
        ' CDATA, overriding the defaults, or writes the defaults into a new CDATA section.
        InitialiseDocument()
    End Sub

    ''' <summary>
    ''' Copies only the eight setting values into a new axis attached to the given chart area. The
    ''' copy gets no item root or CDATA section, so it is detached from the XML of the source.
    ''' </summary>
    Public Function Clone(ByRef MyPivotGraphChartArea As PivotGraphChartArea) As PivotGraphChartAreaAxis

        Dim mClone As PivotGraphChartAreaAxis

        '-----------------------------------------------------------------
        'Initialise
        '-----------------------------------------------------------------

        mClone = New PivotGraphChartAreaAxis(MyPivotGraphChartArea)

        '-----------------------------------------------------------------
        'Properties
        '-----------------------------------------------------------------

        With mClone

            .mvarAnnotationRotation = mvarAnnotationRotation
            .mvarFormat = mvarFormat
            .mvarCompass = mvarCompass
            .mvarGridMajor = mvarGridMajor
            .mvarGridMinor = mvarGridMinor
            .mvarReversed = mvarReversed
            .mvarVisible = mvarVisible
            .mvarScrollbar = mvarScrollbar

        End With

        '-----------------------------------------------------------------
        'Return
        '-----------------------------------------------------------------

        Clone = mClone

    End Function

    Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting Implements IPivotGraphChartAreaAxis.PivotGraphSetting
        Get
            ' Reached through the owning chart area, so the chart area passed to the constructor
            ' must not be Nothing.
            PivotGraphSetting = mvarPivotGraphChartArea.PivotGraphSetting
        End Get
    End Property

    Public ReadOnly Property PivotGraphChartArea() As PivotGraphChartArea Implements IPivotGraphChartAreaAxis.PivotGraphChartArea
        Get
            PivotGraphChartArea = mvarPivotGraphChartArea
        End Get
    End Property

    ''' <summary>
    ''' Each setter in this class follows the same pattern: an equal value returns early and a
    ''' different one is stored. Nothing else, such as the CDATA text, is updated.
    ''' </summary>
    Public Property AnnotationRotation() As Integer Implements IPivotGraphChartAreaAxis.AnnotationRotation
        Get
            AnnotationRotation = mvarAnnotationRotation
        End Get
        Set(ByVal Value As Integer)

            Dim mChanged As Boolean

            mChanged = (mvarAnnotationRotation <> Value)
            If Not mChanged Then Exit Property

            mvarAnnotationRotation = Value

        End Set
    End Property

    Public Property Compass() As Integer Implements IPivotGraphChartAreaAxis.Compass
        Get
            Compass = mvarCompass
        End Get
        Set(ByVal Value As Integer)

            Dim mChanged As Boolean

            ' The If True block always runs; it wraps the same equality check used by
            ' AnnotationRotation.
            If True Then
                mChanged = (mvarCompass <> Value)
                If Not mChanged Then Exit Property
            End If

            mvarCompass = Value

        End Set
    End Property

    Public Property Format() As Integer Implements IPivotGraphChartAreaAxis.Format
        Get
            Format = mvarFormat
        End Get
        Set(ByVal Value As Integer)

            Dim mChanged As Boolean

            If True Then
                mChanged = (mvarFormat <> Value)
                If Not mChanged Then Exit Property
            End If

            mvarFormat = Value

        End Set
    End Property

    Public Property GridMajor() As Boolean Implements IPivotGraphChartAreaAxis.GridMajor
        Get
            GridMajor = mvarGridMajor
        End Get
        Set(ByVal Value As Boolean)

            Dim mChanged As Boolean

            If True Then
                mChanged = (mvarGridMajor <> Value)
                If Not mChanged Then Exit Property
            End If

            mvarGridMajor = Value

        End Set
    End Property

    Public Property GridMinor() As Boolean Implements IPivotGraphChartAreaAxis.GridMinor
        Get
            GridMinor = mvarGridMinor
        End Get
        Set(ByVal Value As Boolean)

            Dim mChanged As Boolean

            If True Then
                mChanged = (mvarGridMinor <> Value)
                If Not mChanged Then Exit Property
            End If

            mvarGridMinor = Value

        End Set
    End Property

    Public Property Reversed() As Boolean Implements IPivotGraphChartAreaAxis.Reversed
        Get
            Reversed = mvarReversed
        End Get
        Set(ByVal Value As Boolean)

            Dim mChanged As Boolean

            If True Then
                mChanged = (mvarReversed <> Value)
                If Not mChanged Then Exit Property
            End If

            mvarReversed = Value

        End Set
    End Property


    Public Property Visible() As Boolean Implements IPivotGraphChartAreaAxis.Visible
        Get
            Visible = mvarVisible
        End Get
        Set(ByVal Value As Boolean)

            Dim mChanged As Boolean

            If True Then
                mChanged = (mvarVisible <> Value)
                If Not mChanged Then Exit Property
            End If

            mvarVisible = Value

        End Set
    End Property

    Public Property Scrollbar() As Boolean Implements IPivotGraphChartAreaAxis.Scrollbar
        Get
            Scrollbar = mvarScrollbar
        End Get
        Set(ByVal Value As Boolean)

            Dim mChanged As Boolean

            If True Then
                mChanged = (mvarScrollbar <> Value)
                If Not mChanged Then Exit Property
            End If

            mvarScrollbar = Value

        End Set
    End Property

    ''' <summary>
    ''' Concatenates each setting as Key:value; in a fixed order, using XmlConvert so numbers are
    ''' culture-invariant and Booleans are lowercase. With the defaults the result is
    ''' "AnnotationRotation:0;Format:0;Compass:1;GridMajor:true;GridMinor:true;Reversed:false;Visible:true;Scrollbar:false;",
    ''' which ParseString reads back to the same values.
    ''' </summary>
    Public Function BuildString() As String Implements IPivotGraphChartAreaAxis.BuildString

        Dim mTemp As String
        Dim mReturn As String

        mTemp = ""

        mTemp = mTemp & "AnnotationRotation:" & XmlConvert.ToString(AnnotationRotation) & ";"
        mTemp = mTemp & "Format:" & XmlConvert.ToString(Format) & ";"
        mTemp = mTemp & "Compass:" & XmlConvert.ToString(Compass) & ";"
        mTemp = mTemp & "GridMajor:" & XmlConvert.ToString(GridMajor) & ";"
        mTemp = mTemp & "GridMinor:" & XmlConvert.ToString(GridMinor) & ";"
        mTemp = mTemp & "Reversed:" & XmlConvert.ToString(Reversed) & ";"
        mTemp = mTemp & "Visible:" & XmlConvert.ToString(Visible) & ";"
        mTemp = mTemp & "Scrollbar:" & XmlConvert.ToString(Scrollbar) & ";"

        mReturn = mTemp

        Return mReturn

    End Function

    ''' <summary>
    ''' Loads settings from a node whose first child is a CDATA section with non-empty text,
    ''' returning True in that case. It returns False for a missing node, no children, a first child
    ''' of another type, empty text or any exception. The node is not bound to this axis. Because
    ''' ParseString catches its own errors, True does not mean every value was accepted.
    ''' </summary>
    Public Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean

        Dim mCData As XmlCDataSection

        Try

            If MySourceNode Is Nothing Then

                '-------------------------------------------------------------
                'There is no value
                '-------------------------------------------------------------
                Return False

            ElseIf MySourceNode.ChildNodes Is Nothing Then

                '-------------------------------------------------------------
                'There is no value
                '-------------------------------------------------------------
                Return False

            ElseIf MySourceNode.ChildNodes.Count <= 0 Then

                '-------------------------------------------------------------
                'There is no value
                '-------------------------------------------------------------
                Return False

            End If

            mCData = Nothing

            ' The exact runtime type is compared, and only the first child is examined; a CDATA
            ' section after a text or whitespace node is not found.
            If MySourceNode.ChildNodes(0).GetType Is GetType(XmlCDataSection) Then

                '-------------------------------------------------------------
                'Definitely a CDATA
                '-------------------------------------------------------------
                mCData = CType(MySourceNode.ChildNodes(0), XmlCDataSection)

            End If

            If mCData IsNot Nothing AndAlso Not String.IsNullOrEmpty(mCData.Value) Then

                Call Me.ParseString(mCData.Value)
                Return True

            End If

        Catch myException As Exception

        End Try

        Return False

    End Function

    ''' <summary>
    ''' Splits the text on ';' and matches each non-empty segment against the keys. Values start
    ''' from the current settings, so missing keys keep their values and unknown segments are
    ''' ignored. The results reach the fields only if the whole loop succeeds. For example, with
    ''' "Compass:3;Visible:abc;" the value 3 is parsed, then XmlConvert.ToBoolean throws, the Catch
    ''' skips the assignments, and every field keeps its old value. A Nothing string ends the same
    ''' way.
    ''' </summary>
    Public Sub ParseString(ByVal MyString As String) Implements IPivotGraphChartAreaAxis.ParseString

        Dim mTemp() As String
        Dim mLooper As Integer
        Dim mAnnotationRotation As Integer
        Dim mCompass As Integer
        Dim mFormat As Integer
        Dim mGridMajor As Boolean
        Dim mGridMinor As Boolean
        Dim mReversed As Boolean
        Dim mScrollbar As Boolean
        Dim mVisible As Boolean

        ' The locals are seeded from the current values so that a partial string changes only the
        ' keys it contains.
        mAnnotationRotation = Me.AnnotationRotation
        mCompass = Me.Compass
        mFormat = Me.Format
        mGridMajor = Me.GridMajor
        mGridMinor = Me.GridMinor
        mReversed = Me.Reversed
        mVisible = Me.Visible
        mScrollbar = Me.Scrollbar

        Try

            mTemp = MyString.Split(";"c)

            If mTemp Is Nothing Then

                '-------------------------------------------------------------
                'There is no value
                '-------------------------------------------------------------

            ElseIf mTemp.Length <= 0 Then

                '-------------------------------------------------------------
                'There is no value
                '-------------------------------------------------------------

            Else

                ' Segments are read left to right, so a repeated key keeps its last value:
                ' "Format:1;Format:2" gives Format 2.
                For mLooper = mTemp.GetLowerBound(0) To mTemp.GetUpperBound(0)

                    If mTemp(mLooper) <> "" Then

                        ' Select Case True takes the first Case whose Contains test holds, so the
                        ' key may appear anywhere in the segment. No key name is contained in
                        ' another, so the order of the Cases does not change which one matches.
                        Select Case True

                            Case mTemp(mLooper).Contains("AnnotationRotation:")

                                mTemp(mLooper) = mTemp(mLooper).Replace("AnnotationRotation:", "")
                                mTemp(mLooper) = mTemp(mLooper).Replace(";", "")
                                ' An empty value such as "Format:;" is skipped and keeps the
                                ' seeded value.
                                If mTemp(mLooper) <> "" Then
                                    ' XmlConvert.ToInt32 parses with invariant rules. Non-numeric
                                    ' or out-of-range text throws and cancels the whole parse.
                                    mAnnotationRotation = XmlConvert.ToInt32(mTemp(mLooper))
                                End If

                            Case mTemp(mLooper).Contains("Format:")

                                mTemp(mLooper) = mTemp(mLooper).Replace("Format:", "")
                                mTemp(mLooper) = mTemp(mLooper).Replace(";", "")
                                If mTemp(mLooper) <> "" Then
                                    mFormat = XmlConvert.ToInt32(mTemp(mLooper))
                                End If

                            Case mTemp(mLooper).Contains("Compass:")

                                mTemp(mLooper) = mTemp(mLooper).Replace("Compass:", "")
                                mTemp(mLooper) = mTemp(mLooper).Replace(";", "")
                                If mTemp(mLooper) <> "" Then
                                    mCompass = XmlConvert.ToInt32(mTemp(mLooper))
                                End If

                            Case mTemp(mLooper).Contains("GridMajor:")

                                mTemp(mLooper) = mTemp(mLooper).Replace("GridMajor:", "")
                                mTemp(mLooper) = mTemp(mLooper).Replace(";", "")
                                If mTemp(mLooper) <> "" Then
                                    ' XmlConvert.ToBoolean accepts true, false, 1 and 0, trimming
                                    ' surrounding whitespace. Any other text throws and cancels
                                    ' the whole parse.
                                    mGridMajor = XmlConvert.ToBoolean(mTemp(mLooper))
                                End If

                            Case mTemp(mLooper).Contains("GridMinor:")

                                mTemp(mLooper) = mTemp(mLooper).Replace("GridMinor:", "")
                                mTemp(mLooper) = mTemp(mLooper).Replace(";", "")
                                If mTemp(mLooper) <> "" Then
                                    mGridMinor = XmlConvert.ToBoolean(mTemp(mLooper))
                                End If

                            Case mTemp(mLooper).Contains("Reversed:")

                                mTemp(mLooper) = mTemp(mLooper).Replace("Reversed:", "")
                                mTemp(mLooper) = mTemp(mLooper).Replace(";", "")
                                If mTemp(mLooper) <> "" Then
                                    mReversed = XmlConvert.ToBoolean(mTemp(mLooper))
                                End If

                            Case mTemp(mLooper).Contains("Visible:")

                                mTemp(mLooper) = mTemp(mLooper).Replace("Visible:", "")
                                mTemp(mLooper) = mTemp(mLooper).Replace(";", "")
                                If mTemp(mLooper) <> "" Then
                                    mVisible = XmlConvert.ToBoolean(mTemp(mLooper))
                                End If

                            Case mTemp(mLooper).Contains("Scrollbar:")

                                mTemp(mLooper) = mTemp(mLooper).Replace("Scrollbar:", "")
                                mTemp(mLooper) = mTemp(mLooper).Replace(";", "")
                                If mTemp(mLooper) <> "" Then
                                    mScrollbar = XmlConvert.ToBoolean(mTemp(mLooper))
                                End If

                        End Select

                    End If

                Next

                ' This is the commit point. It is reached only when every segment has parsed, so
                ' the eight fields change together.
                mvarAnnotationRotation = mAnnotationRotation
                mvarFormat = mFormat
                mvarCompass = mCompass
                mvarGridMajor = mGridMajor
                mvarGridMinor = mGridMinor
                mvarReversed = mReversed
                mvarVisible = mVisible
                mvarScrollbar = mScrollbar

            End If

        Catch myException As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Binds mvarMdxCommandCData to the first child of mvarItemRoot when that child is a CDATA
    ''' section. Otherwise, if the element belongs to a document, it creates a CDATA section holding
    ''' BuildString of the current values and appends it. It then parses the bound text, which for a
    ''' newly created section yields the same values. Any exception, including the one raised when
    ''' mvarItemRoot is Nothing, is caught and leaves the state as it was at that point.
    ''' </summary>
    Private Sub InitialiseDocument()
        Try
            If (Me.mvarItemRoot.ChildNodes.Count > 0) Then

                If (Me.mvarItemRoot.ChildNodes(0).GetType Is GetType(XmlCDataSection)) Then

                    Me.mvarMdxCommandCData = CType(Me.mvarItemRoot.ChildNodes(0), XmlCDataSection)

                End If

            End If

            ' OwnerDocument is needed to create the section. An element without one ends with no
            ' CDATA bound, and the constructor defaults stay.
            If (Me.mvarMdxCommandCData Is Nothing) AndAlso (Me.mvarItemRoot.OwnerDocument IsNot Nothing) Then

                Me.mvarMdxCommandCData = Me.mvarItemRoot.OwnerDocument.CreateCDataSection(Me.BuildString)
                ' AppendChild adds the section after any children the element already has.
                Me.mvarItemRoot.AppendChild(Me.mvarMdxCommandCData)

            End If

            If (Me.mvarMdxCommandCData IsNot Nothing) Then

                ' Existing CDATA text overrides the constructor defaults here; keys absent from it
                ' keep those defaults.
                Call Me.ParseString(Me.mvarMdxCommandCData.Value)

            End If

        Catch innerException As Exception
        End Try
    End Sub

End Class
End Namespace
