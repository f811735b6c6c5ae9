' Holds the settings of one 3D pivot chart as fourteen parts: area, chart, header, footer and
' legend styles, header and footer titles, a legend, a view, three axes, a chart group and a list
' of 3D chart styles. Built on an XML element, it reads the element's children by name and appends
' empty elements for any part that is missing. BuildString writes the parts as a string wrapped in
' a tag named after the class, and ParserXMLNode reads that shape back, replacing every part.
' SaveDocument raises OnSaveDocument so that a listener can persist the owning document after a
' change.
Namespace Graph
    ''' <summary>
    ''' The interface covers only the fourteen part getters. ItemName, IsDefault, Clone and the
    ''' string round trip exist only on this class.
    ''' </summary>
    Public Class PivotGraph3DSetting
        Implements IPivotGraph3DSetting

        ''' <summary>
        ''' XML element that backs this setting; its children are named after the parts, and its
        ''' first attribute may hold the item name. It is Nothing when the parameterless constructor
        ''' is used, as in Clone, and then ItemName and GetInnerXML return empty strings.
        ''' </summary>
        Private mvarItemRoot As System.Xml.XmlElement

        ''' <summary>
        ''' Raised only by SaveDocument. Handlers are expected to persist the XML document that owns
        ''' ItemRoot, because this class never writes anything itself.
        ''' </summary>
        Public Event OnSaveDocument()

        ''' <summary>
        ''' Each part field stays Nothing until InitialiseDocument, ParserXMLNode or Clone fills it,
        ''' or until its property getter creates a default on first read.
        ''' </summary>
        Private mvarChartStyle As PivotGraph3DStyle
        Private mvarAreaStyle As PivotGraph3DStyle
        Private mvarHeader As PivotGraph3DTitle
        Private mvarHeaderStyle As PivotGraph3DStyle
        Private mvarFooter As PivotGraph3DTitle
        Private mvarFooterStyle As PivotGraph3DStyle
        Private mvarLegend As PivotGraph3DLegend
        Private mvarLegendStyle As PivotGraph3DStyle
        Private mvarAreaView As PivotGraph3DView
        Private mvarChartStyles As PivotGraph3DChart3DStyles
        Private mvarAxisX As PivotGraph3DAxis
        Private mvarAxisY As PivotGraph3DAxis
        Private mvarAxisZ As PivotGraph3DAxis
        Private mvarGroup0 As PivotGraph3DChartGroup

        ''' <summary>
        ''' Leaves the item root as Nothing and parses nothing, so every part is created lazily by
        ''' its getter.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' The element passed in may be changed, because InitialiseDocument appends a child element
        ''' for each part it does not find.
        ''' </summary>
        Public Sub New(ByVal MyItemRoot As System.Xml.XmlElement)
            mvarItemRoot = MyItemRoot
            Call InitialiseDocument()
        End Sub

        ''' <summary>
        ''' Copies thirteen parts, every one except ChartStyles, into a new instance built without
        ''' an XML element. The copy therefore has an empty ItemName and starts with an empty
        ''' ChartStyles list. Each check goes through a property getter, and a getter creates a
        ''' default part when its field is empty, so in practice no part is skipped.
        ''' </summary>
        Public Function Clone() As PivotGraph3DSetting
            Dim objClone As PivotGraph3DSetting = New PivotGraph3DSetting()

            Try

                If Not (Me.AreaStyle Is Nothing) Then
                    objClone.mvarAreaStyle = Me.AreaStyle.Clone(Me)
                End If

                If Not (Me.AreaView Is Nothing) Then
                    objClone.mvarAreaView = Me.AreaView.Clone(Me)
                End If

                If Not (Me.AxisX Is Nothing) Then
                    objClone.mvarAxisX = Me.AxisX.Clone(Me)
                End If

                If Not (Me.AxisY Is Nothing) Then
                    objClone.mvarAxisY = Me.AxisY.Clone(Me)
                End If

                If Not (Me.AxisZ Is Nothing) Then
                    objClone.mvarAxisZ = Me.AxisZ.Clone(Me)
                End If

                If Not (Me.ChartStyle Is Nothing) Then
                    objClone.mvarChartStyle = Me.ChartStyle.Clone(Me)
                End If

                If Not (Me.Footer Is Nothing) Then
                    objClone.mvarFooter = Me.Footer.Clone(Me)
                End If

                If Not (Me.FooterStyle Is Nothing) Then
                    objClone.mvarFooterStyle = Me.FooterStyle.Clone(Me)
                End If

                If Not (Me.Group0 Is Nothing) Then
                    objClone.mvarGroup0 = Me.Group0.Clone(Me)
                End If

                If Not (Me.Header Is Nothing) Then
                    objClone.mvarHeader = Me.Header.Clone(Me)
                End If

                If Not (Me.HeaderStyle Is Nothing) Then
                    objClone.mvarHeaderStyle = Me.HeaderStyle.Clone(Me)
                End If

                If Not (Me.Legend Is Nothing) Then
                    objClone.mvarLegend = Me.Legend.Clone(Me)
                End If

                If Not (Me.LegendStyle Is Nothing) Then
                    objClone.mvarLegendStyle = Me.LegendStyle.Clone(Me)
                End If

            Catch ex As Exception

            End Try

            ' If any part's Clone throws, the exception is swallowed and the copy is returned with
            ' only the parts copied before the failure.
            Return objClone
        End Function

        ''' <summary>
        ''' Reads the item root into the part fields in three steps. First, an empty root is seeded
        ''' with fourteen empty child elements. Next, each child element is matched by name to a
        ''' part. Finally, any part still missing gets a new child element of its own. Every
        ''' exception is swallowed. A Nothing root, for example, throws on its first access and
        ''' leaves all fields empty for the getters to fill later.
        ''' </summary>
        Private Sub InitialiseDocument()
            Try
                Dim xmlNode As System.Xml.XmlElement

                ' Seeding happens only for a root with no children at all. A root that already has
                ' some children keeps them, and the backfill further down adds whatever is
                ' missing.
                If mvarItemRoot.ChildNodes.Count <= 0 AndAlso Not mvarItemRoot.OwnerDocument Is Nothing Then
                    xmlNode = mvarItemRoot.OwnerDocument.CreateElement("AreaStyle")
                    mvarItemRoot.AppendChild(xmlNode)
                    xmlNode = mvarItemRoot.OwnerDocument.CreateElement("AreaView")
                    mvarItemRoot.AppendChild(xmlNode)
                    xmlNode = mvarItemRoot.OwnerDocument.CreateElement("AxisX")
                    mvarItemRoot.AppendChild(xmlNode)
                    xmlNode = mvarItemRoot.OwnerDocument.CreateElement("AxisY")
                    mvarItemRoot.AppendChild(xmlNode)
                    xmlNode = mvarItemRoot.OwnerDocument.CreateElement("AxisZ")
                    mvarItemRoot.AppendChild(xmlNode)
                    xmlNode = mvarItemRoot.OwnerDocument.CreateElement("ChartStyle")
                    mvarItemRoot.AppendChild(xmlNode)
                    xmlNode = mvarItemRoot.OwnerDocument.CreateElement("ChartStyles")
                    mvarItemRoot.AppendChild(xmlNode)
                    xmlNode = mvarItemRoot.OwnerDocument.CreateElement("Footer")
                    mvarItemRoot.AppendChild(xmlNode)
                    xmlNode = mvarItemRoot.OwnerDocument.CreateElement("FooterStyle")
                    mvarItemRoot.AppendChild(xmlNode)
                    xmlNode = mvarItemRoot.OwnerDocument.CreateElement("Group0")
                    mvarItemRoot.AppendChild(xmlNode)
                    xmlNode = mvarItemRoot.OwnerDocument.CreateElement("Header")
                    mvarItemRoot.AppendChild(xmlNode)
                    xmlNode = mvarItemRoot.OwnerDocument.CreateElement("HeaderStyle")
                    mvarItemRoot.AppendChild(xmlNode)
                    xmlNode = mvarItemRoot.OwnerDocument.CreateElement("Legend")
                    mvarItemRoot.AppendChild(xmlNode)
                    xmlNode = mvarItemRoot.OwnerDocument.CreateElement("LegendStyle")
                    mvarItemRoot.AppendChild(xmlNode)
                End If

                ' A root with no owner document that was also empty skips both the parse and the
                ' backfill, so all parts then come from the lazy getters.
                If mvarItemRoot.ChildNodes.Count > 0 Then
                    Dim childNode As System.Xml.XmlElement
                    Dim childString As String

                    ' Children that are not elements, such as comments or text, are skipped.
                    For Each childNode In mvarItemRoot.ChildNodes.OfType(Of System.Xml.XmlElement)()
                        childString = childNode.Name

                        ' If two children share a name, the later one overwrites the field set by
                        ' the earlier one. Children with unknown names are ignored.
                        If childString = "AreaStyle" Then
                            mvarAreaStyle = New PivotGraph3DStyle(Me, childNode, "")

                        ElseIf childString = "AreaView" Then
                            mvarAreaView = New PivotGraph3DView(Me, childNode, "")

                        ElseIf childString = "AxisX" Then
                            mvarAxisX = New PivotGraph3DAxis(Me, childNode)

                        ElseIf childString = "AxisY" Then
                            mvarAxisY = New PivotGraph3DAxis(Me, childNode)

                        ElseIf childString = "AxisZ" Then
                            mvarAxisZ = New PivotGraph3DAxis(Me, childNode)

                        ElseIf childString = "ChartStyle" Then
                            mvarChartStyle = New PivotGraph3DStyle(Me, childNode, "")

                        ElseIf childString = "ChartStyles" Then
                            ' The existing list is emptied first, so reading a ChartStyles element
                            ' replaces any styles already held instead of adding to them.
                            Me.ChartStyles.Clear()

                            If childNode.ChildNodes.Count > 0 Then
                                For Each grandChildNode As System.Xml.XmlElement In childNode.ChildNodes
                                    ' Only grandchildren whose tag equals the class name of
                                    ' PivotGraph3DChart3DStyle become styles. For example, a
                                    ' grandchild named Other is passed over.
                                    If grandChildNode.Name.Equals(GetType(PivotGraph3DChart3DStyle).Name) Then
                                        Dim objChartStyle As New PivotGraph3DChart3DStyle(Me, grandChildNode, "")
                                        Me.ChartStyles.Add(objChartStyle)

                                    End If
                                Next

                            End If


                        ElseIf childString = "Footer" Then
                            mvarFooter = New PivotGraph3DTitle(Me, childNode, "")

                        ElseIf childString = "FooterStyle" Then
                            mvarFooterStyle = New PivotGraph3DStyle(Me, childNode, "")

                        ElseIf childString = "Group0" Then
                            mvarGroup0 = New PivotGraph3DChartGroup(Me, childNode, "")

                        ElseIf childString = "Header" Then
                            mvarHeader = New PivotGraph3DTitle(Me, childNode, "")

                        ElseIf childString = "HeaderStyle" Then
                            mvarHeaderStyle = New PivotGraph3DStyle(Me, childNode, "")

                        ElseIf childString = "Legend" Then
                            mvarLegend = New PivotGraph3DLegend(Me, childNode, "")

                        ElseIf childString = "LegendStyle" Then
                            mvarLegendStyle = New PivotGraph3DStyle(Me, childNode, "")

                        End If

                    Next

                    ' Backfill step: each part that is still Nothing after the scan gets a new
                    ' empty element appended to the root and is built on that element, so later
                    ' edits land in the document.
                    If mvarAreaStyle Is Nothing Then
                        xmlNode = mvarItemRoot.OwnerDocument.CreateElement("AreaStyle")
                        mvarItemRoot.AppendChild(xmlNode)
                        mvarAreaStyle = New PivotGraph3DStyle(Me, xmlNode, "")
                    End If

                    If mvarAreaView Is Nothing Then
                        xmlNode = mvarItemRoot.OwnerDocument.CreateElement("AreaView")
                        mvarItemRoot.AppendChild(xmlNode)
                        mvarAreaView = New PivotGraph3DView(Me, xmlNode, "")
                    End If

                    If mvarAxisX Is Nothing Then
                        xmlNode = mvarItemRoot.OwnerDocument.CreateElement("AxisX")
                        mvarItemRoot.AppendChild(xmlNode)
                        mvarAxisX = New PivotGraph3DAxis(Me, xmlNode)
                    End If

                    If mvarAxisY Is Nothing Then
                        xmlNode = mvarItemRoot.OwnerDocument.CreateElement("AxisY")
                        mvarItemRoot.AppendChild(xmlNode)
                        mvarAxisY = New PivotGraph3DAxis(Me, xmlNode)
                    End If

                    If mvarAxisZ Is Nothing Then
                        xmlNode = mvarItemRoot.OwnerDocument.CreateElement("AxisZ")
                        mvarItemRoot.AppendChild(xmlNode)
                        mvarAxisZ = New PivotGraph3DAxis(Me, xmlNode)
                    End If

                    If mvarChartStyle Is Nothing Then
                        xmlNode = mvarItemRoot.OwnerDocument.CreateElement("ChartStyle")
                        mvarItemRoot.AppendChild(xmlNode)
                        mvarChartStyle = New PivotGraph3DStyle(Me, xmlNode, "")
                    End If

                    ' The default chart style is added to the list only. No ChartStyles element is
                    ' appended here, unlike the backfill of every other part.
                    If Me.ChartStyles.Count <= 0 Then
                        Me.ChartStyles.Add(PivotGraph3DChart3DStyle.GetDefaultStyle(Me))
                    End If

                    If mvarFooter Is Nothing Then
                        xmlNode = mvarItemRoot.OwnerDocument.CreateElement("Footer")
                        mvarItemRoot.AppendChild(xmlNode)
                        mvarFooter = New PivotGraph3DTitle(Me, xmlNode, "")
                    End If

                    If mvarFooterStyle Is Nothing Then
                        xmlNode = mvarItemRoot.OwnerDocument.CreateElement("FooterStyle")
                        mvarItemRoot.AppendChild(xmlNode)
                        mvarFooterStyle = New PivotGraph3DStyle(Me, xmlNode, "")
                    End If

                    If mvarGroup0 Is Nothing Then
                        xmlNode = mvarItemRoot.OwnerDocument.CreateElement("Group0")
                        mvarItemRoot.AppendChild(xmlNode)
                        mvarGroup0 = New PivotGraph3DChartGroup(Me, xmlNode, "")
                    End If

                    If mvarHeader Is Nothing Then
                        xmlNode = mvarItemRoot.OwnerDocument.CreateElement("Header")
                        mvarItemRoot.AppendChild(xmlNode)
                        mvarHeader = New PivotGraph3DTitle(Me, xmlNode, "")
                    End If

                    If mvarHeaderStyle Is Nothing Then
                        xmlNode = mvarItemRoot.OwnerDocument.CreateElement("HeaderStyle")
                        mvarItemRoot.AppendChild(xmlNode)
                        mvarHeaderStyle = New PivotGraph3DStyle(Me, xmlNode, "")
                    End If

                    If mvarLegend Is Nothing Then
                        xmlNode = mvarItemRoot.OwnerDocument.CreateElement("Legend")
                        mvarItemRoot.AppendChild(xmlNode)
                        mvarLegend = New PivotGraph3DLegend(Me, xmlNode, "")
                    End If

                    If mvarLegendStyle Is Nothing Then
                        xmlNode = mvarItemRoot.OwnerDocument.CreateElement("LegendStyle")
                        mvarItemRoot.AppendChild(xmlNode)
                        mvarLegendStyle = New PivotGraph3DStyle(Me, xmlNode, "")
                    End If

                End If

            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Exposes the backing element to other types in the same assembly.
        ''' </summary>
        Friend ReadOnly Property ItemRoot() As System.Xml.XmlElement
            Get
                Return mvarItemRoot
            End Get
        End Property

        ''' <summary>
        ''' Compares the item name case-insensitively with DEFAULT. For example, "default" and
        ''' "Default" both give True, and an empty name gives False.
        ''' </summary>
        Public ReadOnly Property IsDefault() As Boolean
            Get
                If Me.ItemName.ToUpper.Equals("DEFAULT") Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Reads only the first attribute of the root, and only when that attribute is called name.
        ''' For example, name="Sales" as the sole attribute yields "Sales", while id="1" followed by
        ''' name="Sales" yields "", as does a name that is only whitespace.
        ''' </summary>
        Public Property ItemName() As String
            Get
                If mvarItemRoot Is Nothing Then
                    Return ""

                ElseIf mvarItemRoot.Attributes.Count <= 0 Then
                    Return ""

                ElseIf Not mvarItemRoot.Attributes(0).Name = "name" Then
                    Return ""

                ElseIf mvarItemRoot.Attributes(0).Value Is Nothing OrElse mvarItemRoot.Attributes(0).Value.Trim() = "" Then
                    Return ""

                Else
                    Return mvarItemRoot.Attributes(0).Value
                End If

            End Get

            Set(ByVal Value As String)
                If mvarItemRoot Is Nothing Then
                Else
                    ' SetAttribute changes an existing name attribute where it already stands. A
                    ' new one is added after any attributes already present, where the getter,
                    ' which looks only at position zero, will not find it. SaveDocument then
                    ' raises OnSaveDocument.
                    mvarItemRoot.SetAttribute("name", Value)
                    Me.SaveDocument()
                End If
            End Set
        End Property

        ''' <summary>
        ''' This getter and the part getters below it build a missing part on first read using only
        ''' this setting as the argument, with no XML element, and cache it in its field. They
        ''' therefore never return Nothing.
        ''' </summary>
        Public ReadOnly Property AreaStyle() As PivotGraph3DStyle Implements IPivotGraph3DSetting.AreaStyle
            Get
                If mvarAreaStyle Is Nothing Then
                    mvarAreaStyle = New PivotGraph3DStyle(Me)
                End If

                Return mvarAreaStyle
            End Get
        End Property

        Public ReadOnly Property AreaView() As PivotGraph3DView Implements IPivotGraph3DSetting.AreaView
            Get
                If mvarAreaView Is Nothing Then
                    mvarAreaView = New PivotGraph3DView(Me)
                End If

                Return mvarAreaView
            End Get
        End Property

        Public ReadOnly Property AxisX() As PivotGraph3DAxis Implements IPivotGraph3DSetting.AxisX
            Get
                If mvarAxisX Is Nothing Then
                    mvarAxisX = New PivotGraph3DAxis(Me)
                End If

                Return mvarAxisX
            End Get
        End Property

        Public ReadOnly Property AxisY() As PivotGraph3DAxis Implements IPivotGraph3DSetting.AxisY
            Get
                If mvarAxisY Is Nothing Then
                    mvarAxisY = New PivotGraph3DAxis(Me)
                End If

                Return mvarAxisY
            End Get
        End Property

        Public ReadOnly Property AxisZ() As PivotGraph3DAxis Implements IPivotGraph3DSetting.AxisZ
            Get
                If mvarAxisZ Is Nothing Then
                    mvarAxisZ = New PivotGraph3DAxis(Me)
                End If

                Return mvarAxisZ
            End Get
        End Property

        Public ReadOnly Property ChartStyle() As PivotGraph3DStyle Implements IPivotGraph3DSetting.ChartStyle
            Get
                If mvarChartStyle Is Nothing Then
                    mvarChartStyle = New PivotGraph3DStyle(Me)
                End If

                Return mvarChartStyle
            End Get
        End Property

        ''' <summary>
        ''' Unlike the other getters, this one creates the collection with no reference back to this
        ''' setting.
        ''' </summary>
        Public ReadOnly Property ChartStyles() As PivotGraph3DChart3DStyles Implements IPivotGraph3DSetting.ChartStyles
            Get
                If mvarChartStyles Is Nothing Then
                    mvarChartStyles = New PivotGraph3DChart3DStyles()
                End If

                Return mvarChartStyles
            End Get
        End Property

        Public ReadOnly Property Footer() As PivotGraph3DTitle Implements IPivotGraph3DSetting.Footer
            Get
                If mvarFooter Is Nothing Then
                    mvarFooter = New PivotGraph3DTitle(Me)
                End If

                Return mvarFooter
            End Get
        End Property

        Public ReadOnly Property FooterStyle() As PivotGraph3DStyle Implements IPivotGraph3DSetting.FooterStyle
            Get
                If mvarFooterStyle Is Nothing Then
                    mvarFooterStyle = New PivotGraph3DStyle(Me)
                End If

                Return mvarFooterStyle
            End Get
        End Property

        Public ReadOnly Property Group0() As PivotGraph3DChartGroup Implements IPivotGraph3DSetting.Group0
            Get
                If mvarGroup0 Is Nothing Then
                    mvarGroup0 = New PivotGraph3DChartGroup(Me)
                End If

                Return mvarGroup0
            End Get
        End Property

        Public ReadOnly Property Header() As PivotGraph3DTitle Implements IPivotGraph3DSetting.Header
            Get
                If mvarHeader Is Nothing Then
                    mvarHeader = New PivotGraph3DTitle(Me)
                End If

                Return mvarHeader
            End Get
        End Property

        Public ReadOnly Property HeaderStyle() As PivotGraph3DStyle Implements IPivotGraph3DSetting.HeaderStyle
            Get
                If mvarHeaderStyle Is Nothing Then
                    mvarHeaderStyle = New PivotGraph3DStyle(Me)
                End If

                Return mvarHeaderStyle
            End Get
        End Property

        Public ReadOnly Property Legend() As PivotGraph3DLegend Implements IPivotGraph3DSetting.Legend
            Get
                If mvarLegend Is Nothing Then
                    mvarLegend = New PivotGraph3DLegend(Me)
                End If

                Return mvarLegend
            End Get
        End Property

        Public ReadOnly Property LegendStyle() As PivotGraph3DStyle Implements IPivotGraph3DSetting.LegendStyle
            Get
                If mvarLegendStyle Is Nothing Then
                    mvarLegendStyle = New PivotGraph3DStyle(Me)
                End If

                Return mvarLegendStyle
            End Get
        End Property

        ''' <summary>
        ''' Friend access lets parts in the same assembly request a save. This is the only place
        ''' OnSaveDocument is raised.
        ''' </summary>
        Friend Sub SaveDocument()
            RaiseEvent OnSaveDocument()
        End Sub

        ''' <summary>
        ''' Returns the markup of the root's children, without the root tag itself, or an empty
        ''' string when no root is bound.
        ''' </summary>
        Public Function GetInnerXML() As String
            If mvarItemRoot Is Nothing Then
            Else
                Return mvarItemRoot.InnerXml
            End If

            Return String.Empty
        End Function

        Public Sub SetnnerXML(ByVal MyInnerXml As String)

        End Sub

        Public Sub SetnnerXML(ByVal MyNewName As String, ByVal MyInnerXml As String)

        End Sub

        ''' <summary>
        ''' Serializes through the getters, so any missing part is created with its defaults and
        ''' written out. Each part's string goes inside a CDATA section under a tag with the part's
        ''' name, while the axes write their own wrapper from the tag name they are given. For
        ''' example, the output starts as
        ''' &lt;PivotGraph3DSetting&gt;&lt;AreaStyle&gt;&lt;![CDATA[...]]&gt;&lt;/AreaStyle&gt;.
        ''' </summary>
        Public Function BuildString() As String
            Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder(String.Empty)

            ' VB's Replace swaps the @Type placeholder in the template for the runtime class name.
            ' The closing tag is built the same way, and ParserXMLNode requires that same name on
            ' the node it reads.
            sb.Append(Replace("<@Type>", "@Type", Me.GetType.Name))

            sb.Append(Replace("<AreaStyle><![CDATA[XXX]]></AreaStyle>", "XXX", Me.AreaStyle.BuildString))
            sb.Append(Replace("<AreaView><![CDATA[XXX]]></AreaView>", "XXX", Me.AreaView.BuildString))

            ' The axes are written in X, Y, Z order, each under the element name that
            ' ParserXMLNode matches.
            sb.Append(Me.AxisX.BuildString("AxisX"))
            sb.Append(Me.AxisY.BuildString("AxisY"))
            sb.Append(Me.AxisZ.BuildString("AxisZ"))

            sb.Append(Replace("<ChartStyle><![CDATA[XXX]]></ChartStyle>", "XXX", Me.ChartStyle.BuildString))

            If Me.ChartStyles.Count > 0 Then

            End If

            sb.Append(Replace("<Footer><![CDATA[XXX]]></Footer>", "XXX", Me.Footer.BuildString))
            sb.Append(Replace("<FooterStyle><![CDATA[XXX]]></FooterStyle>", "XXX", Me.FooterStyle.BuildString))
            sb.Append(Replace("<Group0><![CDATA[XXX]]></Group0>", "XXX", Me.Group0.BuildString))
            sb.Append(Replace("<Header><![CDATA[XXX]]></Header>", "XXX", Me.Header.BuildString))
            sb.Append(Replace("<HeaderStyle><![CDATA[XXX]]></HeaderStyle>", "XXX", Me.HeaderStyle.BuildString))
            sb.Append(Replace("<Legend><![CDATA[XXX]]></Legend>", "XXX", Me.Legend.BuildString))
            sb.Append(Replace("<LegendStyle><![CDATA[XXX]]></LegendStyle>", "XXX", Me.LegendStyle.BuildString))

            sb.Append(Replace("</@Type>", "@Type", Me.GetType.Name))

            Return sb.ToString()
        End Function

        Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean
            Dim areaTypeXMLNode As System.Xml.XmlNode

            ' Every part is cleared before validation. A rejected node therefore leaves the
            ' setting empty rather than holding its old values, and the getters then rebuild
            ' defaults. The bound item root is neither read nor changed here.
            mvarChartStyle = Nothing
            mvarAreaStyle = Nothing
            mvarHeader = Nothing
            mvarHeaderStyle = Nothing
            mvarFooter = Nothing
            mvarFooterStyle = Nothing
            mvarLegend = Nothing
            mvarLegendStyle = Nothing
            mvarAreaView = Nothing
            mvarChartStyles = Nothing
            mvarAxisX = Nothing
            mvarAxisY = Nothing
            mvarAxisZ = Nothing
            mvarGroup0 = Nothing

            Try

                If MySourceNode Is Nothing Then
                    Return False

                ElseIf Not MySourceNode.Name.Equals(Me.GetType.Name) Then
                    Return False

                ElseIf MySourceNode.ChildNodes Is Nothing Then
                    Return False

                ElseIf MySourceNode.ChildNodes.Count <= 0 Then
                    Return False

                Else
                    Dim childString As String

                    ' Each recognised child is parsed into a fresh part, and the field is set only
                    ' when that part's ParserXMLNode returns True, so a failed child leaves its
                    ' field Nothing. A ChartStyles child matches a branch that does nothing, so
                    ' the chart style list stays empty after parsing.
                    For Each areaTypeXMLNode In MySourceNode.ChildNodes
                        childString = areaTypeXMLNode.Name

                        If childString = "AreaStyle" Then
                            Dim typeAreaStyle As PivotGraph3DStyle

                            typeAreaStyle = New PivotGraph3DStyle(Me)
                            If typeAreaStyle.ParserXMLNode(areaTypeXMLNode) Then
                                mvarAreaStyle = typeAreaStyle
                            End If

                        ElseIf childString = "AreaView" Then
                            Dim typeAreaView As PivotGraph3DView

                            typeAreaView = New PivotGraph3DView(Me)
                            If typeAreaView.ParserXMLNode(areaTypeXMLNode) Then
                                mvarAreaView = typeAreaView
                            End If

                        ElseIf childString = "AxisX" Then
                            Dim typeAxisX As PivotGraph3DAxis

                            typeAxisX = New PivotGraph3DAxis(Me)
                            If typeAxisX.ParserXMLNode(areaTypeXMLNode) Then
                                mvarAxisX = typeAxisX
                            End If

                        ElseIf childString = "AxisY" Then
                            Dim typeAxisY As PivotGraph3DAxis

                            typeAxisY = New PivotGraph3DAxis(Me)
                            If typeAxisY.ParserXMLNode(areaTypeXMLNode) Then
                                mvarAxisY = typeAxisY
                            End If

                        ElseIf childString = "AxisZ" Then
                            Dim typeAxisZ As PivotGraph3DAxis

                            typeAxisZ = New PivotGraph3DAxis(Me)
                            If typeAxisZ.ParserXMLNode(areaTypeXMLNode) Then
                                mvarAxisZ = typeAxisZ
                            End If

                        ElseIf childString = "ChartStyle" Then
                            Dim typeCharStyle As PivotGraph3DStyle

                            typeCharStyle = New PivotGraph3DStyle(Me)
                            If typeCharStyle.ParserXMLNode(areaTypeXMLNode) Then
                                mvarChartStyle = typeCharStyle
                            End If

                        ElseIf childString = "ChartStyles" Then

                        ElseIf childString = "Footer" Then
                            Dim typeFooter As PivotGraph3DTitle

                            typeFooter = New PivotGraph3DTitle(Me)
                            If typeFooter.ParserXMLNode(areaTypeXMLNode) Then
                                mvarFooter = typeFooter
                            End If

                        ElseIf childString = "FooterStyle" Then
                            Dim typeFooterStyle As PivotGraph3DStyle

                            typeFooterStyle = New PivotGraph3DStyle(Me)
                            If typeFooterStyle.ParserXMLNode(areaTypeXMLNode) Then
                                mvarFooterStyle = typeFooterStyle
                            End If

                        ElseIf childString = "Group0" Then
                            Dim typeGroup0 As PivotGraph3DChartGroup

                            typeGroup0 = New PivotGraph3DChartGroup(Me)
                            If typeGroup0.ParserXMLNode(areaTypeXMLNode) Then
                                mvarGroup0 = typeGroup0
                            End If

                        ElseIf childString = "Header" Then
                            Dim typeHeader As PivotGraph3DTitle

                            typeHeader = New PivotGraph3DTitle(Me)
                            If typeHeader.ParserXMLNode(areaTypeXMLNode) Then
                                mvarHeader = typeHeader
                            End If

                        ElseIf childString = "HeaderStyle" Then
                            Dim typeHeaderStyle As PivotGraph3DStyle

                            typeHeaderStyle = New PivotGraph3DStyle(Me)
                            If typeHeaderStyle.ParserXMLNode(areaTypeXMLNode) Then
                                mvarHeaderStyle = typeHeaderStyle
                            End If

                        ElseIf childString = "Legend" Then
                            Dim typeLegend As PivotGraph3DLegend

                            typeLegend = New PivotGraph3DLegend(Me)
                            If typeLegend.ParserXMLNode(areaTypeXMLNode) Then
                                mvarLegend = typeLegend
                            End If

                        ElseIf childString = "LegendStyle" Then
                            Dim typeLegendStyle As PivotGraph3DStyle

                            typeLegendStyle = New PivotGraph3DStyle(Me)
                            If typeLegendStyle.ParserXMLNode(areaTypeXMLNode) Then
                                mvarLegendStyle = typeLegendStyle
                            End If

                        End If

                    Next
                End If
            Catch ex As Exception

            End Try

            ' Success requires all thirteen single parts, every one except ChartStyles, to be
            ' present after the loop, even when an exception stopped it early. On False, the parts
            ' that did parse stay in their fields.
            If mvarAreaStyle Is Nothing Then
                Return False
            End If

            If mvarAreaView Is Nothing Then
                Return False
            End If

            If mvarAxisX Is Nothing Then
                Return False
            End If

            If mvarAxisY Is Nothing Then
                Return False
            End If

            If mvarAxisZ Is Nothing Then
                Return False
            End If

            If mvarChartStyle Is Nothing Then
                Return False
            End If

            If mvarFooter Is Nothing Then
                Return False
            End If

            If mvarFooterStyle Is Nothing Then
                Return False
            End If

            If mvarHeader Is Nothing Then
                Return False
            End If

            If mvarHeaderStyle Is Nothing Then
                Return False
            End If

            If mvarLegend Is Nothing Then
                Return False
            End If

            If mvarLegendStyle Is Nothing Then
                Return False
            End If

            If mvarGroup0 Is Nothing Then
                Return False
            End If

            Return True
        End Function
    End Class
End Namespace
