' Keeps one pivot graph's settings as eight section objects (chart, chart area, footer, header,
' legend, chart label, plot area, visual effects), each bound to a child element of one XML
' element whose "name" attribute is the setting's name. The constructor that takes an element
' calls InitialiseDocument, which builds any missing child elements, wraps each child in its
' section object and raises OnSaveDocument. SetnnerXML replaces the children and runs the same
' path again. BuildString writes a separate string form, and ParserXMLNode reads that form back
' into the sections without touching the element. The section getters create a section on first
' use when none is cached.
Namespace Graph
Public Class PivotGraphSetting
    Implements IPivotGraphSetting

    ''' <summary>
    ''' The element that holds this setting: its "name" attribute is ItemName, and its child
    ''' elements, one per section, are what InitialiseDocument binds the section fields to. It is
    ''' Nothing when the parameterless constructor is used, as Clone does.
    ''' </summary>
    Private mvarItemRoot As Xml.XmlElement
    ''' <summary>
    ''' Cached section objects, one per section type. InitialiseDocument and ParserXMLNode fill
    ''' them, SetnnerXML and ParserXMLNode clear them, and the public getters create one on demand
    ''' while a field is still Nothing.
    ''' </summary>
    Private mvarPivotGraphChart As PivotGraphChart
    Private mvarPivotGraphChartArea As PivotGraphChartArea
    Private mvarPivotGraphFooter As PivotGraphFooter
    Private mvarPivotGraphHeader As PivotGraphHeader
    Private mvarPivotGraphLegend As PivotGraphLegend
    Private mvarPivotGraphChartLabel As PivotGraphChartLabel
    Private mvarPivotGraphPlotArea As PivotGraphPlotArea
    Private mvarPivotGraphVisualEffects As PivotGraphVisualEffects


    ''' <summary>
    ''' Raised through SaveDocument after the element's content or name changes here: by
    ''' InitialiseDocument, by the ItemName setter and by both SetnnerXML overloads.
    ''' </summary>
    Public Event OnSaveDocument()


    ''' <summary>
    ''' Leaves the root element Nothing and never runs InitialiseDocument, so name and inner XML
    ''' reads return empty strings and SetnnerXML does nothing.
    ''' </summary>
    Public Sub New()

    End Sub


    Public Sub New(ByVal MyItemRoot As Xml.XmlElement)
        MyBase.New()

        ' The element must be stored before InitialiseDocument runs, because that method reads and
        ' extends its children.
        mvarItemRoot = MyItemRoot

        InitialiseDocument()

    End Sub


    Public Sub Refresh()

    End Sub


    ''' <summary>
    ''' Works in two passes. An element with no children at all is first given one empty child per
    ''' section type; then every element child is matched by name to a section object, and any
    ''' section still missing gets a new child appended. Any exception, including one from a root of
    ''' Nothing, is swallowed and keeps the sections found so far, and OnSaveDocument is raised in
    ''' either case.
    ''' </summary>
    Private Sub InitialiseDocument()
        Dim myElement As Xml.XmlElement
        Dim MyName As String

        Try
            ' Only a root with no child nodes at all is seeded. A root holding just text or a
            ' comment skips this block and depends on the fill-in steps below.
            If mvarItemRoot.ChildNodes.Count <= 0 Then

                If mvarItemRoot.OwnerDocument IsNot Nothing Then

                    'Create Structure
                    myElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphChart).Name)
                    mvarItemRoot.AppendChild(myElement)

                    myElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphChartArea).Name)
                    mvarItemRoot.AppendChild(myElement)

                    myElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphFooter).Name)
                    mvarItemRoot.AppendChild(myElement)

                    myElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphHeader).Name)
                    mvarItemRoot.AppendChild(myElement)

                    myElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphLegend).Name)
                    mvarItemRoot.AppendChild(myElement)

                    myElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphPlotArea).Name)
                    mvarItemRoot.AppendChild(myElement)

                    myElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphVisualEffects).Name)
                    mvarItemRoot.AppendChild(myElement)

                    myElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphChartLabel).Name)
                    mvarItemRoot.AppendChild(myElement)

                End If

            End If

            ' After seeding, Count is eight, so this pass also runs for a freshly seeded element
            ' and binds its new children.
            If mvarItemRoot.ChildNodes.Count > 0 Then
                ' Children that are not elements, such as comments or text, are skipped. When two
                ' children share a name, the later one wins.
                For Each myElement In mvarItemRoot.ChildNodes.OfType(Of Xml.XmlElement)()
                    ' Elements whose names match no section class are left in place and ignored.
                    MyName = myElement.Name
                    If (MyName = GetType(PivotGraphChart).Name) Then
                        mvarPivotGraphChart = New PivotGraphChart(Me, myElement)
                    ElseIf (MyName = GetType(PivotGraphChartArea).Name) Then
                        mvarPivotGraphChartArea = New PivotGraphChartArea(Me, myElement)
                    ElseIf (MyName = GetType(PivotGraphFooter).Name) Then
                        mvarPivotGraphFooter = New PivotGraphFooter(Me, myElement)
                    ElseIf (MyName = GetType(PivotGraphHeader).Name) Then
                        mvarPivotGraphHeader = New PivotGraphHeader(Me, myElement)
                    ElseIf (MyName = GetType(PivotGraphLegend).Name) Then
                        mvarPivotGraphLegend = New PivotGraphLegend(Me, myElement)
                    ElseIf (MyName = GetType(PivotGraphPlotArea).Name) Then
                        mvarPivotGraphPlotArea = New PivotGraphPlotArea(Me, myElement)
                    ElseIf (MyName = GetType(PivotGraphVisualEffects).Name) Then
                        mvarPivotGraphVisualEffects = New PivotGraphVisualEffects(Me, myElement)
                    ElseIf (MyName = GetType(PivotGraphChartLabel).Name) Then
                        mvarPivotGraphChartLabel = New PivotGraphChartLabel(Me, myElement)
                    End If
                Next

                ' Each fill-in step appends a fresh empty child for a section the loop didn't
                ' find, so once this block completes every section field is set and bound to a
                ' child of the root. For example, a root holding only a PivotGraphChart element
                ' gains seven new children here.
                If (mvarPivotGraphChart Is Nothing) Then
                    'make sure we have the right type!
                    myElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphChart).Name), Xml.XmlElement)
                    mvarItemRoot.AppendChild(myElement)
                    mvarPivotGraphChart = New PivotGraphChart(Me, myElement)
                End If

                If (mvarPivotGraphChartArea Is Nothing) Then
                    'make sure we have the right type!
                    myElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphChartArea).Name), Xml.XmlElement)
                    mvarItemRoot.AppendChild(myElement)
                    mvarPivotGraphChartArea = New PivotGraphChartArea(Me, myElement)
                End If

                If (mvarPivotGraphFooter Is Nothing) Then
                    'make sure we have the right type!
                    myElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphFooter).Name), Xml.XmlElement)
                    mvarItemRoot.AppendChild(myElement)
                    mvarPivotGraphFooter = New PivotGraphFooter(Me, myElement)
                End If

                If (mvarPivotGraphHeader Is Nothing) Then
                    'make sure we have the right type!
                    myElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphHeader).Name), Xml.XmlElement)
                    mvarItemRoot.AppendChild(myElement)
                    mvarPivotGraphHeader = New PivotGraphHeader(Me, myElement)
                End If

                If (mvarPivotGraphLegend Is Nothing) Then
                    'make sure we have the right type!
                    myElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphLegend).Name), Xml.XmlElement)
                    mvarItemRoot.AppendChild(myElement)
                    mvarPivotGraphLegend = New PivotGraphLegend(Me, myElement)
                End If

                ' ChartLabel is appended here before PlotArea, the reverse of the seeding order
                ' above, so the order of the children depends on which path created them.
                If (mvarPivotGraphChartLabel Is Nothing) Then
                    'make sure we have the right type!
                    myElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphChartLabel).Name), Xml.XmlElement)
                    mvarItemRoot.AppendChild(myElement)
                    mvarPivotGraphChartLabel = New PivotGraphChartLabel(Me, myElement)
                End If

                If (mvarPivotGraphPlotArea Is Nothing) Then
                    'make sure we have the right type!
                    myElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphPlotArea).Name), Xml.XmlElement)
                    mvarItemRoot.AppendChild(myElement)
                    mvarPivotGraphPlotArea = New PivotGraphPlotArea(Me, myElement)
                End If

                If (mvarPivotGraphVisualEffects Is Nothing) Then
                    'make sure we have the right type!
                    myElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphVisualEffects).Name), Xml.XmlElement)
                    mvarItemRoot.AppendChild(myElement)
                    mvarPivotGraphVisualEffects = New PivotGraphVisualEffects(Me, myElement)
                End If

            End If

        Catch objException As Exception

        End Try

        ' Runs even when the first block failed, so listeners hear of every initialisation. Any
        ' exception thrown by a handler is swallowed here.
        Try
            SaveDocument()
        Catch objException As Exception

        End Try
    End Sub


    Friend ReadOnly Property ItemRoot As System.Xml.XmlElement
        Get
            Return mvarItemRoot
        End Get
    End Property


    Public ReadOnly Property IsDefault() As Boolean
        Get
            Dim mvarIsDefault As Boolean

            ' Upper-cases the name before comparing it with "DEFAULT", so "default" and "Default"
            ' both match. " default " does not, because ItemName is not trimmed. An empty or
            ' missing name gives False.
            mvarIsDefault = Me.ItemName.ToUpper.Equals("DEFAULT")

            Return mvarIsDefault
        End Get
    End Property


    Public Property ItemName() As String
        Get
            ' A setting without a root, such as a copy made by Clone, reads as the empty name.
            If mvarItemRoot Is Nothing Then Return ""
            ' The attribute named "name" in lower case is read, wherever it stands.
            ' For example, <PivotGraphSetting id="1" name="Sales"> reads as "Sales".
            Dim name As String = mvarItemRoot.GetAttribute("name")
            ' A missing name reads as "" from GetAttribute, and one of only whitespace reads as "".
            ' A real name is returned untrimmed, so " Sales " stays " Sales ".
            If name.Trim() = "" Then Return ""
            Return name
        End Get
        Set(ByVal Value As String)

            ' Without a root the new name is dropped and no event is raised.
            If (mvarItemRoot Is Nothing) Then Exit Property

            ' The value is stored exactly as given. Reading it back through the getter turns a
            ' blank value into "".
            mvarItemRoot.SetAttribute("name", Value)
            Me.SaveDocument()

        End Set
    End Property


    Public ReadOnly Property PivotGraphChart() As PivotGraphChart Implements IPivotGraphSetting.PivotGraphChart
        Get

            ' Each section getter returns the cached object, or creates one with the
            ' single-argument constructor when none was bound, for instance after ParserXMLNode
            ' failed or when there is no root. It never returns Nothing, and later calls return
            ' that same object.
            If (mvarPivotGraphChart Is Nothing) Then
                mvarPivotGraphChart = New PivotGraphChart(Me)
            End If

            Return mvarPivotGraphChart
        End Get
    End Property

    Public ReadOnly Property PivotGraphChartArea() As PivotGraphChartArea Implements IPivotGraphSetting.PivotGraphChartArea
        Get

            If (mvarPivotGraphChartArea Is Nothing) Then
                mvarPivotGraphChartArea = New PivotGraphChartArea(Me)
            End If

            Return mvarPivotGraphChartArea
        End Get
    End Property

    Public ReadOnly Property PivotGraphFooter() As PivotGraphFooter Implements IPivotGraphSetting.PivotGraphFooter
        Get

            If (mvarPivotGraphFooter Is Nothing) Then
                mvarPivotGraphFooter = New PivotGraphFooter(Me)
            End If

            Return mvarPivotGraphFooter
        End Get
    End Property

    Public ReadOnly Property PivotGraphHeader() As PivotGraphHeader Implements IPivotGraphSetting.PivotGraphHeader
        Get

            If (mvarPivotGraphHeader Is Nothing) Then
                mvarPivotGraphHeader = New PivotGraphHeader(Me)
            End If

            Return mvarPivotGraphHeader
        End Get
    End Property

    Public ReadOnly Property PivotGraphLegend() As PivotGraphLegend Implements IPivotGraphSetting.PivotGraphLegend
        Get

            If (mvarPivotGraphLegend Is Nothing) Then
                mvarPivotGraphLegend = New PivotGraphLegend(Me)
            End If

            Return mvarPivotGraphLegend
        End Get
    End Property


    Public ReadOnly Property PivotGraphChartLabel() As PivotGraphChartLabel Implements IPivotGraphSetting.PivotGraphChartLabel
        Get

            If (mvarPivotGraphChartLabel Is Nothing) Then
                mvarPivotGraphChartLabel = New PivotGraphChartLabel(Me)
            End If

            Return mvarPivotGraphChartLabel
        End Get
    End Property


    Public ReadOnly Property PivotGraphPlotArea() As PivotGraphPlotArea Implements IPivotGraphSetting.PivotGraphPlotArea
        Get

            If (mvarPivotGraphPlotArea Is Nothing) Then
                mvarPivotGraphPlotArea = New PivotGraphPlotArea(Me)
            End If

            Return mvarPivotGraphPlotArea
        End Get
    End Property


    Public ReadOnly Property PivotGraphVisualEffects() As PivotGraphVisualEffects Implements IPivotGraphSetting.PivotGraphVisualEffects
        Get

            If (mvarPivotGraphVisualEffects Is Nothing) Then
                mvarPivotGraphVisualEffects = New PivotGraphVisualEffects(Me)
            End If

            Return mvarPivotGraphVisualEffects
        End Get
    End Property

    ''' <summary>
    ''' Only raises OnSaveDocument; the attached handlers decide what saving does. Being Friend, it
    ''' can be called from the section classes in this assembly.
    ''' </summary>
    Friend Sub SaveDocument()
        RaiseEvent OnSaveDocument()
    End Sub

    Public Function GetInnerXML() As String

        Dim mvarReturnString As String

        If mvarItemRoot Is Nothing Then
            GetInnerXML = String.Empty
            Exit Function
        End If

        ' InnerXml gives only the children's markup, without the root's own tag or its name
        ' attribute. The name therefore has to travel separately, as it does in the two-argument
        ' SetnnerXML.
        mvarReturnString = mvarItemRoot.InnerXml

        Return mvarReturnString

    End Function

    Public Sub SetnnerXML(ByVal MyInnerXml As String)

        ' A value of Nothing or an empty string leaves the setting untouched and raises no event.
        If MyInnerXml Is Nothing Then Exit Sub

        If MyInnerXml = "" Then
            Exit Sub
        End If

        If (mvarItemRoot Is Nothing) Then Exit Sub

        'Doesn't check refelection of properties
        If (mvarPivotGraphChart IsNot Nothing) Then mvarPivotGraphChart = Nothing
        ' Every cached section must be cleared here. InitialiseDocument only reassigns sections
        ' whose element it finds, so a section missing from the new XML would otherwise keep an
        ' object bound to a removed element instead of being rebuilt.
        If (mvarPivotGraphChartArea IsNot Nothing) Then mvarPivotGraphChartArea = Nothing
        If (mvarPivotGraphFooter IsNot Nothing) Then mvarPivotGraphFooter = Nothing
        If (mvarPivotGraphHeader IsNot Nothing) Then mvarPivotGraphHeader = Nothing
        If (mvarPivotGraphLegend IsNot Nothing) Then mvarPivotGraphLegend = Nothing
        If (mvarPivotGraphChartLabel IsNot Nothing) Then mvarPivotGraphChartLabel = Nothing
        If (mvarPivotGraphPlotArea IsNot Nothing) Then mvarPivotGraphPlotArea = Nothing
        If (mvarPivotGraphVisualEffects IsNot Nothing) Then mvarPivotGraphVisualEffects = Nothing

        ' Setting InnerXml parses the string and replaces all the children. Malformed markup
        ' throws here, uncaught, after the sections have already been cleared, and the getters
        ' then fall back to their single-argument constructors.
        mvarItemRoot.InnerXml = MyInnerXml

        ' OnSaveDocument fires here and again at the end of InitialiseDocument, so one successful
        ' call raises it twice.
        SaveDocument()

        ' Rebinds the sections to the new children and appends a child for any section the new XML
        ' lacks.
        InitialiseDocument()

    End Sub

    ''' <summary>
    ''' Follows the same steps as the single-argument overload, and also writes the new name.
    ''' </summary>
    Public Sub SetnnerXML(ByVal MyNewName As String, ByVal MyInnerXml As String)

        ' Has the same early exits as the other overload, so the name is not written when the XML
        ' is Nothing or empty.
        If MyInnerXml Is Nothing Then Exit Sub

        If MyInnerXml = "" Then
            Exit Sub
        End If

        If (mvarItemRoot Is Nothing) Then Exit Sub

        'Doesn't check refelection of properties
        If (mvarPivotGraphChart IsNot Nothing) Then mvarPivotGraphChart = Nothing
        If (mvarPivotGraphChartArea IsNot Nothing) Then mvarPivotGraphChartArea = Nothing
        If (mvarPivotGraphFooter IsNot Nothing) Then mvarPivotGraphFooter = Nothing
        If (mvarPivotGraphHeader IsNot Nothing) Then mvarPivotGraphHeader = Nothing
        If (mvarPivotGraphLegend IsNot Nothing) Then mvarPivotGraphLegend = Nothing
        If (mvarPivotGraphChartLabel IsNot Nothing) Then mvarPivotGraphChartLabel = Nothing
        If (mvarPivotGraphPlotArea IsNot Nothing) Then mvarPivotGraphPlotArea = Nothing
        If (mvarPivotGraphVisualEffects IsNot Nothing) Then mvarPivotGraphVisualEffects = Nothing

        mvarItemRoot.InnerXml = MyInnerXml
        ' The name is set after InnerXml, which replaces the children but leaves the root's
        ' attributes alone, so the new name survives.
        mvarItemRoot.SetAttribute("name", MyNewName)

        SaveDocument()

        InitialiseDocument()

    End Sub

    Public Function BuildString() As String

        Dim mvarItemString As String
        Dim mvarStringBuilder As System.Text.StringBuilder

        mvarStringBuilder = New System.Text.StringBuilder(String.Empty)

        ' The wrapper is named after the runtime type, the same name ParserXMLNode requires on its
        ' source node. It carries no name attribute, so the setting's name is not part of this
        ' string.
        mvarStringBuilder.Append(Replace("<@Type>", "@Type", Me.GetType().Name))
        ' Reading through the getters creates any missing section, so all eight always appear in
        ' this order: chart, chart area, footer, header, legend, chart label, plot area, visual
        ' effects.
        mvarStringBuilder.Append(Me.PivotGraphChart.BuildString)
        mvarStringBuilder.Append(Me.PivotGraphChartArea.BuildString)
        mvarStringBuilder.Append(Me.PivotGraphFooter.BuildString)
        mvarStringBuilder.Append(Me.PivotGraphHeader.BuildString)
        mvarStringBuilder.Append(Me.PivotGraphLegend.BuildString)
        mvarStringBuilder.Append(Me.PivotGraphChartLabel.BuildString)
        mvarStringBuilder.Append(Me.PivotGraphPlotArea.BuildString)
        ' Only the visual effects text is wrapped here, as CDATA inside a PivotGraphVisualEffects
        ' element; the other sections' strings are appended as they are returned. For example, a
        ' visual effects string "abc" becomes
        ' <PivotGraphVisualEffects><![CDATA[abc]]></PivotGraphVisualEffects>.
        mvarStringBuilder.Append(Replace("<PivotGraphVisualEffects><![CDATA[XXX]]></PivotGraphVisualEffects>", "XXX", Me.PivotGraphVisualEffects.BuildString))
        mvarStringBuilder.Append(Replace("</@Type>", "@Type", Me.GetType().Name))
        mvarItemString = mvarStringBuilder.ToString

        Return mvarItemString

    End Function

    Public Function ParserXMLNode(ByVal MySourceNode As Xml.XmlNode) As Boolean

        Dim mvarIsNothing As Boolean

        Dim mvarXmlNode As Xml.XmlNode
        Dim myPivotGraphChart As PivotGraphChart
        Dim myPivotGraphChartArea As PivotGraphChartArea
        Dim myPivotGraphFooter As PivotGraphFooter
        Dim myPivotGraphHeader As PivotGraphHeader
        Dim myPivotGraphLegend As PivotGraphLegend
        Dim myPivotGraphPlotArea As PivotGraphPlotArea
        Dim myPivotGraphVisualEffects As PivotGraphVisualEffects
        Dim myPivotGraphChartLabel As PivotGraphChartLabel
        Dim MyName As String

        ' All eight sections are cleared before any check, so a False result that comes from these
        ' checks leaves none cached, and the getters recreate them on next use. The root element
        ' is never read or changed here.
        mvarPivotGraphChart = Nothing
        mvarPivotGraphChartArea = Nothing
        mvarPivotGraphFooter = Nothing
        mvarPivotGraphHeader = Nothing
        mvarPivotGraphLegend = Nothing
        mvarPivotGraphPlotArea = Nothing
        mvarPivotGraphVisualEffects = Nothing
        mvarPivotGraphChartLabel = Nothing

        Try

            mvarIsNothing = (MySourceNode Is Nothing)
            If (mvarIsNothing) Then Return False

            ' The node must carry this object's runtime type name, which is the name BuildString
            ' writes.
            mvarIsNothing = (Not MySourceNode.Name.Equals(Me.GetType().Name))
            If (mvarIsNothing) Then Return False

            mvarIsNothing = (MySourceNode.ChildNodes Is Nothing)
            If (mvarIsNothing) Then Return False

            mvarIsNothing = (MySourceNode.ChildNodes.Count <= 0)
            If (mvarIsNothing) Then Return False

            ' Children with other names, including text and comment nodes, are skipped. Each
            ' section is parsed into a fresh object and kept only if its own ParserXMLNode reports
            ' success. Of two children with the same name, the later successful one wins, while a
            ' later failing one leaves the earlier result in place.
            For Each mvarXmlNode In MySourceNode.ChildNodes

                MyName = mvarXmlNode.Name
                If (MyName = GetType(PivotGraphChart).Name) Then
                    myPivotGraphChart = New PivotGraphChart(Me)
                    If (myPivotGraphChart.ParserXMLNode(mvarXmlNode)) Then mvarPivotGraphChart = myPivotGraphChart
                ElseIf (MyName = GetType(PivotGraphChartArea).Name) Then
                    myPivotGraphChartArea = New PivotGraphChartArea(Me)
                    If (myPivotGraphChartArea.ParserXMLNode(mvarXmlNode)) Then mvarPivotGraphChartArea = myPivotGraphChartArea
                ElseIf (MyName = GetType(PivotGraphFooter).Name) Then
                    myPivotGraphFooter = New PivotGraphFooter(Me)
                    If (myPivotGraphFooter.ParserXMLNode(mvarXmlNode)) Then mvarPivotGraphFooter = myPivotGraphFooter
                ElseIf (MyName = GetType(PivotGraphHeader).Name) Then
                    myPivotGraphHeader = New PivotGraphHeader(Me)
                    If (myPivotGraphHeader.ParserXMLNode(mvarXmlNode)) Then mvarPivotGraphHeader = myPivotGraphHeader
                ElseIf (MyName = GetType(PivotGraphLegend).Name) Then
                    myPivotGraphLegend = New PivotGraphLegend(Me)
                    If (myPivotGraphLegend.ParserXMLNode(mvarXmlNode)) Then mvarPivotGraphLegend = myPivotGraphLegend
                ElseIf (MyName = GetType(PivotGraphPlotArea).Name) Then
                    myPivotGraphPlotArea = New PivotGraphPlotArea(Me)
                    If (myPivotGraphPlotArea.ParserXMLNode(mvarXmlNode)) Then mvarPivotGraphPlotArea = myPivotGraphPlotArea
                ElseIf (MyName = GetType(PivotGraphVisualEffects).Name) Then
                    myPivotGraphVisualEffects = New PivotGraphVisualEffects(Me)
                    If (myPivotGraphVisualEffects.ParserXMLNode(mvarXmlNode)) Then mvarPivotGraphVisualEffects = myPivotGraphVisualEffects
                ElseIf (MyName = GetType(PivotGraphChartLabel).Name) Then
                    myPivotGraphChartLabel = New PivotGraphChartLabel(Me)
                    If (myPivotGraphChartLabel.ParserXMLNode(mvarXmlNode)) Then mvarPivotGraphChartLabel = myPivotGraphChartLabel
                End If
            Next


        Catch objException As Exception

        End Try

        ' An exception partway through the loop is swallowed, and the result then depends on these
        ' checks: True only if all eight sections parsed. For example, a node holding every
        ' section except a legend gives False, with the other seven still cached.
        If (mvarPivotGraphChart Is Nothing) Then Return False
        If (mvarPivotGraphChartArea Is Nothing) Then Return False
        If (mvarPivotGraphFooter Is Nothing) Then Return False
        If (mvarPivotGraphHeader Is Nothing) Then Return False
        If (mvarPivotGraphLegend Is Nothing) Then Return False
        If (mvarPivotGraphPlotArea Is Nothing) Then Return False
        If (mvarPivotGraphVisualEffects Is Nothing) Then Return False
        If (mvarPivotGraphChartLabel Is Nothing) Then Return False

        Return True

    End Function

    Public Function Clone() As PivotGraphSetting

        Dim mvarPivotGraphSetting As PivotGraphSetting

        ' The copy is built without a root, so it has no name or inner XML, never runs
        ' InitialiseDocument, and ignores its SetnnerXML calls.
        mvarPivotGraphSetting = New PivotGraphSetting()

        Try

            ' Reading through the getters creates any section this object did not have yet, so the
            ' Nothing checks below always pass, and each section is cloned with the copy as its
            ' owner. If one Clone call throws, the remaining sections are skipped, and the copy's
            ' getters later create those sections afresh.
            With Me
                'Must use reference

                If (.PivotGraphChart IsNot Nothing) Then mvarPivotGraphSetting.mvarPivotGraphChart = .PivotGraphChart.Clone(mvarPivotGraphSetting)

                If (.PivotGraphChartArea IsNot Nothing) Then mvarPivotGraphSetting.mvarPivotGraphChartArea = .PivotGraphChartArea.Clone(mvarPivotGraphSetting)

                If (.PivotGraphFooter IsNot Nothing) Then mvarPivotGraphSetting.mvarPivotGraphFooter = .PivotGraphFooter.Clone(mvarPivotGraphSetting)

                If (.PivotGraphHeader IsNot Nothing) Then mvarPivotGraphSetting.mvarPivotGraphHeader = .PivotGraphHeader.Clone(mvarPivotGraphSetting)

                If (.PivotGraphLegend IsNot Nothing) Then mvarPivotGraphSetting.mvarPivotGraphLegend = .PivotGraphLegend.Clone(mvarPivotGraphSetting)

                If (.PivotGraphChartLabel IsNot Nothing) Then mvarPivotGraphSetting.mvarPivotGraphChartLabel = .PivotGraphChartLabel.Clone(mvarPivotGraphSetting)

                If (.PivotGraphPlotArea IsNot Nothing) Then mvarPivotGraphSetting.mvarPivotGraphPlotArea = .PivotGraphPlotArea.Clone(mvarPivotGraphSetting)

                If (.PivotGraphVisualEffects IsNot Nothing) Then mvarPivotGraphSetting.mvarPivotGraphVisualEffects = .PivotGraphVisualEffects.Clone(mvarPivotGraphSetting)

            End With

        Catch objException As Exception

        End Try

        Return mvarPivotGraphSetting

    End Function

End Class
End Namespace
