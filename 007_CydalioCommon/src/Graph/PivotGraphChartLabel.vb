' Holds a chart label's style and label-property settings, kept as child elements of one XML
' element inside a shared settings document. The constructor that takes an element reads or
' creates both children through InitialiseDocument and then saves the settings document.
' BuildString writes both parts into a string under an element named after the runtime type.
' ParserXMLNode reads such a node back and replaces both parts. Clone copies both parts onto
' another settings object, and the two properties create an empty part whenever one is missing.
Imports System.Text
Imports System.Xml

Namespace Graph
Public Class PivotGraphChartLabel
    Implements IPivotGraphChartLabel

    Private mvarItemRoot As XmlElement
    Private mvarPivotGraphSetting As PivotGraphSetting
    Private mvarPivotGraphStyle As PivotGraphStyle
    Private mvarPivotGraphLabelProperty As PivotGraphLabelProperty

    ''' <summary>
    ''' Default style handed to every PivotGraphStyle built in InitialiseDocument, written as
    ''' semicolon-separated Name:Value pairs.
    ''' </summary>
    Private Const CP_STYLE As String = "BackColor1:11974253;" & _
                    "BackColor2:16119285;FontFamily:Tahoma;FontSize:8;" & _
                    "FontStyle:Regular;GraphicsUnit:Point;ForeColor:0;" & _
                    "BorderColor:11829830;BorderWidth:1;Gradient:3;" & _
                    "Hatch:-1;Horizontal:0;Vertical:0;Rotation:0;BorderStyle:3;"

    ''' <summary>
    ''' Both parts start as Nothing and the element stays unset, so the properties create each part
    ''' without XML when it is first read.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting)

        ' Set up the basic connections (private variables)
        mvarPivotGraphSetting = MyPivotGraphSetting
        mvarPivotGraphStyle = Nothing
        mvarPivotGraphLabelProperty = Nothing

    End Sub

    ''' <summary>
    ''' Binds to the given element and fills it at once. If MyItemRoot is Nothing,
    ''' InitialiseDocument swallows the resulting exception and still saves the settings document.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting, _
                    ByVal MyItemRoot As XmlElement)

        ' Set up the basic connections (private variables)
        mvarPivotGraphSetting = MyPivotGraphSetting
        mvarPivotGraphStyle = Nothing
        mvarPivotGraphLabelProperty = Nothing
        mvarItemRoot = MyItemRoot
        InitialiseDocument()

    End Sub

    ''' <summary>
    ''' Reads go through the properties rather than the fields, so a missing part is created before
    ''' cloning and the copy always has both. The copy is bound to MyPivotGraphSetting and has no
    ''' XML element.
    ''' </summary>
    Friend Function Clone(ByRef MyPivotGraphSetting As PivotGraphSetting) _
            As PivotGraphChartLabel

        Dim RetItem As PivotGraphChartLabel

        RetItem = New PivotGraphChartLabel(MyPivotGraphSetting)
        RetItem.mvarPivotGraphStyle = _
                CType(PivotGraphStyle, PivotGraphStyle).Clone(MyPivotGraphSetting)
        RetItem.mvarPivotGraphLabelProperty = _
                CType(PivotGraphLabelProperty, PivotGraphLabelProperty).Clone(MyPivotGraphSetting)
        Clone = RetItem

    End Function

    ''' <summary>
    ''' Works in three steps. An element with no children that belongs to a document first gets one
    ''' empty child per part. Each child element whose name matches a part's type name then builds
    ''' that part over the child. If several children match, the last one wins. Any part still
    ''' missing then gets a freshly appended child. The settings document is saved afterwards, even
    ''' when an exception was swallowed.
    ''' </summary>
    Private Sub InitialiseDocument()

        Dim TempItem As XmlElement
        Dim Children As System.Collections.IEnumerator

        ' This is used to take an XML Node and then to parse it into
        ' this class
        Try

            ' Check to see if we have previously built the tree.
            If mvarItemRoot.ChildNodes.Count <= 0 And mvarItemRoot.OwnerDocument IsNot Nothing Then
                TempItem = mvarItemRoot.OwnerDocument.CreateElement( _
                                    GetType(PivotGraphStyle).Name)
                mvarItemRoot.AppendChild(TempItem)

                TempItem = mvarItemRoot.OwnerDocument.CreateElement( _
                                    GetType(PivotGraphLabelProperty).Name)
                mvarItemRoot.AppendChild(TempItem)

            End If

            ' Initialise the base items
            If mvarItemRoot.ChildNodes.Count > 0 Then

                Children = mvarItemRoot.ChildNodes.GetEnumerator
                Do While Children.MoveNext()
                    ' A child that is not an element, such as a comment, fails this cast. The
                    ' exception ends the loop and also skips the fallback creation below, so a
                    ' part can stay Nothing until a property creates it.
                    TempItem = CType(Children.Current, XmlElement)

                    ' Import settings if they have them
                    If TempItem.Name = GetType(PivotGraphLabelProperty).Name Then
                        mvarPivotGraphLabelProperty = New PivotGraphLabelProperty(PivotGraphSetting, _
                                        TempItem)

                    ElseIf TempItem.Name = GetType(PivotGraphStyle).Name Then

                        ' Only parts built from XML receive CP_STYLE as their default style.
                        mvarPivotGraphStyle = New PivotGraphStyle(PivotGraphSetting, _
                                        TempItem, CP_STYLE)
                    End If
                Loop
            End If

            ' Set the properties to something 'sensible' is there aren't any.
            If mvarPivotGraphStyle Is Nothing And mvarItemRoot.OwnerDocument IsNot Nothing Then
                TempItem = mvarItemRoot.OwnerDocument.CreateElement( _
                                    GetType(PivotGraphStyle).Name)
                mvarItemRoot.AppendChild(TempItem)
                mvarPivotGraphStyle = New PivotGraphStyle(PivotGraphSetting, _
                                    TempItem, CP_STYLE)
            End If

            ' CreateElement needs an owner document, so without one no fallback part is built
            ' here.
            If mvarPivotGraphLabelProperty Is Nothing And _
                                    mvarItemRoot.OwnerDocument IsNot Nothing Then
                TempItem = mvarItemRoot.OwnerDocument.CreateElement( _
                                    GetType(PivotGraphLabelProperty).Name)
                mvarItemRoot.AppendChild(TempItem)
                mvarPivotGraphLabelProperty = New PivotGraphLabelProperty(PivotGraphSetting, _
                                    TempItem)
            End If

        Catch ex As Exception

        End Try

        ' Save the document
        PivotGraphSetting.SaveDocument()

    End Sub

    Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting _
                                Implements IPivotGraphChartLabel.PivotGraphSetting
        Get
            PivotGraphSetting = mvarPivotGraphSetting
        End Get
    End Property

    ''' <summary>
    ''' Never returns Nothing. A missing style is replaced by one built only from the settings, with
    ''' no XML element and no CP_STYLE.
    ''' </summary>
    Public ReadOnly Property PivotGraphStyle() As PivotGraphStyle _
                            Implements IPivotGraphChartLabel.PivotGraphStyle
        Get
            If mvarPivotGraphStyle Is Nothing Then
                mvarPivotGraphStyle = New PivotGraphStyle(PivotGraphSetting)
            End If
            PivotGraphStyle = mvarPivotGraphStyle
        End Get
    End Property

    ''' <summary>
    ''' Never returns Nothing, creating the part the same way as the style property when absent.
    ''' </summary>
    Public ReadOnly Property PivotGraphLabelProperty() As PivotGraphLabelProperty _
                            Implements IPivotGraphChartLabel.PivotGraphLabelProperty
        Get
            If mvarPivotGraphLabelProperty Is Nothing Then
                mvarPivotGraphLabelProperty = New PivotGraphLabelProperty(PivotGraphSetting)
            End If
            PivotGraphLabelProperty = mvarPivotGraphLabelProperty
        End Get
    End Property

    ''' <summary>
    ''' For this class the result looks like
    ''' &lt;PivotGraphChartLabel&gt;&lt;PivotGraphStyle&gt;&lt;![CDATA[style]]&gt;&lt;/PivotGraphStyle&gt;&lt;PivotGraphLabelProperty&gt;&lt;![CDATA[props]]&gt;&lt;/PivotGraphLabelProperty&gt;&lt;/PivotGraphChartLabel&gt;.
    ''' The outer name comes from GetType, so a subclass writes its own name.
    ''' </summary>
    Public Function BuildString() As String

        Dim StrRet As StringBuilder

        StrRet = New StringBuilder(String.Empty)

        StrRet.Append(Replace("<@Type>", "@Type", Me.GetType.Name))

        StrRet.Append(Replace("<PivotGraphStyle><![CDATA[XXX]]></PivotGraphStyle>", _
                    "XXX", CType(PivotGraphStyle, PivotGraphStyle).BuildString()))

        StrRet.Append(Replace( _
                    "<PivotGraphLabelProperty><![CDATA[XXX]]></PivotGraphLabelProperty>", _
                    "XXX", CType(PivotGraphLabelProperty, PivotGraphLabelProperty).BuildString()))

        StrRet.Append(Replace("</@Type>", "@Type", Me.GetType.Name))

        ' return the final string
        BuildString = StrRet.ToString()
    End Function


    ''' <summary>
    ''' Both parts are cleared before any check. A rejected node therefore leaves them Nothing, and
    ''' the next property read creates empty parts. The function returns True only when the node
    ''' carries this type's name and both parts parse.
    ''' </summary>
    Public Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean

        Dim Temp As XmlNode
        Dim TempPivotGraphStyle As PivotGraphStyle
        Dim TempPivotGraphLabelProperty As PivotGraphLabelProperty
        Dim Children As System.Collections.IEnumerator
        Dim sName As String

        mvarPivotGraphStyle = Nothing
        mvarPivotGraphLabelProperty = Nothing

        Try

            ' Check to see if this is the correct node (i.e. it has a child
            ' and it's name equals the name of this class.
            If MySourceNode Is Nothing Then
                ParserXMLNode = False
                Exit Function
            End If

            ' The node must be named after the runtime type, which matches the outer element
            ' BuildString writes.
            If Not MySourceNode.Name.Equals(Me.GetType.Name) Then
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

            Children = MySourceNode.ChildNodes.GetEnumerator
            ' Children with other names are ignored. A part is kept only when its own
            ' ParserXMLNode returns True, and a later valid child of the same name replaces an
            ' earlier one.
            Do While Children.MoveNext()

                ' Get the name of the current node and check it against
                ' the known child items
                Temp = CType(Children.Current, XmlNode)
                sName = Temp.Name

                If sName = GetType(PivotGraphStyle).Name Then
                    TempPivotGraphStyle = New PivotGraphStyle(PivotGraphSetting)
                    If TempPivotGraphStyle.ParserXMLNode(Temp) = True Then
                        mvarPivotGraphStyle = TempPivotGraphStyle
                    End If

                ElseIf sName = GetType(PivotGraphLabelProperty).Name Then
                    TempPivotGraphLabelProperty = New PivotGraphLabelProperty( _
                            PivotGraphSetting)
                    If TempPivotGraphLabelProperty.ParserXMLNode(Temp) = True Then
                        mvarPivotGraphLabelProperty = TempPivotGraphLabelProperty
                    End If

                End If
            Loop

        Catch ex As Exception
        End Try

        ' Also reached when the loop throws, so parts parsed before the exception are kept, but
        ' the result is False unless both are present.
        If mvarPivotGraphStyle Is Nothing Then
            ParserXMLNode = False
            Exit Function
        End If

        If mvarPivotGraphLabelProperty Is Nothing Then
            ParserXMLNode = False
            Exit Function
        End If

        ParserXMLNode = True

    End Function

End Class
End Namespace
