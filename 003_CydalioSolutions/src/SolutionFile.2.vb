' Reads a solution file's XML document into typed collections and writes new XML elements into
' that same document. The ReportSheets and LinkedParameters properties fill cached collections on
' first use, reading under the Root element through RootNode, ReportSheetsNode and
' LinkedParametersNode. The PrepareDocElement and GetDocElement helpers create elements from
' Document and append them under a parent element supplied by the caller. The CreateInstance
' overloads only forward to constructors.
Imports Cydalio.Common
Imports System.Xml
Imports Cydalio.ReportingServices
Imports PowerPanels.Repositories
Imports System.Drawing

Imports Cydalio.ReportingServices.Types
Imports Cydalio.OlapServer
Imports Cydalio.Reflection


Partial Public Class SolutionFile
    Implements IToolTip, IBaseObject, IPanelDirection, IDocument

#Region " Member Variables "

#End Region

#Region " Properties "

#Region " Public Properties "

    Public ReadOnly Property ID As String Implements IBaseObject.ID
        Get
            ' Falls back to the document's name while the ID is unset; the first
            ' result is then cached.
            If (String.IsNullOrEmpty(Me.mvarID)) Then
                Me.mvarID = Me.Document.Name
            End If

            Return Me.mvarID
        End Get
    End Property

    ''' <summary>
    ''' The getter returns an empty string and the setter discards Value, so a description is never
    ''' stored.
    ''' </summary>
    Public Property Description As String Implements IBaseObject.Description
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'This does absolutely nothing.  It is only here to shut the compiler up.
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores Value, so the getter returns whatever mvarComments already holds, turning
    ''' Nothing into an empty string and caching that.
    ''' </summary>
    Public Property Comments As String Implements IBaseObject.Comments
        Get
            If (String.IsNullOrEmpty(Me.mvarComments)) Then
                Me.mvarComments = String.Empty
            End If

            Return Me.mvarComments
        End Get
        Set(ByVal Value As String)
            'This does absolutely nothing.  It is only here to shut the compiler up.
        End Set
    End Property

    Public ReadOnly Property AllowCascading As Boolean Implements IBaseObject.AllowCascading
        Get
            Return Me.mvarAllowCascading
        End Get
    End Property

    ''' <summary>
    ''' "Root" is a relative XPath from the document node, so it matches only a document element
    ''' named Root; any other root name gives Nothing.
    ''' </summary>
    Public ReadOnly Property RootNode As XmlNode
        Get
            If (Me.mvarDocument Is Nothing) Then
                Return Nothing
            Else
                Return Me.mvarDocument.SelectSingleNode("Root")
            End If
        End Get
    End Property

    Public ReadOnly Property ReportSheetsNode As XmlNode
        Get
            If (Me.mvarDocument Is Nothing) Then
                Return Nothing
            Else
                Return Me.RootNode.SelectSingleNode("ReportSheets")
            End If
        End Get
    End Property

    Public ReadOnly Property LinkedParametersNode As XmlNode
        Get
            If (Me.mvarDocument Is Nothing) Then
                Return Nothing
            Else
                ' The tag read here is the LinkedParameters class name, so renaming that class
                ' changes which XML element is found.
                Return Me.RootNode.SelectSingleNode(GetType(LinkedParameters).Name)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds the sheet list lazily from Root/ReportSheets and caches it in mvarReportSheets.
    ''' </summary>
    Public ReadOnly Property ReportSheets As ReportSheets
        Get
            If (Me.mvarReportSheets Is Nothing) Then
                Me.mvarReportSheets = New ReportSheets()
            End If

            ' Parsing runs only while the cache is empty, so a document with no valid sheets is
            ' rescanned on every access, and once any sheet is cached later document edits are not
            ' picked up.
            If (Me.mvarReportSheets.Count = 0) Then
                ' Any exception stops the scan silently. Sheets added before it stay cached, and
                ' because Count is then above zero the rest are never retried.
                Try
                    If (Me.mvarDocument Is Nothing) Then
                        Return Me.mvarReportSheets
                    End If

                    Dim oParameterSetReportSheets As XmlNode

                    oParameterSetReportSheets = Me.ReportSheetsNode

                    If ((Not (oParameterSetReportSheets Is Nothing)) AndAlso (oParameterSetReportSheets.ChildNodes.Count > 0)) Then
                        For Each oXmlNode As XmlNode In oParameterSetReportSheets
                            ' Only children tagged with the ReportSheet class name are read; other
                            ' children are skipped.
                            If (oXmlNode.Name = GetType(ReportSheet).Name) Then
                                Dim oReportSheet As ReportSheet

                                oReportSheet = New ReportSheet(Me, oXmlNode)

                                ' A sheet whose IsValid is False is dropped without notice.
                                If (oReportSheet.IsValid) Then
                                    Me.mvarReportSheets.Add(oReportSheet)
                                End If
                            End If
                        Next

                    End If
                Catch ex As Exception
                End Try
            End If

            Return Me.mvarReportSheets
        End Get
    End Property

    ''' <summary>
    ''' Expects Root/LinkedParameters/LinkedParameter entries, each with an ID child and an optional
    ''' nested LinkedParameters list of LinkedParameter/ID. It caches and retries on an empty result
    ''' the same way ReportSheets does.
    ''' </summary>
    Public ReadOnly Property LinkedParameters As LinkedParameters
        Get
            If (Me.mvarLinkedParameters Is Nothing) Then
                Me.mvarLinkedParameters = New LinkedParameters
            End If

            If (Me.mvarLinkedParameters.Count = 0) Then
                Try
                    If (Me.mvarDocument Is Nothing) Then
                        Return Me.mvarLinkedParameters
                    End If

                    Dim oParameterSetLinkedParameters As XmlNode
                    Dim oLinkedParameter As LinkedParameter
                    Dim oXmlParameterSetNode As XmlNode
                    Dim oXmlNodeList As XmlNodeList
                    Dim sTagName As String

                    oParameterSetLinkedParameters = Me.LinkedParametersNode

                    If ((Not (oParameterSetLinkedParameters Is Nothing)) AndAlso (oParameterSetLinkedParameters.ChildNodes.Count > 0)) Then
                        For Each oXmlParameterSetNode In oParameterSetLinkedParameters
                            If (oXmlParameterSetNode.Name = GetType(LinkedParameter).Name) Then
                                If ((Not (oXmlParameterSetNode Is Nothing)) AndAlso (oXmlParameterSetNode.ChildNodes.Count > 0)) Then
                                    ' Starts with an empty ID so that an entry lacking an ID child
                                    ' can be detected and rejected below.
                                    oLinkedParameter = New LinkedParameter(String.Empty)

                                    For Each oXmlParameterNode As XmlNode In oXmlParameterSetNode
                                        sTagName = CStr(oXmlParameterNode.Name)

                                        If (sTagName = "ID") Then
                                            oLinkedParameter.ID = XMLHelper.ParseCDataSection(oXmlParameterNode)
                                        ElseIf (sTagName = GetType(LinkedParameters).Name) Then
                                            If (oXmlParameterNode.ChildNodes.Count > 0) Then
                                                ' Nested entries become LinkedParameter objects
                                                ' holding only an ID; any deeper nesting inside them
                                                ' is not read.
                                                oXmlNodeList = oXmlParameterNode.SelectNodes(GetType(LinkedParameter).Name)

                                                If (Not (oXmlNodeList Is Nothing)) Then
                                                    Dim oLinkedParametersNode As XmlNode

                                                    For Each oLinkedParametersNode In oXmlNodeList
                                                        If ((oLinkedParametersNode.Name = GetType(LinkedParameter).Name) AndAlso (oLinkedParametersNode.ChildNodes.Count > 0)) Then
                                                            For Each oParameterNode As XmlNode In oLinkedParametersNode
                                                                ' Blank nested IDs are skipped. For example, nested
                                                                ' IDs "A", "" and "B" add two links, A and B.
                                                                If ((oParameterNode.Name = "ID") AndAlso (Not String.IsNullOrEmpty(XMLHelper.ParseCDataSection(oParameterNode)))) Then
                                                                    oLinkedParameter.LinkedParameters.Add(New LinkedParameter(XMLHelper.ParseCDataSection(oParameterNode)))
                                                                End If
                                                            Next
                                                        End If
                                                    Next
                                                End If
                                            End If
                                        End If
                                    Next

                                    ' An entry without a non-empty ID is discarded, together with
                                    ' any nested links gathered for it.
                                    If (Not String.IsNullOrEmpty(oLinkedParameter.ID)) Then
                                        Me.mvarLinkedParameters.Add(oLinkedParameter)
                                    End If
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try
            End If

            Return Me.mvarLinkedParameters
        End Get
    End Property

