' Holds one pivot graph chart made of a style, two chart groups and two data series. It moves that
' chart between three forms: parts bound to children of an XML item root, a tagged string from
' BuildString, and a node read back by ParserXMLNode. InitialiseDocument walks the item root's
' children by element name to build the parts and adds a PivotGraphStyle element when none exists.
' It then asks the shared PivotGraphSetting to save its document. Each part's property creates a
' blank part on first read, so BuildString and Clone always have all five parts to work with.
Option Explicit On
Option Strict On
Imports System.Xml

Namespace Graph
Public Class PivotGraphChart
    Implements IPivotGraphChart

#Region " Member Variables "
    ''' <summary>
    ''' XML element whose child elements, named PivotGraphStyle, PivotGraphChartGroup0/1 and
    ''' ChartDataSeries0/1, back the parts; it stays Nothing when only the first constructor runs.
    ''' </summary>
    Private mvarItemRoot As XmlElement

    'Instance
    Private mvarPivotGraphSetting As PivotGraphSetting
    Private mvarPivotGraphStyle As PivotGraphStyle

    Private mvarPivotGraphChartGroup0 As PivotGraphChartGroup
    Private mvarPivotGraphChartGroup1 As PivotGraphChartGroup
    Private mvarChartDataSeries0 As PivotGraphChartDataSeries
    Private mvarChartDataSeries1 As PivotGraphChartDataSeries

#End Region


    ''' <summary>
    ''' Stores the setting and runs InitialiseDocument before any item root is set; reading the
    ''' missing root's children raises an exception that is caught there, so the step that still
    ''' takes effect is SaveDocument. When the setting is Nothing, nothing is done.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting)

        If Not MyPivotGraphSetting Is Nothing Then
            mvarPivotGraphSetting = MyPivotGraphSetting
            mvarPivotGraphStyle = Nothing
            InitialiseDocument()
        End If

    End Sub

    Public Sub New(ByRef MyPivotGraphSetting As PivotGraphSetting, ByVal MyItemRoot As System.Xml.XmlElement)
        ' The chained constructor runs InitialiseDocument once without a root; this second call,
        ' made after the root is assigned, is the one that actually reads the XML, so the
        ' assignment must come first.
        Me.New(MyPivotGraphSetting)
        mvarItemRoot = MyItemRoot
        InitialiseDocument()
    End Sub


    ''' <summary>
    ''' Builds a chart bound to the given setting with no item root, then copies each part through
    ''' its property getter, so a part never created on this chart is first created blank and then
    ''' cloned. Group and series clones get the new chart as parent, while the style clone gets the
    ''' setting.
    ''' </summary>
    Friend Function Clone(ByRef MyPivotGraphSetting As PivotGraphSetting) As PivotGraphChart

        Dim NewPivotGraphChart As New PivotGraphChart(MyPivotGraphSetting)

        With NewPivotGraphChart
            NewPivotGraphChart.mvarPivotGraphStyle = CType(PivotGraphStyle.Clone(MyPivotGraphSetting), PivotGraphStyle)

            NewPivotGraphChart.mvarPivotGraphChartGroup0 = CType(PivotGraphChartGroup0.Clone(NewPivotGraphChart), PivotGraphChartGroup)
            NewPivotGraphChart.mvarPivotGraphChartGroup1 = CType(PivotGraphChartGroup1.Clone(NewPivotGraphChart), PivotGraphChartGroup)
            NewPivotGraphChart.mvarChartDataSeries0 = CType(ChartDataSeries0.Clone(NewPivotGraphChart), PivotGraphChartDataSeries)
            NewPivotGraphChart.mvarChartDataSeries1 = CType(ChartDataSeries1.Clone(NewPivotGraphChart), PivotGraphChartDataSeries)
        End With

        Return NewPivotGraphChart

    End Function


