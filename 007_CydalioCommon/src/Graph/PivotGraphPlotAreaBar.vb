' Holds the bar settings of a pivot graph plot area (appearance, cluster overlap, cluster width,
' multirow and a 100-percent flag) and round-trips them through a "Name:value;" text kept in a
' CDATA section. With an XML element, construction binds to it: InitialiseDocument reads the
' element's first CDATA child, or creates one from the defaults, and parses it into the fields.
' BuildString writes the text and ParseString reads it back, both with XmlConvert formatting.
' PivotGraphSetting is taken from the owning plot area. Clone copies the five values into a new
' instance under another parent, without any XML binding.
Option Strict Off
Option Explicit On

Imports System.Xml

Namespace Graph
    Public Class PivotGraphPlotAreaBar

        Implements IPivotGraphPlotAreaBar

#Region " Private Attributes "
        ''' <summary>
        ''' Appearance code, 0 by default; its values are not interpreted anywhere in this class.
        ''' </summary>
        Private mvarAppearance As Integer
        Private mvarClusterOverlap As Integer
        Private mvarClusterWidth As Integer
        Private mvarMultirow As Boolean
        Private mvarIs100Percent As Boolean
        ''' <summary>
        ''' Element whose first child, if it is a CDATA section, carries the serialized settings;
        ''' stays Nothing when the one-argument constructor is used.
        ''' </summary>
        Private mvarItemRoot As XmlElement

        ''' <summary>
        ''' Owning plot area; PivotGraphSetting reads through it, so that property raises a
        ''' NullReferenceException while this is Nothing.
        ''' </summary>
        Private mvarPivotGraphPlotArea As PivotGraphPlotArea

        ''' <summary>
        ''' CDATA node found or created by InitialiseDocument; the property setters change only the
        ''' fields, so its text is not rewritten when a value changes.
        ''' </summary>
        Private mvarMdxCommandCData As XmlCDataSection
#End Region

        Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting Implements IPivotGraphPlotAreaBar.PivotGraphSetting
            Get
                PivotGraphSetting = mvarPivotGraphPlotArea.PivotGraphSetting
            End Get
        End Property
        Public ReadOnly Property PivotGraphPlotArea() As PivotGraphPlotArea Implements IPivotGraphPlotAreaBar.PivotGraphPlotArea
            Get
                PivotGraphPlotArea = mvarPivotGraphPlotArea
            End Get
        End Property

        Public Property Appearance() As Integer Implements IPivotGraphPlotAreaBar.Appearance
            Get
                Appearance = mvarAppearance
            End Get
            Set(ByVal Value As Integer)
                Dim myChanged As Boolean
                ' The change test only guards the assignment and raises nothing, so assigning an
                ' equal value leaves the object exactly as before.
                myChanged = (mvarAppearance <> Value)
                If myChanged = True Then
                    mvarAppearance = Value
                End If
            End Set
        End Property

        Public Property ClusterOverlap() As Integer Implements IPivotGraphPlotAreaBar.ClusterOverlap
            Get
                ClusterOverlap = mvarClusterOverlap
            End Get
            Set(ByVal Value As Integer)
                Dim myChanged As Boolean
                myChanged = (mvarClusterOverlap <> Value)
                If myChanged = True Then
                    mvarClusterOverlap = Value
                End If
            End Set
        End Property

        Public Property ClusterWidth() As Integer Implements IPivotGraphPlotAreaBar.ClusterWidth
            Get
                ClusterWidth = mvarClusterWidth
            End Get
            Set(ByVal Value As Integer)
                Dim myChanged As Boolean
                myChanged = (mvarClusterWidth <> Value)
                If myChanged = True Then
                    mvarClusterWidth = Value
                End If
            End Set
        End Property

        Public Property Multirow() As Boolean Implements IPivotGraphPlotAreaBar.Multirow
            Get
                Multirow = mvarMultirow
            End Get
            Set(ByVal Value As Boolean)
                Dim myChanged As Boolean
                myChanged = (mvarMultirow <> Value)
                If myChanged = True Then
                    mvarMultirow = Value
                End If
            End Set
        End Property

        Public Property Is100Percent() As Boolean Implements IPivotGraphPlotAreaBar.Is100Percent
            Get
                Is100Percent = mvarIs100Percent
            End Get
            Set(ByVal Value As Boolean)
                Dim myChanged As Boolean
                myChanged = (mvarIs100Percent <> Value)
                If myChanged = True Then
                    mvarIs100Percent = Value
                End If
            End Set
        End Property

#Region " Interface Implementations "
        Public Function BuildString() As String Implements IPivotGraphPlotAreaBar.BuildString
            Dim strXMLout As String
            strXMLout = ""

            ' With constructor defaults the result is
            ' "Appearance:0;ClusterOverlap:0;ClusterWidth:50;Multirow:false;Is100Percent:false;",
            ' since XmlConvert writes Booleans in lowercase.
            strXMLout = strXMLout & "Appearance:" & XmlConvert.ToString(Appearance) & ";"
            strXMLout = strXMLout & "ClusterOverlap:" & XmlConvert.ToString(ClusterOverlap) & ";"
            strXMLout = strXMLout & "ClusterWidth:" & XmlConvert.ToString(ClusterWidth) & ";"
            strXMLout = strXMLout & "Multirow:" & XmlConvert.ToString(Multirow) & ";"
            strXMLout = strXMLout & "Is100Percent:" & XmlConvert.ToString(Is100Percent) & ";"

            Return strXMLout
        End Function

        ''' <summary>
        ''' Returns True only when the node is named exactly after the runtime class name and its
        ''' first child is a non-empty CDATA section; any exception gives False. True does not prove
        ''' that any field changed, because ParseString discards its own errors.
        ''' </summary>
        Public Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean
            Try
                If MySourceNode Is Nothing = True Then
                    Return False
                End If
                If MySourceNode.Name.Equals(Me.GetType.Name) = False Then
                    Return False
                End If
                If MySourceNode.ChildNodes Is Nothing = True Then
                    Return False
                End If
                If MySourceNode.ChildNodes.Count <= 0 Then
                    Return False
                End If

                Dim MyCDataSection As XmlCDataSection
                MyCDataSection = Nothing

                ' Only the first child is checked, and only for the exact CDATA type, so a
                ' whitespace or comment node placed before the CDATA makes this return False.
                If MySourceNode.ChildNodes.Item(0).GetType Is GetType(XmlCDataSection) = True Then
                    ' Assigning the XmlNode to an XmlCDataSection without a cast relies on Option
                    ' Strict Off.
                    MyCDataSection = MySourceNode.ChildNodes.Item(0)
                End If

                If MyCDataSection Is Nothing = False AndAlso String.IsNullOrEmpty(MyCDataSection.Value) = False Then
                    'Parse string into this element
                    Me.ParseString(MyCDataSection.Value)
                    Return True
                End If

            Catch myException As Exception

            End Try
            Return False
        End Function

        Public Sub ParseString(ByVal MyString As String) Implements IPivotGraphPlotAreaBar.ParseString
            Dim i As Integer
            Dim myAppearance As Integer
            Dim myClusterOverlap As Integer
            Dim myClusterWidth As Integer
            Dim myPartString() As String
            Dim myBooleanStore As Boolean
            Dim myMultirow As Boolean
            Dim myIs100Percent As Boolean

            ' Starting from the current values means a key missing from the text keeps its present
            ' value rather than being reset.
            myAppearance = Me.Appearance
            myClusterOverlap = Me.ClusterOverlap
            myClusterWidth = Me.ClusterWidth
            myMultirow = Me.Multirow
            myIs100Percent = Me.Is100Percent

            Try
                ' The trailing ";" produced by BuildString yields an empty last element, for
                ' example "ClusterWidth:30;" splits into "ClusterWidth:30" and "", and the empty
                ' one is skipped below. A Nothing string throws here and is caught, leaving every
                ' field unchanged.
                myPartString = MyString.Split(";")

                If myPartString Is Nothing = True Then
                    Return
                End If
                If myPartString.Length <= 0 Then
                    Return
                End If

                For i = myPartString.GetLowerBound(0) To myPartString.GetUpperBound(0)
                    If myPartString(i) <> "" Then
                        'Default all Booleans to True
                        myBooleanStore = True

                        ' Comparing True with Contains is simply a Contains test; the key may
                        ' appear anywhere in the part, and the first branch that matches wins.
                        ' Parts with no known key are ignored.
                        If myBooleanStore = myPartString(i).Contains("Appearance:") Then
                            myPartString(i) = myPartString(i).Replace("Appearance:", "")
                            myPartString(i) = myPartString(i).Replace(";", "")
                            If myPartString(i) <> "" Then
                                ' XmlConvert.ToInt32 throws on text that is not an integer, such
                                ' as "x". The exception leaves the loop before the fields are
                                ' written, so "Appearance:2;ClusterWidth:x;" changes nothing at
                                ' all, not even Appearance.
                                myAppearance = XmlConvert.ToInt32(myPartString(i))
                            End If

                        ElseIf myBooleanStore = myPartString(i).Contains("ClusterOverlap:") Then
                            myPartString(i) = myPartString(i).Replace("ClusterOverlap:", "")
                            myPartString(i) = myPartString(i).Replace(";", "")
                            If myPartString(i) <> "" Then
                                myClusterOverlap = XmlConvert.ToInt32(myPartString(i))
                            End If

                        ElseIf myBooleanStore = myPartString(i).Contains("ClusterWidth:") Then
                            myPartString(i) = myPartString(i).Replace("ClusterWidth:", "")
                            myPartString(i) = myPartString(i).Replace(";", "")
                            If myPartString(i) <> "" Then
                                myClusterWidth = XmlConvert.ToInt32(myPartString(i))
                            End If

                        ElseIf myBooleanStore = myPartString(i).Contains("Multirow:") Then
                            myPartString(i) = myPartString(i).Replace("Multirow:", "")
                            myPartString(i) = myPartString(i).Replace(";", "")
                            If myPartString(i) <> "" Then
                                ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0", so
                                ' text written by BuildString always parses here.
                                myMultirow = XmlConvert.ToBoolean(myPartString(i))
                            End If

                        ElseIf myBooleanStore = myPartString(i).Contains("Is100Percent:") Then
                            myPartString(i) = myPartString(i).Replace("Is100Percent:", "")
                            myPartString(i) = myPartString(i).Replace(";", "")
                            If myPartString(i) <> "" Then
                                myIs100Percent = XmlConvert.ToBoolean(myPartString(i))
                            End If
                        End If
                    End If
                Next

                ' The fields are written only after every part has parsed, so a parse is applied
                ' completely or not at all.
                mvarAppearance = myAppearance
                mvarClusterOverlap = myClusterOverlap
                mvarClusterWidth = myClusterWidth
                mvarMultirow = myMultirow
                mvarIs100Percent = myIs100Percent

            Catch myException As Exception

            End Try
        End Sub
