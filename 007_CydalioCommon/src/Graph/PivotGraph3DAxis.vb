' Models one axis of a 3D pivot graph as two parts, an axis-property object and a major-grid
' object, both tied to one shared PivotGraph3DSetting. When built over an XML element, the class
' finds or creates a child element for each part, wraps each one, and then asks the setting to
' save its document. BuildString writes both parts inside one wrapping tag, each part's own string
' held in a CDATA section. ParserXMLNode rebuilds both parts from the children of a node. Clone
' copies both parts onto a new instance tied to the setting it is given.
Namespace Graph
''' <summary> 
''' Summary of PivotGraph3DAxis.
''' </summary>
Public Class PivotGraph3DAxis
    Implements IPivotGraph3DAxis

    ''' <summary>
    ''' XML element that holds this axis's child elements; only the two-argument constructor sets
    ''' it, so instances from the one-argument constructor or from Clone have none.
    ''' </summary>
    Private mvarItemRoot As System.Xml.XmlElement
    Private mvarPivotGraph3DSetting As PivotGraph3DSetting
    Private mvarPivotGraph3DAxisProperty As PivotGraph3DAxisProperty
    Private mvarPivotGraph3DMajorGrid As PivotGraph3DMajorGrid

#Region "  Constructors & Destructors  "
    ''' <summary>
    ''' Leaves both parts unset; the PivotGraph3DMajorGrid and PivotGraph3DAxisProperty getters
    ''' create them on first use.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting)
        MyBase.New()
        mvarPivotGraph3DAxisProperty = Nothing
        mvarPivotGraph3DMajorGrid = Nothing
        mvarPivotGraph3DSetting = MyPivotGraphSetting
    End Sub

    ''' <summary>
    ''' The setting must be stored by Me.New before InitialiseDocument runs, because that method
    ''' hands Me.PivotGraph3DSetting to each part and calls SaveDocument on it.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphSetting As PivotGraph3DSetting, ByVal MyItemRoot As System.Xml.XmlElement)
        Me.New(MyPivotGraphSetting)
        mvarItemRoot = MyItemRoot
        InitialiseDocument()
    End Sub
#End Region

#Region "  Public Functions  "
    ''' <summary>
    ''' Reads the parts through the properties rather than the fields, so a part that this instance
    ''' has not built yet is created before it is cloned.
    ''' </summary>
    Public Function Clone(ByRef MyPivotGraphSetting As PivotGraph3DSetting) As Cydalio.Common.Graph.PivotGraph3DAxis
        Dim rtnPivotGraph3DAxis As Cydalio.Common.Graph.PivotGraph3DAxis

        rtnPivotGraph3DAxis = New PivotGraph3DAxis(MyPivotGraphSetting)

        rtnPivotGraph3DAxis.mvarPivotGraph3DAxisProperty = CType(Me.PivotGraph3DAxisProperty, PivotGraph3DAxisProperty).Clone(MyPivotGraphSetting)
        rtnPivotGraph3DAxis.mvarPivotGraph3DMajorGrid = CType(Me.PivotGraph3DMajorGrid, PivotGraph3DMajorGrid).Clone(MyPivotGraphSetting)

        Return rtnPivotGraph3DAxis
    End Function
#End Region

#Region "  Save Relaed Functions  "
    Private Sub InitialiseDocument()
        Dim rtnXmlElement As System.Xml.XmlElement
        Dim MyTagName As String

        Try
            ' An empty root that belongs to a document is seeded with one element per part, so the
            ' loop below finds and wraps both.
            If mvarItemRoot.ChildNodes.Count <= 0 AndAlso mvarItemRoot.OwnerDocument IsNot Nothing Then
                rtnXmlElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraph3DAxisProperty).Name), System.Xml.XmlElement)
                mvarItemRoot.AppendChild(rtnXmlElement)
                rtnXmlElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraph3DMajorGrid).Name), System.Xml.XmlElement)
                mvarItemRoot.AppendChild(rtnXmlElement)
            End If

            If mvarItemRoot.ChildNodes.Count > 0 Then
                ' Children are matched by element name; if two children share a part's name, the
                ' later one replaces the earlier wrapper. An exception anywhere in the Try block
                ' is caught and ignored, and control moves on to SaveDocument.
                For Each rtnXmlElement In mvarItemRoot.ChildNodes
                    MyTagName = rtnXmlElement.Name
                    Select Case MyTagName
                        Case GetType(PivotGraph3DMajorGrid).Name
                            mvarPivotGraph3DMajorGrid = New PivotGraph3DMajorGrid(Me.PivotGraph3DSetting, rtnXmlElement, "")
                        Case GetType(PivotGraph3DAxisProperty).Name
                            mvarPivotGraph3DAxisProperty = New PivotGraph3DAxisProperty(Me.PivotGraph3DSetting, rtnXmlElement, "")
                    End Select
                Next
            End If
            ' Covers a root that already had children but none named for this part: a new element
            ' is appended and wrapped, so both parts end up backed by XML whenever the root has an
            ' owner document.
            If mvarPivotGraph3DAxisProperty Is Nothing AndAlso mvarItemRoot.OwnerDocument IsNot Nothing Then
                rtnXmlElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraph3DAxisProperty).Name), System.Xml.XmlElement)
                mvarItemRoot.AppendChild(rtnXmlElement)
                mvarPivotGraph3DAxisProperty = New PivotGraph3DAxisProperty(Me.PivotGraph3DSetting, rtnXmlElement, "")
            End If
            If mvarPivotGraph3DMajorGrid Is Nothing AndAlso mvarItemRoot.OwnerDocument IsNot Nothing Then
                rtnXmlElement = CType(mvarItemRoot.OwnerDocument.CreateElement(GetType(PivotGraph3DMajorGrid).Name), System.Xml.XmlElement)
                mvarItemRoot.AppendChild(rtnXmlElement)
                mvarPivotGraph3DMajorGrid = New PivotGraph3DMajorGrid(Me.PivotGraph3DSetting, rtnXmlElement, "")
            End If
        Catch MyException As Exception
        End Try
        ' Runs whether or not the Try block threw, so the setting's document is saved after every
        ' initialisation.
        Me.PivotGraph3DSetting.SaveDocument()
    End Sub
#End Region

    Public ReadOnly Property PivotGraph3DSetting() As Cydalio.Common.Graph.PivotGraph3DSetting Implements IPivotGraph3DAxis.PivotGraph3DSetting
        Get
            Return mvarPivotGraph3DSetting
        End Get
    End Property

    ''' <summary>
    ''' Created on demand with the one-argument constructor, so a grid made here is not linked to
    ''' any XML element.
    ''' </summary>
    Public ReadOnly Property PivotGraph3DMajorGrid() As Cydalio.Common.Graph.PivotGraph3DMajorGrid Implements IPivotGraph3DAxis.PivotGraph3DMajorGrid
        Get
            If (mvarPivotGraph3DMajorGrid Is Nothing) Then
                mvarPivotGraph3DMajorGrid = New PivotGraph3DMajorGrid(Me.PivotGraph3DSetting)
            End If
            Return mvarPivotGraph3DMajorGrid
        End Get
    End Property

    ''' <summary>
    ''' Same lazy creation as the grid getter, with no XML element behind it.
    ''' </summary>
    Public ReadOnly Property PivotGraph3DAxisProperty() As Cydalio.Common.Graph.PivotGraph3DAxisProperty Implements IPivotGraph3DAxis.PivotGraph3DAxisProperty
        Get
            If (mvarPivotGraph3DAxisProperty Is Nothing) Then
                mvarPivotGraph3DAxisProperty = New PivotGraph3DAxisProperty(Me.PivotGraph3DSetting)
            End If
            Return mvarPivotGraph3DAxisProperty
        End Get
    End Property

