' Holds three integer pie settings for a pivot graph plot area and keeps them as text made of
' semicolon-separated Key:value pairs inside a CDATA child of an XML element. When built with an
' element, InitialiseDocument reuses that element's first CDATA child or appends a new one filled
' by BuildString, then reads it back through ParseString. ParserXMLNode accepts a node named after
' the class and hands its CDATA text to ParseString. BuildString and ParseString use the same
' format, so text written by one restores the same values through the other.
Option Explicit On 

Imports System
Imports System.Xml

Namespace Graph

    Public Class PivotGraphPlotAreaPie
        Implements Cydalio.Common.Graph.IPivotGraphPlotAreaPie

#Region " Class Member Declarations "

        Dim mvarInnerRadius As Integer ' The Radioues of the pie chart
        Dim mvarOffset As Integer ' How far the chart is offset from the original position
        Dim mvarStart As Integer ' The start of the chart
        Dim mvarItemRoot As XmlElement ' root node of this object in Xml
        ''' <summary>
        ''' Owning plot area; PivotGraphSetting is read through it, so it must be set when that
        ''' property is used.
        ''' </summary>
        Dim mvarCPGraph2DPlotArea As PivotGraphPlotArea
        ''' <summary>
        ''' CDATA child of mvarItemRoot holding the BuildString text; it is set only by
        ''' InitialiseDocument, which reuses a CDATA section already found as the element's first
        ''' child.
        ''' </summary>
        Dim mvarMdxCommandCData As XmlCDataSection

#End Region

#Region " Class Property Declarations "

#End Region

#Region " Class Constructor "
        Public Sub New(ByRef MyPivotGraphPlotArea As PivotGraphPlotArea) 

            ' Assigning Nothing to an Integer stores 0, so all three settings start at zero.
            mvarInnerRadius = Nothing
            mvarOffset = Nothing
            mvarStart = Nothing
            mvarCPGraph2DPlotArea = MyPivotGraphPlotArea

            ' mvarItemRoot is still Nothing here, so InitialiseDocument fails on its first access
            ' and the exception is swallowed; the real setup happens in the second constructor.
            Me.InitialiseDocument()

        End Sub

        Public Sub New(ByRef MyPivotGraphPlotArea As PivotGraphPlotArea, ByVal MyItemRoot As System.Xml.XmlElement)
            Me.New(MyPivotGraphPlotArea)
            ' The root must be set before the second InitialiseDocument call, which either adopts
            ' the element's CDATA text or writes the current zero values into a new section.
            mvarItemRoot = MyItemRoot
            InitialiseDocument()
        End Sub
#End Region

#Region " Class Method Declarations "
        ''' <summary>
        ''' Copies only the three integers onto a new instance built without an XML element, so the
        ''' clone has no mvarItemRoot or CDATA section of its own.
        ''' </summary>
        Public Function Clone(ByRef MyPivotGraphPlotArea As PivotGraphPlotArea) As PivotGraphPlotAreaPie
            Dim ClonedObject As PivotGraphPlotAreaPie
            Dim ObjectToClone As PivotGraphPlotAreaPie

            ObjectToClone = New PivotGraphPlotAreaPie(MyPivotGraphPlotArea)

            ObjectToClone.mvarInnerRadius = mvarInnerRadius
            ObjectToClone.mvarOffset = mvarOffset
            ObjectToClone.mvarStart = mvarStart
            ClonedObject = ObjectToClone

            Return ClonedObject
        End Function

#End Region

#Region " Class Property Procedures "
        Public ReadOnly Property PivotGraphSetting() As PivotGraphSetting Implements IPivotGraphPlotAreaPie.PivotGraphSetting
            Get
                ' Delegated to the owning plot area; nothing is stored in this class.
                PivotGraphSetting = mvarCPGraph2DPlotArea.PivotGraphSetting
            End Get
        End Property

        Public ReadOnly Property PivotGraphPlotArea() As PivotGraphPlotArea Implements IPivotGraphPlotAreaPie.PivotGraphPlotArea
            Get
                PivotGraphPlotArea = mvarCPGraph2DPlotArea
            End Get
        End Property

        Public Property InnerRadius() As Integer Implements IPivotGraphPlotAreaPie.InnerRadius
            Get
                InnerRadius = mvarInnerRadius
            End Get
            Set(ByVal Value As Integer)
                If Not (mvarInnerRadius = Value) Then
                    mvarInnerRadius = Value
                End If
            End Set
        End Property
        Public Property Offset() As Integer Implements IPivotGraphPlotAreaPie.Offset
            Get
                Offset = mvarOffset
            End Get
            Set(ByVal Value As Integer)
                If Not (mvarOffset = Value) Then
                    mvarOffset = Value
                End If
            End Set
        End Property
        Public Property Start() As Integer Implements IPivotGraphPlotAreaPie.Start
            Get
                Start = mvarStart
            End Get
            Set(ByVal Value As Integer)
                If Not (mvarStart = Value) Then
                    mvarStart = Value
                End If
            End Set
        End Property


#End Region

#Region " Class Function Declarations "
        ''' <summary>
        ''' Example: InnerRadius 5, Offset 10 and Start 90 give InnerRadius:5;Offset:10;Start:90;
        ''' which ParseString splits back into the same values.
        ''' </summary>
        Public Function BuildString() As String Implements IPivotGraphPlotAreaPie.BuildString
            Dim MyString As String

            MyString = ""

            MyString &= "InnerRadius:" & XmlConvert.ToString(Me.InnerRadius) & ";"
            MyString &= "Offset:" & XmlConvert.ToString(Me.Offset) & ";"
            MyString &= "Start:" & XmlConvert.ToString(Me.Start) & ";"

            Return MyString

        End Function

        ''' <summary>
        ''' Returns True only when the node is named exactly as this class and its first child is a
        ''' CDATA section with non-empty text that has been passed to ParseString; every other case,
        ''' including exceptions, yields False. ParseString swallows its own errors, so True does
        ''' not prove the values changed.
        ''' </summary>
        Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean

            Dim _cdata As XmlCDataSection

            Try
                If MySourceNode Is Nothing Then
                    ParserXMLNode = False
                    Exit Function
                End If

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

                _cdata = Nothing
                ' Only the first child is checked; a CDATA section that follows whitespace or
                ' another node is not found.
                If CType(MySourceNode.ChildNodes(0), Object).GetType Is GetType(Xml.XmlCDataSection) Then
                    _cdata = CType(MySourceNode.ChildNodes(0), System.Xml.XmlCDataSection)
                End If

                If Not _cdata Is Nothing AndAlso Not String.IsNullOrEmpty(_cdata.Value) Then
                    Me.ParseString(_cdata.Value)
                    ParserXMLNode = True
                    Exit Function
                End If

            Catch ex As Exception
                'Some error occured
            End Try

            Return False
        End Function

        ''' <summary>
        ''' Values are gathered in locals seeded with the current settings and written back together
        ''' after the loop, so a missing key or an empty value keeps the old setting, while any
        ''' conversion error leaves all three unchanged.
        ''' </summary>
        Public Sub ParseString(ByVal MyString As String) Implements IPivotGraphPlotAreaPie.ParseString
            Dim MySettingsArray() As String
            Dim MyIndex As Integer
            Dim MyOffset As Integer
            Dim MyStart As Integer
            Dim MyInnerRadius As Integer

            MyInnerRadius = Me.InnerRadius
            MyOffset = Me.Offset
            MyStart = Me.Start

            Try

                MySettingsArray = MyString.Split(CChar(";"))

                If MySettingsArray Is Nothing Then
                    Exit Sub
                End If
                If MySettingsArray.Length <= 0 Then
                    Exit Sub
                End If

                For MyIndex = MySettingsArray.GetLowerBound(0) To MySettingsArray.GetUpperBound(0)

                    If Not (MySettingsArray(MyIndex) = "") Then
                        ' Pieces are matched by substring, so key order inside the string does not
                        ' matter and unrecognised pieces are skipped; for example, in
                        ' Offset:4;Start:x the Start piece makes XmlConvert.ToInt32 throw, and the
                        ' catch also discards the 4 already read for Offset.
                        Select Case True
                            Case MySettingsArray(MyIndex).Contains("InnerRadius:")
                                MySettingsArray(MyIndex) = MySettingsArray(MyIndex).Replace("InnerRadius:", "")
                                MySettingsArray(MyIndex) = MySettingsArray(MyIndex).Replace(";", "")
                                If Not (MySettingsArray(MyIndex) = "") Then
                                    MyInnerRadius = XmlConvert.ToInt32(MySettingsArray(MyIndex))
                                End If
                            Case MySettingsArray(MyIndex).Contains("Offset:")
                                MySettingsArray(MyIndex) = MySettingsArray(MyIndex).Replace("Offset:", "")
                                MySettingsArray(MyIndex) = MySettingsArray(MyIndex).Replace(";", "")
                                If Not (MySettingsArray(MyIndex) = "") Then
                                    MyOffset = XmlConvert.ToInt32(MySettingsArray(MyIndex))
                                End If
                            Case MySettingsArray(MyIndex).Contains("Start:")
                                MySettingsArray(MyIndex) = MySettingsArray(MyIndex).Replace("Start:", "")
                                MySettingsArray(MyIndex) = MySettingsArray(MyIndex).Replace(";", "")
                                If Not (MySettingsArray(MyIndex) = "") Then
                                    MyStart = XmlConvert.ToInt32(MySettingsArray(MyIndex))
                                End If
                        End Select
                    End If

                Next

                mvarInnerRadius = MyInnerRadius
                mvarOffset = MyOffset
                mvarStart = MyStart

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Expects mvarItemRoot to be set. Text already stored in the element overrides the current
        ''' field values, because it is parsed back last.
        ''' </summary>
        Private Sub InitialiseDocument()
            Dim HasChildNodes As Boolean

            Try
                HasChildNodes = (mvarItemRoot.ChildNodes.Count > 0)

                If HasChildNodes = True Then
                    If CType(mvarItemRoot.ChildNodes(0), Object).GetType Is GetType(Xml.XmlCDataSection) Then
                        mvarMdxCommandCData = CType(mvarItemRoot.ChildNodes(0), System.Xml.XmlCDataSection)
                    End If
                End If

                ' A new section is made only when the element belongs to a document, because
                ' CreateCDataSection needs the owner document; its text is the current BuildString
                ' output, so parsing it next leaves the values as they were.
                If mvarMdxCommandCData Is Nothing AndAlso Not mvarItemRoot.OwnerDocument Is Nothing Then
                    mvarMdxCommandCData = CType(mvarItemRoot.OwnerDocument.CreateCDataSection(Me.BuildString()), System.Xml.XmlCDataSection)
                    mvarItemRoot.AppendChild(mvarMdxCommandCData)  'append cdata tag to xml element
                End If

                If mvarMdxCommandCData Is Nothing = False Then
                    Me.ParseString(mvarMdxCommandCData.Value)
                End If

            Catch ex As Exception

            End Try


        End Sub

#End Region

    End Class

End Namespace
