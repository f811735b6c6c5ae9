' Holds one chart area of a pivot graph: a style plus X, Y and Y2 axis objects, all tied to a
' shared PivotGraphSetting. When built over an XML element, InitialiseDocument seeds or reads
' child elements for the style and the X and Y axes, adds any that are absent, and then asks the
' setting to save its document. BuildString writes the parts as a tagged string with each part's
' own output in CDATA, and ParserXMLNode reads that shape back, replacing all four parts. The
' property getters create any part that is still missing on first access, so they never hand back
' Nothing.
Imports System.Text

Namespace Graph
Public Class PivotGraphChartArea
    Implements IPivotGraphChartArea

    ''' <summary>
    ''' The XML element this chart area is bound to; it stays Nothing when only the single-argument
    ''' constructor is used.
    ''' </summary>
    Private mvarItemRoot As Xml.XmlElement
    ''' <summary>
    ''' The setting shared by this area; it is passed to the style directly and reaches each axis
    ''' through Me.
    ''' </summary>
    Private mvarPivotGraphSetting As PivotGraphSetting


    Private mvarPivotGraphStyle As PivotGraphStyle
    Private mvarPivotGraphChartAreaAxisX As PivotGraphChartAreaAxis  'The Primary X Axis
    Private mvarPivotGraphChartAreaAxisY As PivotGraphChartAreaAxis  'The Primary Y Axis
    ''' <summary>
    ''' Unlike X and Y, InitialiseDocument neither reads nor creates an element for this axis, so it
    ''' is filled only by its getter, Clone or ParserXMLNode.
    ''' </summary>
    Private mvarPivotGraphChartAreaAxisY2 As PivotGraphChartAreaAxis

    ''' <summary>
    ''' Builds an unbound chart area; the parts are left empty and are later made by the property
    ''' getters without any XML element.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting)

        mvarPivotGraphSetting = MyPivotGraphSetting

        mvarPivotGraphStyle = Nothing
        mvarPivotGraphChartAreaAxisX = Nothing
        mvarPivotGraphChartAreaAxisY = Nothing

    End Sub

    ''' <summary>
    ''' Binds to an existing XML element and syncs it with the parts straight away, which may append
    ''' child elements and saves the setting's document.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting, ByVal MyItemRoot As System.Xml.XmlElement)
        Me.New(MyPivotGraphSetting)
        mvarItemRoot = MyItemRoot
        InitialiseDocument()
    End Sub
    ''' <summary>
    ''' Copies are built against the given setting, and each axis gets the new chart area as its
    ''' owner. Y2 is copied in the same way as the other axes.
    ''' </summary>
    Friend Function Clone(ByRef MyPivotGraphSetting As PivotGraphSetting) As PivotGraphChartArea
        ' The copy uses the unbound constructor, so it has no XML element, skips
        ' InitialiseDocument and does not save.
        Dim MyPivotGraphChartArea As New PivotGraphChartArea(MyPivotGraphSetting)


        ' Reads through the properties rather than the fields, so any part not yet made on the
        ' source is created first and then copied.
        MyPivotGraphChartArea.mvarPivotGraphStyle = CType(Me.PivotGraphStyle, PivotGraphStyle).Clone(MyPivotGraphSetting)
        MyPivotGraphChartArea.mvarPivotGraphChartAreaAxisX = CType(Me.PivotGraphChartAreaAxisX, PivotGraphChartAreaAxis).Clone(MyPivotGraphChartArea)
        MyPivotGraphChartArea.mvarPivotGraphChartAreaAxisY = CType(Me.PivotGraphChartAreaAxisY, PivotGraphChartAreaAxis).Clone(MyPivotGraphChartArea)
        MyPivotGraphChartArea.mvarPivotGraphChartAreaAxisY2 = CType(Me.PivotGraphChartAreaAxisY2, PivotGraphChartAreaAxis).Clone(MyPivotGraphChartArea)


        Return MyPivotGraphChartArea

    End Function

    ''' <summary>
    ''' Works in three passes. It seeds the three child elements when the root has no children, then
    ''' reads each child whose name matches, and finally appends and wraps a new element for any
    ''' part still missing. With duplicate matching children, the last one read wins. For example, a
    ''' root holding only a style element skips seeding, loads the style, and gains new X and Y
    ''' elements in the last pass.
    ''' </summary>
    Private Sub InitialiseDocument()
        Dim tmpElement As Xml.XmlElement
        Dim MyType As String
        Try
            ' Creating elements needs an owner document; without one, nothing is added here or in
            ' the backfill steps below.
            If mvarItemRoot.ChildNodes.Count <= 0 AndAlso mvarItemRoot.OwnerDocument IsNot Nothing Then
                tmpElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphStyle).Name)
                mvarItemRoot.AppendChild(tmpElement)

                tmpElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphChartAreaAxis).Name & "X")
                mvarItemRoot.AppendChild(tmpElement)

                tmpElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphChartAreaAxis).Name & "Y")
                mvarItemRoot.AppendChild(tmpElement)
            End If

            If mvarItemRoot.ChildNodes.Count > 0 Then

                ' Elements are named after the type, with X or Y appended for the axes, so these
                ' checks match what the seeding step wrote.
                For Each tmpElement In mvarItemRoot.ChildNodes

                    MyType = tmpElement.Name

                    If MyType = GetType(PivotGraphStyle).Name Then

                        mvarPivotGraphStyle = New PivotGraphStyle(Me.PivotGraphSetting, tmpElement, "")

                    ElseIf MyType = GetType(PivotGraphChartAreaAxis).Name & "X" Then

                        mvarPivotGraphChartAreaAxisX = New PivotGraphChartAreaAxis(Me, tmpElement)

                    ElseIf MyType = GetType(PivotGraphChartAreaAxis).Name & "Y" Then

                        mvarPivotGraphChartAreaAxisY = New PivotGraphChartAreaAxis(Me, tmpElement)

                    End If

                Next

            End If

            ' This backfill covers roots that already had children but lacked some of the expected
            ' ones.
            If mvarPivotGraphStyle Is Nothing AndAlso mvarItemRoot.OwnerDocument IsNot Nothing Then
                tmpElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphStyle).Name)
                mvarItemRoot.AppendChild(tmpElement)
                mvarPivotGraphStyle = New PivotGraphStyle(Me.PivotGraphSetting, tmpElement, "")
            End If

            If mvarPivotGraphChartAreaAxisX Is Nothing AndAlso mvarItemRoot.OwnerDocument IsNot Nothing Then
                tmpElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphChartAreaAxis).Name & "X")
                mvarItemRoot.AppendChild(tmpElement)
                mvarPivotGraphChartAreaAxisX = New PivotGraphChartAreaAxis(Me, tmpElement)
            End If

            If mvarPivotGraphChartAreaAxisY Is Nothing AndAlso mvarItemRoot.OwnerDocument IsNot Nothing Then
                tmpElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphChartAreaAxis).Name & "Y")
                mvarItemRoot.AppendChild(tmpElement)
                mvarPivotGraphChartAreaAxisY = New PivotGraphChartAreaAxis(Me, tmpElement)
            End If

        Catch ex As Exception
        End Try
        ' This call sits outside the Try, so the save is requested even when reading or creating
        ' elements threw and the error was swallowed.
        Me.PivotGraphSetting.SaveDocument()
    End Sub

    Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting Implements IPivotGraphChartArea.PivotGraphSetting
        Get
            PivotGraphSetting = mvarPivotGraphSetting
        End Get
    End Property
    Public ReadOnly Property PivotGraphStyle() As PivotGraphStyle Implements IPivotGraphChartArea.PivotGraphStyle
        Get
            ' The style is made lazily and kept, so later calls return the same instance; an
            ' instance made here has no XML element.
            If mvarPivotGraphStyle Is Nothing Then mvarPivotGraphStyle = New PivotGraphStyle(Me.PivotGraphSetting)
            PivotGraphStyle = mvarPivotGraphStyle
        End Get
    End Property
    Public ReadOnly Property PivotGraphChartAreaAxisX() As PivotGraphChartAreaAxis Implements IPivotGraphChartArea.PivotGraphChartAreaAxisX
        Get
            If mvarPivotGraphChartAreaAxisX Is Nothing Then
                ' The axis is created unbound on first access and cached; Y and Y2 below follow
                ' the same pattern.
                mvarPivotGraphChartAreaAxisX = New PivotGraphChartAreaAxis(Me)
            End If
            PivotGraphChartAreaAxisX = mvarPivotGraphChartAreaAxisX
        End Get
    End Property

    Public ReadOnly Property PivotGraphChartAreaAxisY() As PivotGraphChartAreaAxis Implements IPivotGraphChartArea.PivotGraphChartAreaAxisY
        Get

            If mvarPivotGraphChartAreaAxisY Is Nothing Then
                mvarPivotGraphChartAreaAxisY = New PivotGraphChartAreaAxis(Me)
            End If

            PivotGraphChartAreaAxisY = mvarPivotGraphChartAreaAxisY
        End Get
    End Property

    Public ReadOnly Property PivotGraphChartAreaAxisY2() As PivotGraphChartAreaAxis Implements IPivotGraphChartArea.PivotGraphChartAreaAxisY2
        Get
            If mvarPivotGraphChartAreaAxisY2 Is Nothing Then
                mvarPivotGraphChartAreaAxisY2 = New PivotGraphChartAreaAxis(Me)
            End If
            PivotGraphChartAreaAxisY2 = mvarPivotGraphChartAreaAxisY2
        End Get
    End Property

    Public Function BuildString() As String
        Dim StrBld As New StringBuilder(String.Empty)
        ' The tag comes from the runtime type name, so a subclass writes its own name. For this
        ' class the output reads <PivotGraphChartArea><PivotGraphStyle><![CDATA[style
        ' text]]></PivotGraphStyle>, then the X, Y and Y2 blocks, then the closing tag.
        StrBld.Append(Replace("<@Type>", "@Type", Me.GetType.Name))
        ' Each part's getter runs here, so absent parts are created and written with their default
        ' content rather than left out.
        StrBld.Append(Replace("<PivotGraphStyle><![CDATA[XXX]]></PivotGraphStyle>", "XXX", Me.PivotGraphStyle.BuildString))
        StrBld.Append(Replace("<PivotGraphChartAreaAxisX><![CDATA[XXX]]></PivotGraphChartAreaAxisX>", "XXX", Me.PivotGraphChartAreaAxisX.BuildString))
        StrBld.Append(Replace("<PivotGraphChartAreaAxisY><![CDATA[XXX]]></PivotGraphChartAreaAxisY>", "XXX", Me.PivotGraphChartAreaAxisY.BuildString))
        StrBld.Append(Replace("<PivotGraphChartAreaAxisY2><![CDATA[XXX]]></PivotGraphChartAreaAxisY2>", "XXX", Me.PivotGraphChartAreaAxisY2.BuildString))
        StrBld.Append(Replace("</@Type>", "@Type", Me.GetType.Name))

        BuildString = StrBld.ToString()
    End Function

    ''' <summary>
    ''' Reads the shape that BuildString writes. All four parts are cleared first, so on any early
    ''' False exit they stay Nothing until a getter recreates defaults. The node name must equal the
    ''' runtime type name, and the node must have children.
    ''' </summary>
    Public Function ParserXMLNode(ByVal MySourceNode As Xml.XmlNode) As Boolean

        Dim MyPivotGraphChartAreaAxisX As PivotGraphChartAreaAxis
        Dim MyPivotGraphChartAreaAxisY As PivotGraphChartAreaAxis
        Dim MyPivotGraphChartAreaAxisY2 As PivotGraphChartAreaAxis

        Dim MyPivotGraphStyle As PivotGraphStyle
        Dim MyPivotGraphSetting As PivotGraphSetting


        Dim MyChildNode As Xml.XmlNode

        Dim MyType As String

        mvarPivotGraphStyle = Nothing
        mvarPivotGraphChartAreaAxisX = Nothing
        mvarPivotGraphChartAreaAxisY = Nothing
        mvarPivotGraphChartAreaAxisY2 = Nothing

        Try

            If MySourceNode Is Nothing Then
                ParserXMLNode = False
                Exit Function
            End If

            If MySourceNode.Name.Equals(Me.GetType.Name) = False Then
                ParserXMLNode = False
                Exit Function
            End If

            If MySourceNode.ChildNodes Is Nothing Then
                ParserXMLNode = False
                Exit Function
            End If
            If MySourceNode.ChildNodes.Count <= 0 Then
                ParserXMLNode = False
                Exit Function
            End If


            ' Each child is parsed into a fresh object and stored only if its parse succeeds, so a
            ' later duplicate that succeeds replaces an earlier one. An exception ends the loop,
            ' and the checks below then decide the result from whatever parts were stored.
            For Each MyChildNode In MySourceNode.ChildNodes

                MyType = MyChildNode.Name

                If MyType = GetType(PivotGraphStyle).Name Then

                    MyPivotGraphSetting = Me.PivotGraphSetting
                    MyPivotGraphStyle = New PivotGraphStyle(MyPivotGraphSetting)

                    If MyPivotGraphStyle.ParserXMLNode(MyChildNode) = True Then
                        mvarPivotGraphStyle = MyPivotGraphStyle
                    End If

                ElseIf MyType = "PivotGraphChartAreaAxisX" Then

                    ' Axes are matched by literal tag names, the same names BuildString writes.
                    MyPivotGraphChartAreaAxisX = New PivotGraphChartAreaAxis(Me)

                    If MyPivotGraphChartAreaAxisX.ParserXMLNode(MyChildNode) = True Then
                        mvarPivotGraphChartAreaAxisX = MyPivotGraphChartAreaAxisX
                    End If

                ElseIf MyType = "PivotGraphChartAreaAxisY" Then

                    MyPivotGraphChartAreaAxisY = New PivotGraphChartAreaAxis(Me)

                    If MyPivotGraphChartAreaAxisY.ParserXMLNode(MyChildNode) = True Then
                        mvarPivotGraphChartAreaAxisY = MyPivotGraphChartAreaAxisY
                    End If

                ElseIf MyType = "PivotGraphChartAreaAxisY2" Then

                    MyPivotGraphChartAreaAxisY2 = New PivotGraphChartAreaAxis(Me)

                    If MyPivotGraphChartAreaAxisY2.ParserXMLNode(MyChildNode) = True Then
                        mvarPivotGraphChartAreaAxisY2 = MyPivotGraphChartAreaAxisY2
                    End If

                End If

            Next

        Catch ex As Exception

        End Try

        ' Success needs the style and the X and Y axes; Y2 may be missing. For example, a node
        ' with only style, X and Y2 children returns False because Y is Nothing.
        If mvarPivotGraphStyle Is Nothing Then
            ParserXMLNode = False
        ElseIf mvarPivotGraphChartAreaAxisX Is Nothing Then
            ParserXMLNode = False
        ElseIf mvarPivotGraphChartAreaAxisY Is Nothing Then
            ParserXMLNode = False
        Else
            ParserXMLNode = True
        End If

    End Function


End Class
End Namespace
