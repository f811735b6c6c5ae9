' Holds the display settings of one chart group in a pivot graph chart and stores them as a
' "Key:value;" string in a CDATA section of an XML element. The constructor that takes an element
' first applies the defaults. It then reuses the element's first CDATA child or, failing that,
' creates one from BuildString, and loads the text back through ParseString. BuildString and
' ParseString are inverses: booleans and integers go through XmlConvert, and the colour goes
' through its OLE integer form. ParserXMLNode loads settings from another matching node, and Clone
' copies the values onto a new group for another chart.
Imports System.Xml

Namespace Graph
Public Class PivotGraphChartGroup
    Implements IPivotGraphChartGroup

    Private mvarItemRoot As System.Xml.XmlElement
    ''' <summary>
    ''' Parent chart passed in by the constructor; PivotGraphSetting reads through it, so it must
    ''' not be Nothing when that property is used.
    ''' </summary>
    Private mvarPivotGraphChart As PivotGraphChart

    ''' <summary>
    ''' CDATA node whose text was parsed in InitialiseDocument, either found as the element's first
    ''' child or created and appended there.
    ''' </summary>
    Private mvarMdxCommandCData As System.Xml.XmlCDataSection

    ''' <summary>
    ''' Sets the defaults every instance starts from; OutlineColor is not set here and keeps the
    ''' default Color value. ParseString and the copy in Clone only overwrite these values.
    ''' </summary>
    Sub New(ByRef MyPivotGraphChart As PivotGraphChart)
        MyBase.New()

        Me.mvarPivotGraphChart = MyPivotGraphChart
        Me.ShowOutline = False
        Me.ShowStacked = False
        Me.Type = 6
        Me.ClusterOverlap = 0
        Me.ClusterWidth = 50
        Me.BubbleMin = 5
        Me.BubbleMax = 20
        Me.InnerRadius = 0
        Me.Start = 0
        Me.Offset = 15
        Me.Clockwise = False

    End Sub

    ''' <summary>
    ''' Me.New runs first so the defaults are in place before InitialiseDocument, which may write
    ''' them out through BuildString for an element with no CDATA child.
    ''' </summary>
    Public Sub New(ByRef MyPivotGraphChart As PivotGraphChart, ByVal MyItemRoot As System.Xml.XmlElement)
        Me.New(MyPivotGraphChart)
        mvarItemRoot = MyItemRoot
        InitialiseDocument()
    End Sub

    ''' <summary>
    ''' The clone starts from the defaults and then gets every settable property copied; no XML
    ''' element or CDATA node is given to it, so it is not tied to any document.
    ''' </summary>
    Public Function Clone(ByRef MyPivotGraphChart As PivotGraphChart) As PivotGraphChartGroup

        Dim mvarPivotGraphChartGroupClone As PivotGraphChartGroup

        mvarPivotGraphChartGroupClone = New PivotGraphChartGroup(MyPivotGraphChart)
        mvarPivotGraphChartGroupClone.ShowOutline = Me.ShowOutline
        mvarPivotGraphChartGroupClone.ShowStacked = Me.ShowStacked
        mvarPivotGraphChartGroupClone.Type = Me.Type
        mvarPivotGraphChartGroupClone.ClusterOverlap = Me.ClusterOverlap
        mvarPivotGraphChartGroupClone.ClusterWidth = Me.ClusterWidth
        mvarPivotGraphChartGroupClone.BubbleMin = Me.BubbleMin
        mvarPivotGraphChartGroupClone.BubbleMax = Me.BubbleMax
        mvarPivotGraphChartGroupClone.InnerRadius = Me.InnerRadius
        mvarPivotGraphChartGroupClone.Start = Me.Start
        mvarPivotGraphChartGroupClone.Offset = Me.Offset
        mvarPivotGraphChartGroupClone.Clockwise = Me.Clockwise
        mvarPivotGraphChartGroupClone.OutlineColor = Me.OutlineColor
        Return mvarPivotGraphChartGroupClone

    End Function

    ''' <summary>
    ''' Needs mvarItemRoot set. A Nothing root throws on the first access, the catch swallows the
    ''' exception, and the defaults stay.
    ''' </summary>
    Private Sub InitialiseDocument()
        Try
            Dim mvarIf1 As Boolean
            Dim mvarChildNodes As Boolean

            mvarChildNodes = (mvarItemRoot.ChildNodes.Count > 0)

            If mvarChildNodes Then

                ' Only the first child is examined, so an element whose first child is, for
                ' example, a whitespace text node gets a new CDATA section appended after its
                ' existing children.
                mvarIf1 = mvarItemRoot.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection)

                If mvarIf1 Then
                    mvarMdxCommandCData = CType(mvarItemRoot.ChildNodes(0), System.Xml.XmlCDataSection)
                End If

            End If

            ' A node can only be created through the owner document; without one, no CDATA exists,
            ' nothing is parsed, and the defaults remain.
            mvarIf1 = (mvarMdxCommandCData Is Nothing AndAlso Not mvarItemRoot.OwnerDocument Is Nothing)

            If mvarIf1 Then
                mvarMdxCommandCData = CType(mvarItemRoot.OwnerDocument.CreateCDataSection(Me.BuildString), System.Xml.XmlCDataSection)
                mvarItemRoot.AppendChild(mvarMdxCommandCData)
            End If

            mvarIf1 = Not mvarMdxCommandCData Is Nothing

            If mvarIf1 Then
                ' For a freshly created section this parses the string just built, so the values
                ' are unchanged; for an existing one it overrides only the keys the text contains.
                Me.ParseString(mvarMdxCommandCData.Value)
            End If

        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property PivotGraphChart() As PivotGraphChart Implements IPivotGraphChartGroup.PivotGraphChart
        Get
            PivotGraphChart = mvarPivotGraphChart
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the parent chart rather than keeping its own setting.
    ''' </summary>
    Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting Implements IPivotGraphChartGroup.PivotGraphSetting
        Get
            PivotGraphSetting = mvarPivotGraphChart.PivotGraphSetting
        End Get
    End Property

    Public Property OutlineColor() As System.Drawing.Color Implements IPivotGraphChartGroup.OutlineColor

    Public Property ShowOutline() As Boolean Implements IPivotGraphChartGroup.ShowOutline

    Public Property ShowStacked() As Boolean Implements IPivotGraphChartGroup.ShowStacked

    Public Property Type() As Integer Implements IPivotGraphChartGroup.Type

    Public Property ClusterOverlap() As Integer Implements IPivotGraphChartGroup.ClusterOverlap

    Public Property ClusterWidth() As Integer Implements IPivotGraphChartGroup.ClusterWidth

    Public Property InnerRadius() As Integer Implements IPivotGraphChartGroup.InnerRadius

    Public Property Offset() As Integer Implements IPivotGraphChartGroup.Offset

    Public Property Start() As Integer Implements IPivotGraphChartGroup.Start

    Public Property Clockwise() As Boolean Implements IPivotGraphChartGroup.Clockwise

    Public Property BubbleMax() As Integer Implements IPivotGraphChartGroup.BubbleMax

    Public Property BubbleMin() As Integer Implements IPivotGraphChartGroup.BubbleMin

    ''' <summary>
    ''' Writes every setting in a fixed order, each ended by ";", so the result always ends with
    ''' ";". With the defaults it begins "ShowOutline:false;ShowStacked:false;Type:6;". Key order
    ''' does not matter to ParseString, but the key texts must match it exactly.
    ''' </summary>
    Public Function BuildString() As String Implements IPivotGraphChartGroup.BuildString

        Dim mvarConfigString As String

        mvarConfigString = ""
        mvarConfigString += "ShowOutline:" & XmlConvert.ToString(Me.ShowOutline) & ";"
        mvarConfigString += "ShowStacked:" & XmlConvert.ToString(Me.ShowStacked) & ";"
        mvarConfigString += "Type:" & XmlConvert.ToString(Me.Type) & ";"
        ' Colour is stored as the integer from ColorTranslator.ToOle, and ParseString restores it
        ' with FromOle.
        mvarConfigString += "OutlineColor:" & System.Drawing.ColorTranslator.ToOle(Me.OutlineColor).ToString & ";"
        mvarConfigString += "ClusterOverlap:" & XmlConvert.ToString(Me.ClusterOverlap) & ";"
        mvarConfigString += "ClusterWidth:" & XmlConvert.ToString(Me.ClusterWidth) & ";"
        mvarConfigString += "InnerRadius:" & XmlConvert.ToString(Me.InnerRadius) & ";"
        mvarConfigString += "Offset:" & XmlConvert.ToString(Me.Offset) & ";"
        mvarConfigString += "Start:" & XmlConvert.ToString(Me.Start) & ";"
        mvarConfigString += "BubbleMax:" & XmlConvert.ToString(Me.BubbleMax) & ";"
        mvarConfigString += "BubbleMin:" & XmlConvert.ToString(Me.BubbleMin) & ";"
        mvarConfigString += "Clockwise:" & XmlConvert.ToString(Me.Clockwise) & ";"

        Return mvarConfigString

    End Function

    ''' <summary>
    ''' Returns True only when the node's name starts with this class's name (so
    ''' "PivotGraphChartGroup1" qualifies) and its first child is a non-empty CDATA section that was
    ''' handed to ParseString. Any other case, including a Nothing node, returns False.
    ''' </summary>
    Public Function ParserXMLNode(ByVal MySourceNode As Xml.XmlNode) As Boolean

        Dim mvarIf1 As Boolean
        ' Local variable that shadows the field of the same name; the CDATA node read here is not
        ' kept, and only the settings it holds are applied.
        Dim mvarItemRoot As System.Xml.XmlCDataSection

        Try

            mvarIf1 = (MySourceNode Is Nothing)

            If mvarIf1 Then Exit Function

            ' A name that does not start with the type name falls through to Return False without
            ' touching the settings.
            If MySourceNode.Name.StartsWith(Me.GetType.Name) Then

                mvarIf1 = MySourceNode.ChildNodes Is Nothing

                If mvarIf1 Then Exit Function

                mvarIf1 = (MySourceNode.ChildNodes.Count <= 0)

                If mvarIf1 Then Exit Function

                mvarItemRoot = Nothing

                mvarIf1 = MySourceNode.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection)

                If mvarIf1 Then
                    mvarItemRoot = CType(MySourceNode.ChildNodes(0), System.Xml.XmlCDataSection)
                End If

                mvarIf1 = (Not mvarItemRoot Is Nothing AndAlso Not String.IsNullOrEmpty(mvarItemRoot.Value))

                If mvarIf1 Then
                    ' ParseString swallows its own errors, so True here means the text was handed
                    ' over, not that every pair was applied.
                    Me.ParseString(mvarItemRoot.Value)
                    Return True
                End If

            End If

            Return False

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Applies each "Key:value" pair found in the string to the matching property; keys that are
    ''' absent leave their current values alone. A Nothing string throws in Split, and the catch
    ''' leaves everything unchanged.
    ''' </summary>
    Public Sub ParseString(ByVal MyString As String) Implements IPivotGraphChartGroup.ParseString

        Dim mvarValuePairs() As String
        Dim mvarCurrentValuePair As Integer

        Try

            ' Splitting "ClusterWidth:50;Start:0;" yields "ClusterWidth:50", "Start:0" and a
            ' trailing empty element.
            mvarValuePairs = MyString.Split(New Char() {";"c})

            If mvarValuePairs Is Nothing Then Exit Sub
            If mvarValuePairs.Length <= 0 Then Exit Sub

            For mvarCurrentValuePair = mvarValuePairs.GetLowerBound(0) To mvarValuePairs.GetUpperBound(0)

                ' Skips the empty element left by the trailing ";" and any empty pairs from
                ' doubled separators.
                If Not String.IsNullOrEmpty(mvarValuePairs(mvarCurrentValuePair)) Then

                    ' Select Case True takes the first Case whose Contains test is true, so a key
                    ' is matched anywhere in the pair, and a new key whose text contains an
                    ' existing key would be caught by that earlier Case.
                    Select Case True

                        Case mvarValuePairs(mvarCurrentValuePair).Contains("ShowOutline:")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace("ShowOutline:", "")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace(";", "")
                            ' A pair such as "ShowOutline:" with no value leaves the property as
                            ' it was instead of failing the conversion.
                            If Not mvarValuePairs(mvarCurrentValuePair) = "" Then
                                ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0". Any
                                ' other text throws, which ends the loop in the catch, so pairs
                                ' before it stay applied and pairs after it are ignored.
                                Me.ShowOutline = XmlConvert.ToBoolean(mvarValuePairs(mvarCurrentValuePair))
                            End If

                        Case mvarValuePairs(mvarCurrentValuePair).Contains("ShowStacked:")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace("ShowStacked:", "")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace(";", "")
                            If Not mvarValuePairs(mvarCurrentValuePair) = "" Then
                                Me.ShowStacked = XmlConvert.ToBoolean(mvarValuePairs(mvarCurrentValuePair))
                            End If

                        Case mvarValuePairs(mvarCurrentValuePair).Contains("Type:")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace("Type:", "")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace(";", "")
                            If Not mvarValuePairs(mvarCurrentValuePair) = "" Then
                                ' XmlConvert.ToInt32 uses invariant culture, so "6" gives 6. Text
                                ' that is not an integer throws, and the remaining pairs are
                                ' skipped.
                                Me.Type = XmlConvert.ToInt32(mvarValuePairs(mvarCurrentValuePair))
                            End If

                        Case mvarValuePairs(mvarCurrentValuePair).Contains("OutlineColor:")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace("OutlineColor:", "")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace(";", "")
                            If Not mvarValuePairs(mvarCurrentValuePair) = "" Then
                                ' The stored integer is converted back to a colour with FromOle,
                                ' matching the ToOle call in BuildString.
                                Me.OutlineColor = System.Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(mvarValuePairs(mvarCurrentValuePair)))
                            End If

                        Case mvarValuePairs(mvarCurrentValuePair).Contains("ClusterOverlap:")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace("ClusterOverlap:", "")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace(";", "")
                            If Not mvarValuePairs(mvarCurrentValuePair) = "" Then
                                Me.ClusterOverlap = XmlConvert.ToInt32(mvarValuePairs(mvarCurrentValuePair))
                            End If

                        Case mvarValuePairs(mvarCurrentValuePair).Contains("ClusterWidth:")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace("ClusterWidth:", "")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace(";", "")
                            If Not mvarValuePairs(mvarCurrentValuePair) = "" Then
                                Me.ClusterWidth = XmlConvert.ToInt32(mvarValuePairs(mvarCurrentValuePair))
                            End If

                        Case mvarValuePairs(mvarCurrentValuePair).Contains("InnerRadius:")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace("InnerRadius:", "")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace(";", "")
                            If Not mvarValuePairs(mvarCurrentValuePair) = "" Then
                                Me.InnerRadius = XmlConvert.ToInt32(mvarValuePairs(mvarCurrentValuePair))
                            End If

                        Case mvarValuePairs(mvarCurrentValuePair).Contains("Offset:")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace("Offset:", "")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace(";", "")
                            If Not mvarValuePairs(mvarCurrentValuePair) = "" Then
                                Me.Offset = XmlConvert.ToInt32(mvarValuePairs(mvarCurrentValuePair))
                            End If

                        Case mvarValuePairs(mvarCurrentValuePair).Contains("Start:")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace("Start:", "")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace(";", "")
                            If Not mvarValuePairs(mvarCurrentValuePair) = "" Then
                                Me.Start = XmlConvert.ToInt32(mvarValuePairs(mvarCurrentValuePair))
                            End If

                        Case mvarValuePairs(mvarCurrentValuePair).Contains("BubbleMax:")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace("BubbleMax:", "")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace(";", "")
                            If Not mvarValuePairs(mvarCurrentValuePair) = "" Then
                                Me.BubbleMax = XmlConvert.ToInt32(mvarValuePairs(mvarCurrentValuePair))
                            End If

                        Case mvarValuePairs(mvarCurrentValuePair).Contains("BubbleMin:")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace("BubbleMin:", "")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace(";", "")
                            If Not mvarValuePairs(mvarCurrentValuePair) = "" Then
                                Me.BubbleMin = XmlConvert.ToInt32(mvarValuePairs(mvarCurrentValuePair))
                            End If

                        Case mvarValuePairs(mvarCurrentValuePair).Contains("Clockwise:")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace("Clockwise:", "")
                            mvarValuePairs(mvarCurrentValuePair) = mvarValuePairs(mvarCurrentValuePair).Replace(";", "")
                            If Not mvarValuePairs(mvarCurrentValuePair) = "" Then
                                ' XmlConvert.ToBoolean reads the text written by
                                ' XmlConvert.ToString in BuildString, so "false" becomes False.
                                Me.Clockwise = XmlConvert.ToBoolean(mvarValuePairs(mvarCurrentValuePair))
                            End If

                    End Select

                End If

            Next

        Catch ex As Exception
        End Try

    End Sub

End Class

End Namespace