#End Region

        ''' <summary>
        ''' Requires mvarItemRoot to be set; if it is Nothing, the first access throws, the
        ''' exception is caught and no CDATA is bound.
        ''' </summary>
        Private Sub InitialiseDocument()
            Dim myCDataSectionAvailable As Boolean

            Try
                If mvarItemRoot.ChildNodes.Count > 0 Then
                    myCDataSectionAvailable = (mvarItemRoot.ChildNodes.Item(0).GetType Is GetType(XmlCDataSection))
                    If myCDataSectionAvailable = True Then
                        'Get CData on this node
                        mvarMdxCommandCData = mvarItemRoot.ChildNodes.Item(0)
                    End If
                End If

                ' A new section is created only when no leading CDATA child exists and the element
                ' belongs to a document. Its text comes from the current values, which are the
                ' constructor defaults at this point.
                If mvarMdxCommandCData Is Nothing = True AndAlso mvarItemRoot.OwnerDocument Is Nothing = False Then
                    'create required node
                    mvarMdxCommandCData = mvarItemRoot.OwnerDocument.CreateCDataSection(Me.BuildString)
                    mvarItemRoot.AppendChild(mvarMdxCommandCData)
                End If

                ' Parsing runs for both an existing and a newly created section; for a new one it
                ' gives back the same defaults, so the fields are unchanged.
                If mvarMdxCommandCData Is Nothing = False Then
                    'Update CData on this node
                    Me.ParseString(mvarMdxCommandCData.Value)
                End If
            Catch myException As Exception

            End Try
        End Sub

        ''' <summary>
        ''' The copy is built with the one-argument constructor, so it has no item root or CDATA
        ''' section, and only the five setting values come from this instance.
        ''' </summary>
        Public Function Clone(ByRef MyPivotGraphPlotArea As PivotGraphPlotArea) As Cydalio.Common.Graph.PivotGraphPlotAreaBar
            Dim myNewPivotGraphPlotAreaBar As PivotGraphPlotAreaBar

            myNewPivotGraphPlotAreaBar = New PivotGraphPlotAreaBar(MyPivotGraphPlotArea)

            With myNewPivotGraphPlotAreaBar
                .mvarAppearance = Me.mvarAppearance
                .mvarClusterOverlap = Me.mvarClusterOverlap
                .mvarClusterWidth = Me.mvarClusterWidth
                .mvarMultirow = Me.mvarMultirow
                .mvarIs100Percent = Me.mvarIs100Percent
            End With

            Return myNewPivotGraphPlotAreaBar
        End Function

        ''' <summary>
        ''' Defaults are ClusterWidth 50, with every other value 0 or False; BuildString relies on
        ''' these when it creates a new CDATA section.
        ''' </summary>
        Public Sub New(ByRef MyPivotGraphPlotArea As PivotGraphPlotArea)
            MyBase.New()

            mvarAppearance = 0
            mvarClusterOverlap = 0
            mvarClusterWidth = 50
            mvarMultirow = False
            mvarIs100Percent = False
            mvarPivotGraphPlotArea = MyPivotGraphPlotArea
        End Sub

        Public Sub New(ByRef MyPivotGraphPlotArea As PivotGraphPlotArea, ByVal MyItemRoot As System.Xml.XmlElement)
            ' Chaining to the first constructor sets the defaults and the parent before
            ' InitialiseDocument builds or parses the CDATA text.
            Me.New(MyPivotGraphPlotArea)
            mvarItemRoot = MyItemRoot
            InitialiseDocument()
        End Sub
    End Class
End Namespace