#Region "  Public Functions  "
    ''' <summary>
    ''' With no tag name the wrapper is the class name, for example
    ''' "&lt;PivotGraph3DAxis&gt;...&lt;/PivotGraph3DAxis&gt;"; with "XAxis" it becomes
    ''' "&lt;XAxis&gt;...&lt;/XAxis&gt;". The part names inside stay fixed whatever tag is passed.
    ''' </summary>
    Public Function BuildString(Optional ByVal MyTagName As String = "") As String Implements IPivotGraph3DAxis.BuildString
        Dim rtnString As String
        Dim strBuilder As System.Text.StringBuilder

        '0. Start Tag
        strBuilder = New System.Text.StringBuilder(String.Empty)
        ' Reading the parts through the properties below means a missing part is created and
        ' written out, so the output always contains both sections.
        If (String.IsNullOrEmpty(MyTagName)) Then
            strBuilder.Append(Replace("<@Type>", "@Type", Me.GetType.Name))
        Else
            strBuilder.Append(Replace("<@Type>", "@Type", MyTagName))
        End If

        '1. Add PivotGraph3DAxisProperty
        strBuilder.Append(Replace("<PivotGraph3DAxisProperty><![CDATA[XXX]]></PivotGraph3DAxisProperty>", "XXX", CType(Me.PivotGraph3DAxisProperty, PivotGraph3DAxisProperty).BuildString()))

        '2. Add PivotGraph3DMajorGrid
        strBuilder.Append(Replace("<PivotGraph3DMajorGrid><![CDATA[XXX]]></PivotGraph3DMajorGrid>", "XXX", CType(Me.PivotGraph3DMajorGrid, PivotGraph3DMajorGrid).BuildString()))

        '3. End Tag
        If (String.IsNullOrEmpty(MyTagName)) Then
            ' The closing tag is chosen by the same test as the opening tag, so the two always
            ' match.
            strBuilder.Append(Replace("</@Type>", "@Type", Me.GetType.Name))
        Else
            strBuilder.Append(Replace("</@Type>", "@Type", MyTagName))
        End If
        rtnString = CType(strBuilder.ToString, String)
        Return rtnString
    End Function

    ''' <summary>
    ''' 解析XML Node
    ''' </summary> 
    Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean Implements IPivotGraph3DAxis.ParserXMLNode
        Dim rtnBoolean As Boolean
        Dim CurrentNode As System.Xml.XmlNode
        Dim MyTagName As String
        Dim MySetting As PivotGraph3DSetting
        Dim TempPivotGraph3DAxisProperty As PivotGraph3DAxisProperty
        Dim TempPivotGraph3DMajorGrid As PivotGraph3DMajorGrid

        ' Both parts are cleared before any check, so a False result leaves the axis with no
        ' parts, and the getters will later hand out new defaults.
        mvarPivotGraph3DAxisProperty = Nothing
        mvarPivotGraph3DMajorGrid = Nothing
        Try
            If MySourceNode Is Nothing Then
                rtnBoolean = False
                Return rtnBoolean
            End If

            If MySourceNode.ChildNodes Is Nothing Then
                rtnBoolean = False
                Return rtnBoolean
            End If

            If MySourceNode.ChildNodes.Count <= 0 Then
                rtnBoolean = False
                Return rtnBoolean
            End If

            ' A child whose part fails its own ParserXMLNode is skipped and leaves any earlier
            ' result for that part in place; a later matching child that parses replaces it.
            ' Unknown names are ignored.
            For Each CurrentNode In MySourceNode.ChildNodes
                MyTagName = CurrentNode.Name
                Select Case MyTagName
                    Case GetType(PivotGraph3DAxisProperty).Name
                        MySetting = Me.PivotGraph3DSetting
                        TempPivotGraph3DAxisProperty = New PivotGraph3DAxisProperty(MySetting)
                        If (TempPivotGraph3DAxisProperty.ParserXMLNode(CurrentNode) = True) Then
                            mvarPivotGraph3DAxisProperty = TempPivotGraph3DAxisProperty
                        Else
                            GoTo ContinueNext
                        End If
                    Case GetType(PivotGraph3DMajorGrid).Name
                        MySetting = Me.PivotGraph3DSetting
                        TempPivotGraph3DMajorGrid = New PivotGraph3DMajorGrid(MySetting)
                        If (TempPivotGraph3DMajorGrid.ParserXMLNode(CurrentNode) = True) Then
                            mvarPivotGraph3DMajorGrid = TempPivotGraph3DMajorGrid
                        Else
                            GoTo ContinueNext
                        End If
                    Case Else
                        GoTo ContinueNext
                End Select
ContinueNext:
            Next
        Catch MyException As System.Exception
        End Try

        ' Returns True only when both parts were parsed successfully, whatever order they appeared
        ' in.
        If (mvarPivotGraph3DAxisProperty Is Nothing) Then
            rtnBoolean = False
            Return rtnBoolean
        End If
        If (mvarPivotGraph3DMajorGrid Is Nothing) Then
            rtnBoolean = False
            Return rtnBoolean
        End If
        rtnBoolean = True
        Return rtnBoolean
    End Function
#End Region

End Class
End Namespace
