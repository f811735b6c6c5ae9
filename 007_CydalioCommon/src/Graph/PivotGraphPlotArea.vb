' Holds the plot-area settings of a pivot graph as five parts: style, 3D view, bar, pie and fill
' style. Each part is either built over a child of one XML root element or created empty when
' first read. When given an element, InitialiseDocument seeds an empty root with one child per
' part, builds each part from the child whose name matches its type, appends elements for any part
' still missing, and then asks the owning setting to save. BuildString writes the parts out as
' nested tags with each part's text inside CDATA, and ParserXMLNode reads such a tree back,
' reporting success only when all five parts parse.
Imports System.Xml

Namespace Graph
Public Class PivotGraphPlotArea
    Implements IPivotGraphPlotArea


    ''' <summary>
    ''' Owning setting; it is handed to the style part and to Clone, and InitialiseDocument calls
    ''' SaveDocument on it after building the parts.
    ''' </summary>
    Private mvarPivotGraphSetting As PivotGraphSetting
    Private mvarPivotGraphStyle As PivotGraphStyle
    Private mvarPivotGraphPlotAreaView3D As PivotGraphPlotAreaView3D
    Private mvarPivotGraphPlotAreaBar As PivotGraphPlotAreaBar
    Private mvarPivotGraphPlotAreaPie As PivotGraphPlotAreaPie
    Private mvarPivotGraphPlotAreaFillStyle As PivotGraphPlotAreaFillStyle

    ''' <summary>
    ''' Element the parts are stored under; it stays Nothing when the one-argument constructor is
    ''' used, so that path does no XML seeding or saving.
    ''' </summary>
    Private mvarItemRoot As XmlElement

    ''' <summary>
    ''' Starts with no parts at all; each part is created lazily by its property on first read,
    ''' without an XML element behind it.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting)

        MyBase.New()
        mvarPivotGraphSetting = MyPivotGraphSetting

        mvarPivotGraphStyle = Nothing

        mvarPivotGraphPlotAreaView3D = Nothing
        mvarPivotGraphPlotAreaBar = Nothing
        mvarPivotGraphPlotAreaPie = Nothing
        mvarPivotGraphPlotAreaFillStyle = Nothing

    End Sub

    ''' <summary>
    ''' Binds to an existing element and fills it at once. If the element is Nothing, the first
    ''' ChildNodes access inside InitialiseDocument throws and the exception is swallowed, but
    ''' SaveDocument still runs.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting, ByVal MyItemRoot As System.Xml.XmlElement)
        Me.New(MyPivotGraphSetting)
        mvarItemRoot = MyItemRoot
        InitialiseDocument()
    End Sub

    ''' <summary>
    ''' Reads each part through its property, so a part that was never created is first built empty
    ''' and then cloned. The style clone is given the new setting, while the other four clones are
    ''' given the new instance as their parent. The copy has no item root, so it is not tied to any
    ''' XML element.
    ''' </summary>
    Friend Function Clone(ByRef MyPivotGraphSetting As PivotGraphSetting) As PivotGraphPlotArea
        Dim mvarNewInstance As New PivotGraphPlotArea(MyPivotGraphSetting)

        mvarNewInstance.mvarPivotGraphStyle = CType(Me.PivotGraphStyle, PivotGraphStyle).Clone(MyPivotGraphSetting)

        mvarNewInstance.mvarPivotGraphPlotAreaView3D = CType(Me.PivotGraphPlotAreaView3D, PivotGraphPlotAreaView3D).Clone(mvarNewInstance)

        mvarNewInstance.mvarPivotGraphPlotAreaBar = CType(Me.PivotGraphPlotAreaBar, PivotGraphPlotAreaBar).Clone(mvarNewInstance)

        mvarNewInstance.mvarPivotGraphPlotAreaPie = CType(Me.PivotGraphPlotAreaPie, PivotGraphPlotAreaPie).Clone(mvarNewInstance)

        mvarNewInstance.mvarPivotGraphPlotAreaFillStyle = CType(Me.PivotGraphPlotAreaFillStyle, PivotGraphPlotAreaFillStyle).Clone(mvarNewInstance)

        Return mvarNewInstance
    End Function

    ''' <summary>
    ''' Called only from the constructor that takes an element, after mvarItemRoot has been set.
    ''' </summary>
    Private Sub InitialiseDocument()
        Dim MyItemProperty As XmlElement
        Dim MyItemData As XmlElement
        Dim myElementName As String

        Try

            ' An empty root that belongs to a document gets one child per part, named after that
            ' part's type, so the scan below can build all five from XML.
            If Me.mvarItemRoot.ChildNodes.Count <= 0 AndAlso Not mvarItemRoot.OwnerDocument Is Nothing Then


                MyItemData = CType(Me.mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphStyle).Name), XmlElement)
                Me.mvarItemRoot.AppendChild(MyItemData)

                MyItemData = CType(Me.mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphPlotAreaView3D).Name), XmlElement)
                Me.mvarItemRoot.AppendChild(MyItemData)

                MyItemData = CType(Me.mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphPlotAreaBar).Name), XmlElement)
                Me.mvarItemRoot.AppendChild(MyItemData)


                MyItemData = CType(Me.mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphPlotAreaPie).Name), XmlElement)
                Me.mvarItemRoot.AppendChild(MyItemData)

                MyItemData = CType(Me.mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphPlotAreaFillStyle).Name), XmlElement)
                Me.mvarItemRoot.AppendChild(MyItemData)


            End If

            ' Children are matched by element name against the part type names. Unknown names are
            ' ignored, and if two children share a name the later one wins, because each match
            ' overwrites the field.
            If Me.mvarItemRoot.ChildNodes.Count > 0 Then

                For Each MyItemData In Me.mvarItemRoot.ChildNodes
                    myElementName = CType(MyItemData.Name, String)


                    If myElementName = GetType(PivotGraphStyle).Name Then
                        mvarPivotGraphStyle = New PivotGraphStyle(Me.PivotGraphSetting, MyItemData, "")

                    ElseIf myElementName = GetType(PivotGraphPlotAreaView3D).Name Then
                        mvarPivotGraphPlotAreaView3D = New PivotGraphPlotAreaView3D(Me, MyItemData)

                    ElseIf myElementName = GetType(PivotGraphPlotAreaBar).Name Then
                        mvarPivotGraphPlotAreaBar = New PivotGraphPlotAreaBar(Me, MyItemData)

                    ElseIf myElementName = GetType(PivotGraphPlotAreaPie).Name Then
                        mvarPivotGraphPlotAreaPie = New PivotGraphPlotAreaPie(Me, MyItemData)

                    ElseIf myElementName = GetType(PivotGraphPlotAreaFillStyle).Name Then
                        mvarPivotGraphPlotAreaFillStyle = New PivotGraphPlotAreaFillStyle(Me, MyItemData)

                    End If

                Next
            End If

            ' Covers a root that already had children but lacked some parts. For example, a root
            ' holding only PivotGraphStyle and PivotGraphPlotAreaBar ends with those two plus new
            ' elements for the 3D view, pie and fill style, appended in that order and each backed
            ' by a new part.
            If Me.mvarPivotGraphStyle Is Nothing AndAlso Not mvarItemRoot.OwnerDocument Is Nothing Then


                MyItemProperty = CType(Me.mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphStyle).Name), XmlElement)
                Me.mvarItemRoot.AppendChild(MyItemProperty)
                Me.mvarPivotGraphStyle = New PivotGraphStyle(Me.PivotGraphSetting, MyItemProperty, "")


            End If


            If Me.mvarPivotGraphPlotAreaView3D Is Nothing AndAlso Not mvarItemRoot.OwnerDocument Is Nothing Then


                MyItemProperty = CType(Me.mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphPlotAreaView3D).Name), XmlElement)
                Me.mvarItemRoot.AppendChild(MyItemProperty)
                Me.mvarPivotGraphPlotAreaView3D = New PivotGraphPlotAreaView3D(Me, MyItemProperty)


            End If

            If Me.mvarPivotGraphPlotAreaBar Is Nothing AndAlso Not mvarItemRoot.OwnerDocument Is Nothing Then


                MyItemProperty = CType(Me.mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphPlotAreaBar).Name), XmlElement)
                Me.mvarItemRoot.AppendChild(MyItemProperty)
                Me.mvarPivotGraphPlotAreaBar = New PivotGraphPlotAreaBar(Me, MyItemProperty)


            End If


            If Me.mvarPivotGraphPlotAreaPie Is Nothing AndAlso Not mvarItemRoot.OwnerDocument Is Nothing Then


                MyItemProperty = CType(Me.mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphPlotAreaPie).Name), XmlElement)
                Me.mvarItemRoot.AppendChild(MyItemProperty)
                Me.mvarPivotGraphPlotAreaPie = New PivotGraphPlotAreaPie(Me, MyItemProperty)


            End If

            ' Any exception raised in the steps above is caught and dropped, so parts not yet
            ' reached stay Nothing until their property creates an empty one.
            If Me.mvarPivotGraphPlotAreaFillStyle Is Nothing AndAlso Not mvarItemRoot.OwnerDocument Is Nothing Then


                MyItemProperty = CType(Me.mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphPlotAreaFillStyle).Name), XmlElement)
                Me.mvarItemRoot.AppendChild(MyItemProperty)
                Me.mvarPivotGraphPlotAreaFillStyle = New PivotGraphPlotAreaFillStyle(Me, MyItemProperty)


            End If
        Catch MyException As Exception
        End Try
        ' Runs outside the Try, so the document is saved in whatever state the steps above
        ' reached, including after a swallowed exception.
        Me.PivotGraphSetting.SaveDocument()
    End Sub



    Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting Implements IPivotGraphPlotArea.PivotGraphSetting
        Get
            Return Me.mvarPivotGraphSetting
        End Get
    End Property
    ''' <summary>
    ''' This and the four properties below create a missing part with its parent-only constructor,
    ''' so a part made here is not attached to mvarItemRoot.
    ''' </summary>
    Public ReadOnly Property PivotGraphStyle() As PivotGraphStyle Implements IPivotGraphPlotArea.PivotGraphStyle
        Get
            If Me.mvarPivotGraphStyle Is Nothing Then

                Me.mvarPivotGraphStyle = New PivotGraphStyle(Me.PivotGraphSetting)

            End If
            Return mvarPivotGraphStyle
        End Get
    End Property
    Public ReadOnly Property PivotGraphPlotAreaView3D() As PivotGraphPlotAreaView3D Implements IPivotGraphPlotArea.PivotGraphPlotAreaView3D
        Get
            If Me.mvarPivotGraphPlotAreaView3D Is Nothing Then
                Me.mvarPivotGraphPlotAreaView3D = New PivotGraphPlotAreaView3D(Me)

            End If
            Return Me.mvarPivotGraphPlotAreaView3D
        End Get
    End Property
    Public ReadOnly Property PivotGraphPlotAreaBar() As PivotGraphPlotAreaBar Implements IPivotGraphPlotArea.PivotGraphPlotAreaBar
        Get
            If Me.mvarPivotGraphPlotAreaBar Is Nothing Then
                Me.mvarPivotGraphPlotAreaBar = New PivotGraphPlotAreaBar(Me)
            End If
            Return Me.mvarPivotGraphPlotAreaBar
        End Get
    End Property
    Public ReadOnly Property PivotGraphPlotAreaPie() As PivotGraphPlotAreaPie Implements IPivotGraphPlotArea.PivotGraphPlotAreaPie
        Get
            If Me.mvarPivotGraphPlotAreaPie Is Nothing Then

                Me.mvarPivotGraphPlotAreaPie = New PivotGraphPlotAreaPie(Me)

            End If
            Return Me.mvarPivotGraphPlotAreaPie
        End Get
    End Property
    Public ReadOnly Property PivotGraphPlotAreaFillStyle() As PivotGraphPlotAreaFillStyle Implements IPivotGraphPlotArea.PivotGraphPlotAreaFillStyle
        Get
            If Me.mvarPivotGraphPlotAreaFillStyle Is Nothing Then
                Me.mvarPivotGraphPlotAreaFillStyle = New PivotGraphPlotAreaFillStyle(Me)
            End If
            Return Me.mvarPivotGraphPlotAreaFillStyle
        End Get
    End Property

    ''' <summary>
    ''' Produces the outer tag, then one tag per part in a fixed order, then the closing tag. For
    ''' this class the text starts with
    ''' "&lt;PivotGraphPlotArea&gt;&lt;PivotGraphStyle&gt;&lt;![CDATA[" and ends with
    ''' "&lt;/PivotGraphPlotAreaFillStyle&gt;&lt;/PivotGraphPlotArea&gt;". Each part is read through
    ''' its property, so a missing part is created and written rather than skipped.
    ''' </summary>
    Public Function BuildString() As String
        Dim MyCommandString As New System.Text.StringBuilder(String.Empty)

        ' Uses the runtime type name, which is the name ParserXMLNode checks on the source node.
        MyCommandString.Append(Replace("<@Type>", "@Type", Me.GetType.Name))
        MyCommandString.Append(Replace("<PivotGraphStyle><![CDATA[XXX]]></PivotGraphStyle>", "XXX", Me.PivotGraphStyle.BuildString))
        MyCommandString.Append(Replace("<PivotGraphPlotAreaView3D><![CDATA[XXX]]></PivotGraphPlotAreaView3D>", "XXX", Me.PivotGraphPlotAreaView3D.BuildString))
        MyCommandString.Append(Replace("<PivotGraphPlotAreaBar><![CDATA[XXX]]></PivotGraphPlotAreaBar>", "XXX", Me.PivotGraphPlotAreaBar.BuildString))
        MyCommandString.Append(Replace("<PivotGraphPlotAreaPie><![CDATA[XXX]]></PivotGraphPlotAreaPie>", "XXX", Me.PivotGraphPlotAreaPie.BuildString))
        MyCommandString.Append(Replace("<PivotGraphPlotAreaFillStyle><![CDATA[XXX]]></PivotGraphPlotAreaFillStyle>", "XXX", Me.PivotGraphPlotAreaFillStyle.BuildString))
        MyCommandString.Append(Replace("</@Type>", "@Type", Me.GetType.Name))

        Return MyCommandString.ToString

    End Function

    ''' <summary>
    ''' All five parts are cleared before anything is checked. If the source node is rejected, the
    ''' area is left empty, and later property reads rebuild blank parts.
    ''' </summary>
    Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean
        Dim MyNode As XmlNode
        Dim MyPivotGraphStyle As PivotGraphStyle
        Dim MyPivotGraphPlotAreaView3D As PivotGraphPlotAreaView3D
        Dim MyPivotGraphPlotAreaBar As PivotGraphPlotAreaBar
        Dim MyPivotGraphPlotAreaPie As PivotGraphPlotAreaPie
        Dim MyPivotGraphPlotAreaFillStyle As PivotGraphPlotAreaFillStyle
        Dim MyName As String
        Dim MyPivotGraphSetting As PivotGraphSetting
        Dim MyPivotGraphPlotArea As PivotGraphPlotArea


        Me.mvarPivotGraphStyle = Nothing
        Me.mvarPivotGraphPlotAreaView3D = Nothing
        Me.mvarPivotGraphPlotAreaBar = Nothing
        Me.mvarPivotGraphPlotAreaPie = Nothing
        Me.mvarPivotGraphPlotAreaFillStyle = Nothing


        Try
            ' Rejects a missing node, a node whose name differs from this class name, and a node
            ' with no children. These early returns still go through the clearing above.
            If MySourceNode Is Nothing Then Return False
            If Not MySourceNode.Name.Equals(Me.GetType.Name) Then Return False
            If MySourceNode.ChildNodes Is Nothing Then Return False
            If MySourceNode.ChildNodes.Count <= 0 Then Return False


            ' Each recognised child is parsed into a fresh part. That part replaces the field only
            ' if its own ParserXMLNode returns True, so a failed child leaves the field Nothing.
            ' If an element name repeats, a later successful parse replaces an earlier one.
            For Each MyNode In MySourceNode.ChildNodes
                MyName = CType(MyNode.Name, String)

                If MyName = GetType(PivotGraphStyle).Name Then
                    MyPivotGraphSetting = Me.PivotGraphSetting
                    MyPivotGraphStyle = New PivotGraphStyle(MyPivotGraphSetting)
                    If MyPivotGraphStyle.ParserXMLNode(MyNode) Then
                        mvarPivotGraphStyle = MyPivotGraphStyle
                    End If
                ElseIf MyName = GetType(PivotGraphPlotAreaView3D).Name Then
                    MyPivotGraphPlotArea = Me
                    MyPivotGraphPlotAreaView3D = New PivotGraphPlotAreaView3D(MyPivotGraphPlotArea)
                    If MyPivotGraphPlotAreaView3D.ParserXMLNode(MyNode) Then
                        mvarPivotGraphPlotAreaView3D = MyPivotGraphPlotAreaView3D
                    End If
                ElseIf MyName = GetType(PivotGraphPlotAreaBar).Name Then
                    MyPivotGraphPlotArea = Me
                    MyPivotGraphPlotAreaBar = New PivotGraphPlotAreaBar(MyPivotGraphPlotArea)
                    If MyPivotGraphPlotAreaBar.ParserXMLNode(MyNode) Then
                        mvarPivotGraphPlotAreaBar = MyPivotGraphPlotAreaBar
                    End If
                ElseIf MyName = GetType(PivotGraphPlotAreaPie).Name Then
                    MyPivotGraphPlotArea = Me
                    MyPivotGraphPlotAreaPie = New PivotGraphPlotAreaPie(MyPivotGraphPlotArea)
                    If MyPivotGraphPlotAreaPie.ParserXMLNode(MyNode) Then
                        mvarPivotGraphPlotAreaPie = MyPivotGraphPlotAreaPie
                    End If
                ElseIf MyName = GetType(PivotGraphPlotAreaFillStyle).Name Then
                    MyPivotGraphPlotArea = Me
                    MyPivotGraphPlotAreaFillStyle = New PivotGraphPlotAreaFillStyle(MyPivotGraphPlotArea)
                    If MyPivotGraphPlotAreaFillStyle.ParserXMLNode(MyNode) Then
                        mvarPivotGraphPlotAreaFillStyle = MyPivotGraphPlotAreaFillStyle
                    End If
                End If
            Next


        Catch ex As Exception

        End Try

        ' These checks run even after a swallowed exception. The result is True only when all five
        ' parts were set; for example, a tree without its pie element returns False, although the
        ' four parts that did parse stay assigned.
        If mvarPivotGraphStyle Is Nothing Then Return False
        If mvarPivotGraphPlotAreaView3D Is Nothing Then Return False
        If mvarPivotGraphPlotAreaBar Is Nothing Then Return False
        If mvarPivotGraphPlotAreaPie Is Nothing Then Return False
        If mvarPivotGraphPlotAreaFillStyle Is Nothing Then Return False

        Return True

    End Function

End Class
End Namespace
