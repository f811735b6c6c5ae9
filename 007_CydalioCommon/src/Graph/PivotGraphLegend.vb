' Binds a graph legend's style and legend-property parts to a PivotGraphSetting and, optionally,
' to an XML element that stores them. The two-argument constructor finds or creates the child
' elements named after the two part types, builds both parts from them and then saves the settings
' document. The property getters create a default part whenever one is still Nothing. BuildString
' writes both parts inside a tag named after the runtime type, and ParserXMLNode reads that same
' shape back, succeeding only when both parts parse.
Namespace Graph

    Public Class PivotGraphLegend
        Implements IPivotGraphLegend


#Region " Member Variables "
        ''' <summary>
        ''' Only the two-argument constructor sets this, so it is Nothing for legends built with the
        ''' one-argument constructor or by Clone.
        ''' </summary>
        Private mvarItemRoot As System.Xml.XmlElement
        Private mvarPivotGraphSetting As PivotGraphSetting
        Private mvarPivotGraphStyle As PivotGraphStyle
        Private mvarPivotGraphLegendProperty As PivotGraphLegendProperty
#End Region

#Region " Constructors "
        ''' <summary>
        ''' Both parts start as Nothing; the property getters create defaults on first read.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting)
            MyBase.New()
            mvarPivotGraphSetting = MyPivotGraphSetting
            mvarPivotGraphStyle = Nothing
            mvarPivotGraphLegendProperty = Nothing
        End Sub

        ''' <summary>
        ''' InitialiseDocument reads mvarItemRoot, so the root must be assigned before that call.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting, ByVal MyItemRoot As System.Xml.XmlElement)
            Me.New(MyPivotGraphSetting)
            mvarItemRoot = MyItemRoot
            InitialiseDocument()
        End Sub
#End Region