#Region " Document Maintenance "

    Private Sub InitialiseDocument()
        Dim myItemNode As XmlElement
        Try
            ' An empty root that belongs to a document is seeded with a PivotGraphStyle element,
            ' so the loop below binds the style to it.
            If mvarItemRoot.ChildNodes.Count <= 0 AndAlso Not mvarItemRoot.OwnerDocument Is Nothing Then
                myItemNode = CType(mvarItemRoot.OwnerDocument.CreateElement(CStr(GetType(PivotGraphStyle).Name)), XmlElement)
                mvarItemRoot.AppendChild(myItemNode)
            End If
            'Determine Configuration
            If mvarItemRoot.ChildNodes.Count > 0 Then
                ' Children are matched by exact element name; unknown names are skipped, and a
                ' repeated name replaces the earlier part, so the last one wins.
                For Each myItemNode In mvarItemRoot.ChildNodes
                    Select Case myItemNode.Name
                        Case CStr(GetType(PivotGraphStyle).Name)
                            mvarPivotGraphStyle = New PivotGraphStyle(PivotGraphSetting, myItemNode, "")
                        Case "PivotGraphChartGroup0"
                            mvarPivotGraphChartGroup0 = New PivotGraphChartGroup(Me, myItemNode)
                        Case "PivotGraphChartGroup1"
                            mvarPivotGraphChartGroup1 = New PivotGraphChartGroup(Me, myItemNode)
                        Case "ChartDataSeries0"
                            ' Series are parsed from the node rather than bound to it, and are
                            ' kept only when parsing reports success; otherwise the field keeps
                            ' its earlier value.
                            Dim NewPivotGraphChartControl As PivotGraphChartDataSeries = New PivotGraphChartDataSeries(Me)
                            If NewPivotGraphChartControl.ParserXMLNode(myItemNode) Then
                                mvarChartDataSeries0 = NewPivotGraphChartControl
                            End If
                        Case "ChartDataSeries1"
                            Dim NewPivotGraphChartControl1 As PivotGraphChartDataSeries = New PivotGraphChartDataSeries(Me)
                            If NewPivotGraphChartControl1.ParserXMLNode(myItemNode) Then
                                mvarChartDataSeries1 = NewPivotGraphChartControl1
                            End If
                    End Select
                Next myItemNode
            End If

            'Create Default
            If mvarPivotGraphStyle Is Nothing AndAlso Not mvarItemRoot.OwnerDocument Is Nothing Then
                ' Reached when no child was a PivotGraphStyle element, for example a root holding
                ' only PivotGraphChartGroup0: a style element is appended and bound, so a root
                ' with a document always ends up with a stored style.
                myItemNode = CType(mvarItemRoot.OwnerDocument.CreateElement(CStr(GetType(PivotGraphStyle).Name)), XmlElement)
                mvarItemRoot.AppendChild(myItemNode)

                mvarPivotGraphStyle = New PivotGraphStyle(PivotGraphSetting, myItemNode, "")
            End If

        Catch ex As Exception
        End Try
        ' Runs after the catch, so the setting's document is saved even when reading the children
        ' stopped part way.
        PivotGraphSetting.SaveDocument()
    End Sub


    Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting Implements IPivotGraphChart.PivotGraphSetting
        Get
            Return mvarPivotGraphSetting
        End Get
    End Property


    Public ReadOnly Property PivotGraphStyle() As PivotGraphStyle Implements IPivotGraphChart.PivotGraphStyle
        Get
            ' Without an item-root element, the style is created from the setting alone.
            If mvarPivotGraphStyle Is Nothing Then
                mvarPivotGraphStyle = New PivotGraphStyle(PivotGraphSetting)
            End If
            Return mvarPivotGraphStyle
        End Get
    End Property


    Public ReadOnly Property PivotGraphChartGroup0() As PivotGraphChartGroup Implements IPivotGraphChart.PivotGraphChartGroup0
        Get
            If mvarPivotGraphChartGroup0 Is Nothing Then mvarPivotGraphChartGroup0 = New PivotGraphChartGroup(Me)
            Return mvarPivotGraphChartGroup0
        End Get
    End Property


    Public ReadOnly Property PivotGraphChartGroup1() As PivotGraphChartGroup Implements IPivotGraphChart.PivotGraphChartGroup1
        Get
            If mvarPivotGraphChartGroup1 Is Nothing Then
                mvarPivotGraphChartGroup1 = New PivotGraphChartGroup(Me)
                ' Only group 1 gets Type 46 when created on demand; group 0 keeps whatever type
                ' its constructor gives.
                mvarPivotGraphChartGroup1.Type = 46
            End If
            Return mvarPivotGraphChartGroup1
        End Get
    End Property


    Public ReadOnly Property ChartDataSeries0() As PivotGraphChartDataSeries
        Get
            If mvarChartDataSeries0 Is Nothing Then mvarChartDataSeries0 = New PivotGraphChartDataSeries(Me)
            Return mvarChartDataSeries0
        End Get
    End Property


    Public ReadOnly Property ChartDataSeries1() As PivotGraphChartDataSeries
        Get
            If mvarChartDataSeries1 Is Nothing Then mvarChartDataSeries1 = New PivotGraphChartDataSeries(Me)
            Return mvarChartDataSeries1
        End Get
    End Property


    ''' <summary>
    ''' Emits a tag named after the runtime type, for example
    ''' &lt;PivotGraphChart&gt;&lt;PivotGraphStyle&gt;&lt;![CDATA[...]]&gt;&lt;/PivotGraphStyle&gt;...&lt;ChartDataSeries1&gt;...&lt;/ChartDataSeries1&gt;&lt;/PivotGraphChart&gt;.
    ''' Style and group text is wrapped in CDATA, while series text is inserted as raw markup.
    ''' Reading each property here creates any missing part, so the output always has all five
    ''' children.
    ''' </summary>
    Public Function BuildString() As String

        Const myName As String = "BuildString"

        Dim strSource As New System.Text.StringBuilder(String.Empty)

        strSource.Append(Replace("<@Type>", "@Type", CStr(Me.GetType().Name)))

        strSource.Append(Replace("<PivotGraphStyle><![CDATA[XXX]]></PivotGraphStyle>", "XXX", CStr(PivotGraphStyle.BuildString)))
        strSource.Append(Replace("<PivotGraphChartGroup0><![CDATA[XXX]]></PivotGraphChartGroup0>", "XXX", CStr(PivotGraphChartGroup0.BuildString)))
        strSource.Append(Replace("<PivotGraphChartGroup1><![CDATA[XXX]]></PivotGraphChartGroup1>", "XXX", CStr(PivotGraphChartGroup1.BuildString)))

        strSource.Append(Replace("<ChartDataSeries0>XXX</ChartDataSeries0>", "XXX", CStr(ChartDataSeries0.BuildString)))
        strSource.Append(Replace("<ChartDataSeries1>XXX</ChartDataSeries1>", "XXX", CStr(ChartDataSeries1.BuildString)))

        strSource.Append(Replace("</@Type>", "@Type", CStr(Me.GetType().Name)))

        Return strSource.ToString

    End Function


    Public Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean

        ' Style and groups are cleared so old ones don't survive a failed parse, but the two
        ' series are not cleared and keep their previous values when the node lacks them.
        mvarPivotGraphStyle = Nothing
        mvarPivotGraphChartGroup0 = Nothing
        mvarPivotGraphChartGroup1 = Nothing

        Try
            If MySourceNode Is Nothing Then Return False
            ' The node must carry this object's runtime type name, the same tag BuildString
            ' writes.
            If Not MySourceNode.Name.Equals(Me.GetType().Name) Then Return False
            If MySourceNode.ChildNodes Is Nothing Then Return False
            If MySourceNode.ChildNodes.Count <= 0 Then Return False

            For Each MyNode As XmlNode In MySourceNode.ChildNodes

                Select Case MyNode.Name
                    Case CStr(GetType(PivotGraphStyle).Name)
                        ' Each part is parsed into a new object and stored only when its own
                        ' ParserXMLNode succeeds.
                        Dim GraphStyle As New PivotGraphStyle(PivotGraphSetting)
                        If GraphStyle.ParserXMLNode(MyNode) Then mvarPivotGraphStyle = GraphStyle

                    ' Name & "0" gives PivotGraphChartGroup0, matching the tag written by
                    ' BuildString and read by InitialiseDocument.
                    Case GetType(PivotGraphChartGroup).Name & "0"
                        Dim GraphChartGroup0 As New PivotGraphChartGroup(Me)
                        If GraphChartGroup0.ParserXMLNode(MyNode) Then mvarPivotGraphChartGroup0 = GraphChartGroup0

                    Case GetType(PivotGraphChartGroup).Name & "1"
                        Dim GraphChartGroup1 As New PivotGraphChartGroup(Me)
                        If GraphChartGroup1.ParserXMLNode(MyNode) Then mvarPivotGraphChartGroup1 = GraphChartGroup1

                    Case "ChartDataSeries0"
                        Dim NewPivotGraphChartControl As PivotGraphChartDataSeries = New PivotGraphChartDataSeries(Me)
                        If NewPivotGraphChartControl.ParserXMLNode(MyNode) Then
                            mvarChartDataSeries0 = NewPivotGraphChartControl
                        End If

                    Case "ChartDataSeries1"
                        Dim NewPivotGraphChartControl1 As PivotGraphChartDataSeries = New PivotGraphChartDataSeries(Me)
                        If NewPivotGraphChartControl1.ParserXMLNode(MyNode) Then
                            mvarChartDataSeries1 = NewPivotGraphChartControl1
                        End If
                End Select

            Next MyNode

        Catch ex As Exception
        End Try

        ' Success depends on the style alone: a node whose groups and series all parse but whose
        ' style fails returns False. Exceptions are swallowed and fall through to this check.
        Return (Not (mvarPivotGraphStyle Is Nothing))

    End Function

#End Region

End Class
End Namespace
