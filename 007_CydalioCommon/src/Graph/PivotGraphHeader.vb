' Keeps a pivot graph header made of one style part and one title part, held under an XML element
' of the setting's document or read from an XML node. The element-based constructor finds the
' PivotGraphStyle and PivotGraphTitle children under the root, appends any that are missing, wraps
' each in its object, then asks the shared PivotGraphSetting to save its document. BuildString
' writes both parts out as a string, and ParserXMLNode reads such a node back in, replacing both
' parts. The style and title properties create bare parts on first access when none exist, so they
' never return Nothing.
Imports System.Xml
Imports System.Text

Namespace Graph
    Public Class PivotGraphHeader
        Implements IPivotGraphHeader

        ''' <summary>
        ''' Element whose children store the style and title; it stays Nothing when the object is
        ''' built with the one-argument constructor.
        ''' </summary>
        Private mvarItemRoot As System.Xml.XmlElement
        ''' <summary>
        ''' Owner passed on to every child part and asked to save after each initialisation.
        ''' </summary>
        Private mvarPivotGraphSetting As PivotGraphSetting
        Private mvarPivotGraphStyle As PivotGraphStyle
        Private mvarPivotGraphTitle As PivotGraphTitle

        ''' <summary>
        ''' With no root element yet, InitialiseDocument's try block gives up at the first use of
        ''' the root, leaving both parts unset until the properties create them, but SaveDocument
        ''' still runs.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting)
            mvarPivotGraphStyle = Nothing
            mvarPivotGraphTitle = Nothing

            mvarPivotGraphSetting = MyPivotGraphSetting
            InitialiseDocument()

        End Sub

        ''' <summary>
        ''' The chained constructor initialises once without a root; the root must be assigned
        ''' before the second InitialiseDocument call, which binds the parts to XML. SaveDocument
        ''' therefore runs twice.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting, ByVal MyItemRoot As System.Xml.XmlElement)
            Me.New(MyPivotGraphSetting)
            mvarItemRoot = MyItemRoot
            InitialiseDocument()
        End Sub

        ''' <summary>
        ''' Goes through the public properties, so a missing style or title is created first and
        ''' then cloned against the new setting. The copy has no item root.
        ''' </summary>
        Friend Function Clone(ByRef MyPivotGraphSetting As PivotGraphSetting) As PivotGraphHeader

            Dim clonedHeader As PivotGraphHeader = New PivotGraphHeader(MyPivotGraphSetting)
            clonedHeader.mvarPivotGraphStyle = CType(Me.PivotGraphStyle, PivotGraphStyle).Clone(MyPivotGraphSetting)
            clonedHeader.mvarPivotGraphTitle = CType(Me.PivotGraphTitle, PivotGraphTitle).Clone(MyPivotGraphSetting)

            Return clonedHeader
        End Function

        ''' <summary>
        ''' For a root whose owner document is not Nothing, both fields end up bound to child
        ''' elements. For example, a root holding only a PivotGraphStyle element gets that style
        ''' bound in the loop, and a new PivotGraphTitle element is appended afterwards. Any
        ''' exception is swallowed, and the save still happens.
        ''' </summary>
        Private Sub InitialiseDocument()
            Try
                Dim MyXmlReplaceElement As Xml.XmlElement
                ' An empty root is seeded with both child elements, which the loop below then
                ' binds.
                If mvarItemRoot.ChildNodes.Count <= 0 AndAlso Not mvarItemRoot.OwnerDocument Is Nothing Then

                    MyXmlReplaceElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphStyle).Name)
                    mvarItemRoot.AppendChild(MyXmlReplaceElement)

                    MyXmlReplaceElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphTitle).Name)
                    mvarItemRoot.AppendChild(MyXmlReplaceElement)

                End If

                If mvarItemRoot.ChildNodes.Count > 0 Then

                    ' When two children have the same name, the later one replaces the earlier
                    ' binding; children with other names are skipped.
                    For Each c As System.Xml.XmlElement In mvarItemRoot.ChildNodes
                        Dim blnGetData As Boolean
                        blnGetData = c.Name = GetType(PivotGraphStyle).Name
                        If blnGetData = True Then
                            mvarPivotGraphStyle = New PivotGraphStyle(Me.PivotGraphSetting, c, "")
                            Continue For
                        End If
                        blnGetData = c.Name = GetType(PivotGraphTitle).Name
                        If blnGetData = True Then
                            mvarPivotGraphTitle = New PivotGraphTitle(Me.PivotGraphSetting, c)
                            Continue For
                        End If
                    Next
                End If

                ' The fallback steps cover a non-empty root that lacks one of the two children.
                If mvarPivotGraphStyle Is Nothing AndAlso Not mvarItemRoot.OwnerDocument Is Nothing Then
                    MyXmlReplaceElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphStyle).Name)
                    mvarItemRoot.AppendChild(MyXmlReplaceElement)
                    mvarPivotGraphStyle = New PivotGraphStyle(Me.PivotGraphSetting, MyXmlReplaceElement, "")
                End If

                If mvarPivotGraphTitle Is Nothing AndAlso Not mvarItemRoot.OwnerDocument Is Nothing Then
                    MyXmlReplaceElement = mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphTitle).Name)
                    mvarItemRoot.AppendChild(MyXmlReplaceElement)
                    mvarPivotGraphTitle = New PivotGraphTitle(Me.PivotGraphSetting, MyXmlReplaceElement)
                End If
            Catch ex As Exception
            End Try

            mvarPivotGraphSetting.SaveDocument()

        End Sub

        Public ReadOnly Property PivotGraphSetting As PivotGraphSetting Implements IPivotGraphHeader.PivotGraphSetting
            Get
                PivotGraphSetting = mvarPivotGraphSetting
            End Get
        End Property


        Public ReadOnly Property PivotGraphStyle As PivotGraphStyle Implements IPivotGraphHeader.PivotGraphStyle
            Get

                If mvarPivotGraphStyle Is Nothing Then
                    mvarPivotGraphStyle = New PivotGraphStyle(Me.PivotGraphSetting)
                End If
                PivotGraphStyle = mvarPivotGraphStyle

            End Get
        End Property


        Public ReadOnly Property PivotGraphTitle As PivotGraphTitle Implements IPivotGraphHeader.PivotGraphTitle
            Get
                Dim blnEmpty As Boolean
                blnEmpty = mvarPivotGraphTitle Is Nothing
                If blnEmpty = True Then
                    mvarPivotGraphTitle = New PivotGraphTitle(Me.PivotGraphSetting)
                End If
                PivotGraphTitle = mvarPivotGraphTitle
            End Get
        End Property

        Public Function BuildString() As String

            Dim rval As System.Text.StringBuilder

            rval = New StringBuilder(String.Empty)

            ' Tags come from the runtime type name and the child text sits in CDATA, not escaped.
            ' If the style gives "a" and the title gives "b", the result is
            ' <PivotGraphHeader><PivotGraphStyle><![CDATA[a]]></PivotGraphStyle><PivotGraphTitle><![CDATA[b]]></PivotGraphTitle></PivotGraphHeader>.
            rval.Append(Replace("<@Type>", "@Type", Me.GetType().Name))
            rval.Append(Replace("<PivotGraphStyle><![CDATA[XXX]]></PivotGraphStyle>", "XXX", Me.PivotGraphStyle.BuildString()))
            rval.Append(Replace("<PivotGraphTitle><![CDATA[XXX]]></PivotGraphTitle>", "XXX", Me.PivotGraphTitle.BuildString()))
            rval.Append(Replace("</@Type>", "@Type", Me.GetType().Name))

            BuildString = rval.ToString
        End Function

        ''' <summary>
        ''' Both parts are cleared first, so a rejected node leaves them Nothing until the
        ''' properties recreate blank ones.
        ''' </summary>
        Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean

            mvarPivotGraphStyle = Nothing
            mvarPivotGraphTitle = Nothing

            If MySourceNode Is Nothing Then
                ParserXMLNode = False
                Exit Function
            End If
            ' The node name must equal this object's runtime type name.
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

            Try
                ' Each recognised child is parsed into a fresh part, which is kept only if its own
                ' parse returns True.
                For Each d As XmlNode In MySourceNode.ChildNodes
                    Select Case d.Name
                        Case GetType(PivotGraphStyle).Name
                            Dim mChartStyle As New PivotGraphStyle(Me.PivotGraphSetting)
                            If mChartStyle.ParserXMLNode(d) = True Then
                                mvarPivotGraphStyle = mChartStyle
                            End If

                        Case GetType(PivotGraphTitle).Name
                            Dim mChartTitle As New PivotGraphTitle(Me.PivotGraphSetting)
                            If mChartTitle.ParserXMLNode(d) = True Then
                                mvarPivotGraphTitle = mChartTitle
                            End If
                    End Select
                Next
            Catch ex As Exception
            End Try

            ' Returns True only when both a style and a title were parsed successfully.
            Dim blnEmpty As Boolean
            blnEmpty = Me.mvarPivotGraphStyle Is Nothing
            If blnEmpty = True Then
                ParserXMLNode = False
                Exit Function
            End If

            blnEmpty = Me.mvarPivotGraphTitle Is Nothing
            If blnEmpty = True Then
                ParserXMLNode = False
                Exit Function
            End If

            ParserXMLNode = True
        End Function

    End Class

End Namespace