#Region " Public Function "
        ''' <summary>
        ''' Reading the parts through the properties means a source part that is still Nothing is
        ''' first created as a default and then cloned. The property part is cloned against the new
        ''' legend, so it belongs to the copy.
        ''' </summary>
        Public Function Clone(ByRef MyPivotGraphSetting As PivotGraphSetting) As PivotGraphLegend

            Clone = New PivotGraphLegend(MyPivotGraphSetting)
            With Clone
                .mvarPivotGraphStyle = CType(Me.PivotGraphStyle, PivotGraphStyle).Clone(MyPivotGraphSetting)
                .mvarPivotGraphLegendProperty = CType(Me.PivotGraphLegendProperty, PivotGraphLegendProperty).Clone(Clone)
            End With

        End Function
        Private Sub InitialiseDocument()
            Dim objItemRootElement As System.Xml.XmlElement
            Dim strItemPrevName As String
            Try
                ' An empty root that has an owner document gets one empty element for each part
                ' type, so the loop below always finds both names.
                If mvarItemRoot.ChildNodes.Count <= 0 AndAlso mvarItemRoot.OwnerDocument IsNot Nothing Then
                    objItemRootElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphStyle).Name), System.Xml.XmlElement)
                    mvarItemRoot.AppendChild(objItemRootElement)
                    objItemRootElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphLegendProperty).Name), System.Xml.XmlElement)
                    mvarItemRoot.AppendChild(objItemRootElement)
                End If

                If mvarItemRoot.ChildNodes.Count > 0 Then
                    ' Children that are not elements, such as comments or text, are skipped.
                    For Each objItemRootElement In mvarItemRoot.ChildNodes.OfType(Of System.Xml.XmlElement)()
                        strItemPrevName = objItemRootElement.Name
                        If strItemPrevName = GetType(PivotGraphStyle).Name Then
                            mvarPivotGraphStyle = New PivotGraphStyle(Me.PivotGraphSetting, objItemRootElement, "")
                        ElseIf strItemPrevName = GetType(PivotGraphLegendProperty).Name Then
                            mvarPivotGraphLegendProperty = New PivotGraphLegendProperty(Me, objItemRootElement)
                        End If
                    Next
                End If

                ' Covers a root that already had children but none named after a part type; the
                ' missing part gets a new element and is bound to it.
                If mvarPivotGraphStyle Is Nothing AndAlso mvarItemRoot.OwnerDocument IsNot Nothing Then
                    objItemRootElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphStyle).Name), System.Xml.XmlElement)
                    mvarItemRoot.AppendChild(objItemRootElement)
                    mvarPivotGraphStyle = New PivotGraphStyle(Me.PivotGraphSetting, objItemRootElement, "")
                End If
                If mvarPivotGraphLegendProperty Is Nothing AndAlso mvarItemRoot.OwnerDocument IsNot Nothing Then
                    objItemRootElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraphLegendProperty).Name), System.Xml.XmlElement)
                    mvarItemRoot.AppendChild(objItemRootElement)
                    mvarPivotGraphLegendProperty = New PivotGraphLegendProperty(Me, objItemRootElement)
                End If

            Catch Ex As Exception
            End Try
            ' This runs whether the steps above succeeded or not, and it saves any elements that
            ' were appended.
            Me.PivotGraphSetting.SaveDocument()
        End Sub
#End Region

#Region " Public Properties "
        Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting Implements IPivotGraphLegend.PivotGraphSetting
            Get
                Return mvarPivotGraphSetting
            End Get
        End Property
        Public ReadOnly Property PivotGraphStyle() As PivotGraphStyle Implements IPivotGraphLegend.PivotGraphStyle
            Get
                ' A part created here is not bound to any XML element.
                If mvarPivotGraphStyle Is Nothing Then
                    mvarPivotGraphStyle = New PivotGraphStyle(Me.PivotGraphSetting)
                End If
                PivotGraphStyle = mvarPivotGraphStyle
            End Get
        End Property
        Public ReadOnly Property PivotGraphLegendProperty() As PivotGraphLegendProperty Implements IPivotGraphLegend.PivotGraphLegendProperty
            Get
                If mvarPivotGraphLegendProperty Is Nothing Then
                    mvarPivotGraphLegendProperty = New PivotGraphLegendProperty(Me)
                End If
                PivotGraphLegendProperty = mvarPivotGraphLegendProperty
            End Get
        End Property
#End Region

#Region " Public Function "
        ''' <summary>
        ''' The outer tag uses the runtime type name, so a derived type writes its own name, for
        ''' example &lt;PivotGraphLegend&gt;…&lt;/PivotGraphLegend&gt;. Each part's own string is
        ''' placed unescaped inside a CDATA section.
        ''' </summary>
        Public Function BuildString() As String
            With New System.Text.StringBuilder(String.Empty)
                .Append(Replace("<@Type>", "@Type", Me.GetType().Name))
                .Append(Replace("<PivotGraphStyle><![CDATA[XXX]]></PivotGraphStyle>", "XXX", PivotGraphStyle.BuildString))
                .Append(Replace("<PivotGraphLegendProperty><![CDATA[XXX]]></PivotGraphLegendProperty>", "XXX", PivotGraphLegendProperty.BuildString))
                .Append(Replace("</@Type>", "@Type", Me.GetType().Name))
                BuildString = .ToString
            End With
        End Function
        ''' <summary>
        ''' The input is expected in the shape BuildString writes: a node named after this runtime
        ''' type, with child nodes named PivotGraphStyle and PivotGraphLegendProperty.
        ''' </summary>
        Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean
            Dim objWorkNode As System.Xml.XmlNode
            Dim objGraphicStyleWorker As PivotGraphStyle
            Dim objGraphicLegendPropertyWorker As PivotGraphLegendProperty
            Dim strItemPrevName As String
            ' Clearing both parts first means that after a failed parse the getters hand out new
            ' defaults rather than the old parts.
            mvarPivotGraphStyle = Nothing
            mvarPivotGraphLegendProperty = Nothing
            Try
                If MySourceNode Is Nothing Then
                    ParserXMLNode = False
                    Exit Function
                End If
                If MySourceNode.Name.Equals(Me.GetType().Name) = False Then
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
                For Each objWorkNode In MySourceNode.ChildNodes
                    strItemPrevName = objWorkNode.Name
                    ' A child that fails its own parse is skipped, so an earlier good child of the
                    ' same name is kept, and a later good one replaces it.
                    If strItemPrevName = GetType(PivotGraphStyle).Name Then
                        objGraphicStyleWorker = New PivotGraphStyle(Me.PivotGraphSetting)
                        If objGraphicStyleWorker.ParserXMLNode(objWorkNode) = False Then
                            Continue For
                        End If
                        mvarPivotGraphStyle = objGraphicStyleWorker
                    ElseIf strItemPrevName = GetType(PivotGraphLegendProperty).Name Then
                        objGraphicLegendPropertyWorker = New PivotGraphLegendProperty(Me)
                        If objGraphicLegendPropertyWorker.ParserXMLNode(objWorkNode) = False Then
                            Continue For
                        End If
                        mvarPivotGraphLegendProperty = objGraphicLegendPropertyWorker
                    End If

                Next

            Catch Ex As Exception
            End Try
            ' The result is True only when both a style and a legend property were parsed. For
            ' example, a node holding only a PivotGraphStyle child returns False, leaving the
            ' style set and the legend property Nothing.
            If mvarPivotGraphStyle Is Nothing Then
                ParserXMLNode = False
                Exit Function
            End If
            If mvarPivotGraphLegendProperty Is Nothing Then
                ParserXMLNode = False
                Exit Function
            End If
            ParserXMLNode = True
        End Function
#End Region

    End Class

End Namespace