#End Region

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Appends a new empty element as the last child of MyRootElement and returns it so the caller
    ''' can fill it in. MyRootElement must belong to Document or AppendChild fails.
    ''' </summary>
    Public Function GetDocElement(ByVal MyRootElement As System.Xml.XmlElement, ByVal MyElementName As String) As System.Xml.XmlElement
        Dim oElement As XmlElement

        oElement = Me.Document.CreateElement(MyElementName)

        MyRootElement.AppendChild(oElement)

        GetDocElement = oElement
    End Function

    Protected Friend Overloads Sub PrepareDocElement(ByVal MyRootElement As System.Xml.XmlElement, ByVal MyElementName As String)
        Dim oElement As XmlElement
        oElement = Me.Document.CreateElement(MyElementName)

        MyRootElement.AppendChild(oElement)
    End Sub

    ''' <summary>
    ''' Produces a two-level empty pair, for example &lt;Name1&gt;&lt;Name2/&gt;&lt;/Name1&gt;,
    ''' appended under MyRootElement.
    ''' </summary>
    Protected Friend Overloads Sub PrepareDocElement(ByVal MyRootElement As System.Xml.XmlElement, ByVal MyElementName1 As String, ByVal MyElementName2 As String)
        Dim oElement1 As XmlElement
        Dim oElement2 As XmlElement

        oElement1 = Me.Document.CreateElement(MyElementName1)
        oElement2 = Me.Document.CreateElement(MyElementName2)

        oElement1.AppendChild(oElement2)
        MyRootElement.AppendChild(oElement1)
    End Sub

    ''' <summary>
    ''' Content is chosen in this order: copied inner XML from MyMemberElement, then a CDATA
    ''' section, then an attribute holding MyElementValue. When none apply, an empty element is
    ''' still appended.
    ''' </summary>
    Protected Friend Overloads Sub PrepareDocElement(ByVal MyRootElement As System.Xml.XmlElement, ByVal MyMemberElement As System.Xml.XmlElement, ByVal MyElementName As String, ByVal MyElementValue As String, Optional ByVal MyAttributeName As String = Nothing, Optional ByVal MyCData As String = Nothing)
        Dim oMemberDescription As XmlCDataSection
        Dim oElement As XmlElement
        Dim bHasElements As Boolean
        Dim bHasValue As Boolean
        Dim bHasAttr As Boolean

        oElement = Me.Document.CreateElement(MyElementName)

        oMemberDescription = Nothing

        bHasElements = ((Not (MyMemberElement Is Nothing)) AndAlso (Not String.IsNullOrEmpty(MyMemberElement.InnerXml)))

        If (bHasElements) Then
            ' Setting InnerXml parses the markup into nodes owned by Document, so MyMemberElement
            ' may come from another document.
            oElement.InnerXml = MyMemberElement.InnerXml
        ElseIf (Not (MyCData Is Nothing)) Then
            ' Only Nothing is tested, so an empty CData string still writes an empty CDATA
            ' section.
            oMemberDescription = Me.Document.CreateCDataSection(MyCData)
            oElement.AppendChild(oMemberDescription)
        Else
            bHasValue = (Not (MyElementValue Is Nothing))
            If (bHasValue) Then
                ' bHasAttr is True when no attribute name was given, and the value then goes into
                ' an attribute called "value". For example, value "5" gives <X value="5"/>, while
                ' adding attribute name "id" gives <X id="5"/>.
                bHasAttr = (MyAttributeName Is Nothing)

                If (bHasAttr) Then
                    oElement.SetAttribute("value", MyElementValue)
                Else
                    oElement.SetAttribute(MyAttributeName, MyElementValue)
                End If
            End If
        End If

        MyRootElement.AppendChild(oElement)
    End Sub

#End Region

#Region " Shared Methods "

    ''' <summary>
    ''' Forwards to the constructor that takes a parent folder and a file name.
    ''' </summary>
    Public Overloads Shared Function CreateInstance(ByVal MyParent As SolutionFolder, ByVal MyFileName As String) As SolutionFile
        Return New SolutionFile(MyParent, MyFileName)
    End Function

    ''' <summary>
    ''' Forwards to the constructor that takes an existing file plus report groups, linked
    ''' parameters, comments and the cascading flag.
    ''' </summary>
    Public Overloads Shared Function CreateInstance(ByVal MySolutionFile As SolutionFile, ByVal MyReportGroups As ReportSheetTypes, ByVal MyLinkedParameters As LinkedParameters, ByVal MyComments As String, ByVal MyAllowCascading As Boolean) As SolutionFile
        Return New SolutionFile(MySolutionFile, MyReportGroups, MyLinkedParameters, MyComments, MyAllowCascading)
    End Function

#End Region

End Class
